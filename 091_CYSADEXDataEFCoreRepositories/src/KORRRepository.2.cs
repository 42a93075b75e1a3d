/*
 * Repository for KORR rows built on BaseRepository. Listing and condition filtering go straight to
 * the base class, and GetByKey finds one row by a four-part key.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class KORRRepository : BaseRepository<KORR>, IKORRRepository
    {
        public KORRRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<KORRLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<KORRLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Every key part must match exactly, including the Valid flag, so a row stored with Valid
        /// false is found only when vALID is false.
        /// </summary>
        public Models.KORRLegacy GetByKey(int id, string sERIE, string marketArea, bool vALID)
        {
            return First(x => x.Id == id && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == vALID);
        }
    }
}
