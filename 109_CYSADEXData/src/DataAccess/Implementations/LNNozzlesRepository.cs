/*
 * Reads LNNozzlesLegacy rows through the model's static GetList and GetByKey. Each call gets its
 * connection from the inherited CreateConnection, and no state is kept.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class LNNozzlesRepository : Repository<LNNozzlesLegacy>, ILNNozzlesRepository
    {

        public override IEnumerable<LNNozzlesLegacy> GetAll()
        {
            return CYSADEX.Data.Models.LNNozzlesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<LNNozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.LNNozzlesLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// The six-part key is series, market area, validity flag, hXType, hXNumber and lN. The
        /// order must match the model's GetByKey, which receives the connection last.
        /// </summary>
        public virtual LNNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string hXNumber, string lN)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.LNNozzlesLegacy.GetByKey(serie, marketArea, valid, hXType, hXNumber, lN, conn);
        }
    }
}
