/*
 * Reads TJN_Koeffizienten through BaseRepository and returns the rows as TJN_KoeffizientenLegacy.
 * GetAll and Where forward to the base, and one more accessor returns a single row of the table.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class TJN_KoeffizientenRepository : BaseRepository<TJN_Koeffizienten>, ITJN_KoeffizientenRepository
    {
        public TJN_KoeffizientenRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<TJN_KoeffizientenLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<TJN_KoeffizientenLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public TJN_KoeffizientenLegacy GetTJNKoeffizientenData()
        {
            // Takes whichever row GetAll yields first, with no key or ordering, so if several rows
            // exist the enumeration order decides which one comes back; an empty table gives the
            // default value.
            return GetAll().FirstOrDefault();
        }
    }
}
