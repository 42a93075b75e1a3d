/*
 * Gives access to TJN_Massangaben rows as TJN_MassangabenLegacy through BaseRepository. It
 * forwards GetAll and Where and adds a lookup on the integer Groesse column.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class TJN_MassangabenRepository : BaseRepository<TJN_Massangaben>, ITJN_MassangabenRepository
    {
        public TJN_MassangabenRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<TJN_MassangabenLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<TJN_MassangabenLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public TJN_MassangabenLegacy GetTJNMassangabenData(int groesse)
        {
            // FirstOrDefault is used here rather than First, so callers must handle a size for
            // which no row exists.
            return FirstOrDefault(f => f.Groesse == groesse);
        }
    }
}
