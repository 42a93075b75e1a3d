/*
 * Repository for JZ_Systematik rows keyed by a numeric criterion and a string ID, with lookups of
 * a single row and of all rows for a criterion.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DbHandling;
using CYSADEX.Data.Models;
using CYSADEX.Log.Catalog;
using CYSADEX.Log.Catalog.Attributes;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class JZ_SystematikRepository : BaseRepository<JZ_Systematik>, IJZ_SystematikRepository
    {
        public JZ_SystematikRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<JZ_SystematikLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<JZ_SystematikLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Both kriterium and the string ID must match.
        /// </summary>
        public JZ_SystematikLegacy GetByKey(int kriterium, string iD)
        {
            return First(x => x.Kriterium == kriterium && x.ID == iD);
        }

        /// <summary>
        /// Overload of GetAll that narrows the listing to rows whose Kriterium equals criterion,
        /// using the lambda form of Where rather than a condition object.
        /// </summary>
        public IEnumerable<JZ_SystematikLegacy> GetAll(int criterion)
        {
            return Where(x => x.Kriterium == criterion);
        }
    }
}
