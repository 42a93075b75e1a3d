/*
 * Repository for Airdiffuser_H1 rows, offering the base listing and condition queries plus a
 * lookup by a four-part key.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class H1Repository : BaseRepository<Airdiffuser_H1>, IH1Repository

    {
        public H1Repository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<Airdiffuser_H1Legacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Airdiffuser_H1Legacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// All four parts must match: Id, Serie, MarketArea and Valid. A row with the right Id but
        /// a different market area or validity flag is therefore not returned.
        /// </summary>
        public Airdiffuser_H1Legacy GetByKey(int iD, string sERIE, string marketArea, bool vALID)
        {
            return First(x => x.Id == iD && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == vALID);
        }
    }
}
