/*
 * Serves SIL_AeroDynamicData rows as SIL_AeroDynamicDataLegacy objects, and every call is handed
 * to BaseRepository and the context given to the constructor.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SIL_AeroDynamicDataRepository : BaseRepository<SIL_AeroDynamicData>, ISIL_AeroDynamicDataRepository
    {
        public SIL_AeroDynamicDataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {

        }

        /// <summary>
        /// Gets all.
        /// </summary>
        /// <returns>IEnumerable&lt;SIL_AeroDynamicData&gt;.</returns>
        public new IEnumerable<SIL_AeroDynamicDataLegacy> GetAll()
        {
            // The new modifier hides the base GetAll, so callers typed to this class see the
            // legacy element type.
            return base.GetAll();
        }

        /// <summary>
        /// Where the specified conditions.
        /// </summary>
        /// <param name="conditions">The conditions.</param>
        /// <returns>IEnumerable&lt;SIL_AeroDynamicData&gt;.</returns>
        public new IEnumerable<SIL_AeroDynamicDataLegacy> Where(IWhereCondition conditions)
        {
            // Passes the condition to the base Where unchanged.
            return base.Where(conditions);
        }

        public SIL_AeroDynamicDataLegacy GetByKey(int iD)
        {
            // Looks the row up by Id through the base First.
            return First(x => x.Id == iD);
        }
    }
}
