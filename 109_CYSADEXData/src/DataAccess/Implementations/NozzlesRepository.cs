/*
 * Reads NozzlesLegacy rows through the model's static GetList and GetByKey. Each call uses a
 * connection from the inherited CreateConnection, and the class holds no fields.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class NozzlesRepository : Repository<NozzlesLegacy>, INozzlesRepository
    {

        public override IEnumerable<NozzlesLegacy> GetAll()
        {
            return CYSADEX.Data.Models.NozzlesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<NozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.NozzlesLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// The six-part key is series, market area, validity flag, hXType, type and state,
        /// forwarded in that order with the connection appended.
        /// </summary>
        public virtual NozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string type, string state)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.NozzlesLegacy.GetByKey(serie, marketArea, valid, hXType, type, state, conn);
        }
    }
}
