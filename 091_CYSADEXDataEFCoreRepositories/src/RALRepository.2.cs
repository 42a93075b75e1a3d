/*
 * Legacy-typed reads for RAL, with a lookup keyed on Number together with Marketarea.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the RAL entity
    /// </summary>
    public class RALRepository : BaseRepository<RAL>, IRALRepository
        {
        public RALRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<RALLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<RALLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// A Number alone is not enough, because the predicate also requires Marketarea to match.
        /// One Number can therefore map to one row per market area.
        /// </summary>
        public RALLegacy GetByKey(string number, string marketarea)
        {
            return First(x => x.Number == number && x.Marketarea == marketarea);
        }
        }
    }
