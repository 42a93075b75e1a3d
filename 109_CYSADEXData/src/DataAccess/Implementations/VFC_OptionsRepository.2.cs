/*
 * Reads VFC_OptionsLegacy rows through the model's static GetList, either the whole table or
 * filtered by a condition, using a connection from the inherited CreateConnection.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_OptionsRepository : Repository<VFC_OptionsLegacy>, IVFC_OptionsRepository
    {
        public override IEnumerable<VFC_OptionsLegacy> GetAll()
        {
            return VFC_OptionsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<VFC_OptionsLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VFC_OptionsLegacy.GetList(whereCondition, connection);
        }
    }
}
