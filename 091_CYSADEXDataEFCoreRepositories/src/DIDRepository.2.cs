/*
 * Serves DID rows through BaseRepository, retyping GetAll and Where as the Legacy model. It adds
 * lookups by market area combined with series, nozzle or air discharge type. The Get overloads
 * return every match, possibly from the Where(lambda) cache.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DIDRepository : BaseRepository<DID>, IDIDRepository
    {
        public DIDRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<DIDLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DIDLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public IEnumerable<DIDLegacy> Get(string marketArea, string serie)
        {
            return Where(x => x.MarketArea == marketArea && x.Serie == serie);
        }

        public IEnumerable<DIDLegacy> Get(string marketArea, string serie, string nozzle)
        {
            return Where(x => x.MarketArea == marketArea && x.Serie == serie && x.Nozzle == nozzle);
        }

        /// <summary>
        /// The int is compared in its string form, e.g. 2 matches AirDischargeType "2" but not
        /// "02".
        /// </summary>
        public IEnumerable<DIDLegacy> Get(string marketArea, int airDischargeType)
        {
            return Where(x => x.AirDischargeType == airDischargeType.ToString() && x.MarketArea == marketArea);
        }

        /// <summary>
        /// Strict lookup on Id, series, nozzle, market area and Valid. First throws
        /// InvalidOperationException on no match.
        /// </summary>
        public DIDLegacy GetByKey(int iD, string serie, string nozzle, string marketArea, bool valid)
        {
            return First(x => x.Id == iD && x.Serie == serie && x.Nozzle == nozzle && x.MarketArea == marketArea && x.Valid == valid);
        }
    }
}
