/*
 * Reads SIL_AeroDynamicData rows through CysadexCoreDbContext and hands them to callers as
 * SIL_AeroDynamicDataLegacy objects. Listing and condition filtering go straight to
 * BaseRepository, and the key lookup matches the Id column.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SIL_AeroDynamicDataRepository : BaseRepository<SIL_AeroDynamicData>, ISIL_AeroDynamicDataRepository
    {
        public SIL_AeroDynamicDataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SIL_AeroDynamicDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// The condition is passed to the base class unchanged, so any field and operator rules are
        /// those of BaseRepository.
        /// </summary>
        public IEnumerable<SIL_AeroDynamicDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The lookup matches on Id through the base First call, not FirstOrDefault as used for the
        /// combined lookup in the measured values repository.
        /// </summary>
        public SIL_AeroDynamicDataLegacy GetByKey(int iD)
        {
            return this.First(x => x.Id == iD);
        }
    }
}
