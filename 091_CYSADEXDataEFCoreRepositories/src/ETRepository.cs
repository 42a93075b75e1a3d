/*
 * Reads ET rows as ETLegacy models through BaseRepository and offers two single-row lookups.
 * GetByKey matches five columns through First, and Get matches market area, series and discharge
 * angle through FirstOrDefault.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class ETRepository : BaseRepository<Models.ET>, IETRepository
    {
        public ETRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.ETLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.ETLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.ETLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, double dischargeAngle)
        {
            // DischargeAngle is a double compared with exact equality, so a computed angle must
            // equal the stored value bit for bit; 0.1 + 0.2 would not find a row stored as 0.3.
            return First(x => x.Id == iD && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == vALID &&
                              x.DischargeAngle == dischargeAngle);
        }

        public Models.ETLegacy Get(string marketArea, string serie, double dischargeAngle)
        {
            return FirstOrDefault(x =>
                x.MarketArea == marketArea && x.Serie == serie && x.DischargeAngle == dischargeAngle);
        }
    }
}
