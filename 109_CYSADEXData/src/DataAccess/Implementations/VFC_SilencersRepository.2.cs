/*
 * Reads VFC_SilencersLegacy rows through the model's static GetList, either all of them or those
 * matching a condition. The connection comes from the inherited CreateConnection.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_SilencersRepository : Repository<VFC_SilencersLegacy>, IVFC_SilencersRepository
    {
        public override IEnumerable<VFC_SilencersLegacy> GetAll()
        {
            return VFC_SilencersLegacy.GetList(CreateConnection());
        }
       
        public override IEnumerable<VFC_SilencersLegacy> Where(IWhereCondition conditions)
        {
            DbConnection connection = CreateConnection();
            return VFC_SilencersLegacy.GetList(conditions, connection);
        }
    }
}
