/*
 * Fetches AcousticVFCParamLegacy parameter rows by serie and serie extension plus further filters.
 * Each method passes its filters, with a new connection from CreateConnection, to an overload of
 * the model's GetListBySerieAndTyp. The three methods differ only in which filters they pass, and
 * C# overload resolution picks the matching model method by argument count and types.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class AcousticVFCParamRepository : Repository<AcousticVFCParamLegacy>, IAcousticVFCParamRepository
    {
        public IEnumerable<AcousticVFCParamLegacy> GetParams(string serie, string SerieExt, int typ, bool hasCladding)
        {
            var cn = this.CreateConnection();
            return AcousticVFCParamLegacy.GetListBySerieAndTyp(serie, SerieExt, typ, hasCladding, cn);
        }

        /// <summary>
        /// Also narrows by size. Size comes before typ and both are int, so swapping the two
        /// arguments still compiles.
        /// </summary>
        public IEnumerable<AcousticVFCParamLegacy> GetParams(string serie,string SerieExt, int size, int typ, bool hasCladding)
        {
            var cn = this.CreateConnection();
            return AcousticVFCParamLegacy.GetListBySerieAndTyp(serie,SerieExt, size, typ, hasCladding, cn);
        }

        public IEnumerable<AcousticVFCParamLegacy> GetSilencerParamsBySerie(string serie, string SerieExt, int size)
        {
            var cn = this.CreateConnection();
            return AcousticVFCParamLegacy.GetListBySerieAndTyp(serie, SerieExt, size, cn);
        }

        public override IEnumerable<AcousticVFCParamLegacy> GetAll()
        {
            return AcousticVFCParamLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<AcousticVFCParamLegacy> Where(IWhereCondition whereCondition)
        {
            var cn = this.CreateConnection();
            return AcousticVFCParamLegacy.GetList(whereCondition, cn);
        }
    }
}
