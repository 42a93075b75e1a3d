/*
 * Exposes ELNOLOR_Accessories data from CysadexCoreDbContext as ELNOLOR_AccessoriesLegacy objects.
 * Its GetAll and Where hide the base versions with Legacy-typed results and simply forward to
 * BaseRepository, and one more method looks a row up by identifier.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository for ELNOLOR_Accessories rows, looked up by their identifier string.
    /// </summary>
    public class ELNOLOR_AccessoriesRepository : BaseRepository<ELNOLOR_Accessories>, ITNC_AccessoriesRepository
    {
        public ELNOLOR_AccessoriesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<ELNOLOR_AccessoriesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ELNOLOR_AccessoriesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public ELNOLOR_AccessoriesLegacy GetByKey(string identifier)
        {
            // Matches identifier by exact equality and hands the predicate to the base First, so
            // the base class decides what happens when no row or several rows match.
            return First(x => x.identifier == identifier);
        }
    }
}
