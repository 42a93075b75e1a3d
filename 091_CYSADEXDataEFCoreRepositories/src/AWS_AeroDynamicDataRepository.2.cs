/*
 * Serves AWS_AeroDynamicData rows through BaseRepository and adds two lookups. Get tolerates a
 * miss and pins the length for some series, while GetByKey requires an exact match that includes
 * Id and the Valid flag.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AWS_AeroDynamicDataRepository : BaseRepository<AWS_AeroDynamicData>, IAWS_AeroDynamicDataRepository
    {
        public AWS_AeroDynamicDataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<AWS_AeroDynamicDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWS_AeroDynamicDataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Returns null when nothing matches. For series "TDE" the length compared is always "1000"
        /// and for "BID" always "900", whatever length is passed; e.g. Get("BID", area, "1500",
        /// nozzle) looks for Length "900".
        /// </summary>
        public AWS_AeroDynamicDataLegacy Get(string serie, string marketArea, string length, string nozzleType)
        {
            return FirstOrDefault(x => x.MarketArea == marketArea && x.Serie == serie 
            && x.NozzleType == nozzleType && x.Length == ((serie=="TDE")?"1000":(serie=="BID")?"900":length));
        }

        /// <summary>
        /// Where(lambda) adds no automatic Valid filter, unlike the IWhereCondition path, so
        /// valid=false can find rows marked invalid. First throws on a miss.
        /// </summary>
        public AWS_AeroDynamicDataLegacy GetByKey(int iD, string serie, string marketArea, bool valid, string nozzleType)
        {
            return First(x => x.Id == iD && x.MarketArea == marketArea && x.Serie == serie 
            && x.NozzleType == nozzleType && x.Valid == valid);
        }
    }
}
