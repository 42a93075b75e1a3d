/*
 * Reads RALName rows under Legacy types and finds one by the pair of Sprache and Number.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the RALName entity
    /// </summary>
    public class RALNameRepository : BaseRepository<RALName>, IRALNameRepository
        {
        public RALNameRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Passes straight through to the base GetAll.
        /// </summary>
        public new IEnumerable<RALNameLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<RALNameLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Both strings must match. The same Number under a different Sprache is a different row.
        /// </summary>
        public RALNameLegacy GetByKey(string sprache, string number)
            {
            return First(x => x.Sprache == sprache && x.Number == number);
            }
        }
    }
