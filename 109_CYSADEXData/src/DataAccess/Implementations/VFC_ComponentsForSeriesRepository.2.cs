/*
 * Reads VFC_ComponentsForSeriesLegacy rows through the model's static GetList, either all of them
 * or those matching a condition. Each call gets its connection from the inherited
 * CreateConnection. No key lookup is offered here.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_ComponentsForSeriesRepository : Repository<VFC_ComponentsForSeriesLegacy>, IVFC_ComponentsForSeriesRepository
    {
        public override IEnumerable<VFC_ComponentsForSeriesLegacy> GetAll()
        {
            return VFC_ComponentsForSeriesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<VFC_ComponentsForSeriesLegacy> Where(IWhereCondition conditions)
        {
            DbConnection connection = CreateConnection();
            return VFC_ComponentsForSeriesLegacy.GetList(conditions, connection);
        }
    }
}
