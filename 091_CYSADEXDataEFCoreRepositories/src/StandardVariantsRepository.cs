/*
 * Serves StandardVariants rows as StandardVariantsLegacy objects, and every method hands its work
 * to BaseRepository over the constructor's context.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class StandardVariantsRepository : BaseRepository<StandardVariants>, IStandardVariantsRepository
    {
        public StandardVariantsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {

        }

        /// <summary>
        /// Gets all.
        /// </summary>
        /// <returns>IEnumerable&lt;StandardVariants&gt;.</returns>
        public new IEnumerable<StandardVariantsLegacy> GetAll()
        {
            // The new modifier hides the base GetAll, so callers typed to this class see the
            // legacy element type.
            return base.GetAll();
        }

        /// <summary>
        /// Where the specified conditions.
        /// </summary>
        /// <param name="conditions">The conditions.</param>
        /// <returns>IEnumerable&lt;StandardVariants&gt;.</returns>
        public new IEnumerable<StandardVariantsLegacy> Where(IWhereCondition conditions)
        {
            // The condition is passed to the base Where as given.
            return base.Where(conditions);
        }

        public StandardVariantsLegacy GetByKey(int id)
        {
            // Finds the row whose Id equals the argument through the base First.
            return First(x => x.Id == id);
        }
    }
}
