/*
 * Reads VFC_SpectralLegacy rows through the model's static GetList, either in full or filtered by
 * a condition, with a connection from the inherited CreateConnection.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_SpectralRepository : Repository<VFC_SpectralLegacy>, IVFC_SpectralRepository
    {
        public override IEnumerable<VFC_SpectralLegacy> GetAll()
        {
            return VFC_SpectralLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<VFC_SpectralLegacy> Where(IWhereCondition conditions)
        {
            DbConnection connection = CreateConnection();
            return VFC_SpectralLegacy.GetList(conditions, connection);
        }
    }
}
