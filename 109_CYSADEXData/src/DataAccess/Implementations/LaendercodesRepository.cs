/*
 * Reads LaendercodesLegacy rows through the model's static GetList, either whole or filtered by a
 * where condition, and fetches one country row by key.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class LaendercodesRepository : Repository<LaendercodesLegacy>, ILaendercodesRepository
    {

        public override IEnumerable<LaendercodesLegacy> GetAll()
        {
            return CYSADEX.Data.Models.LaendercodesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<LaendercodesLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.LaendercodesLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// The only key is the two-letter ISO 3166 country code, passed unchanged to the model's
        /// GetByKey along with a fresh connection.
        /// </summary>
        public virtual LaendercodesLegacy GetByKey(string iSO_3166_2letter_code)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.LaendercodesLegacy.GetByKey(iSO_3166_2letter_code, conn);
        }
    }
}
