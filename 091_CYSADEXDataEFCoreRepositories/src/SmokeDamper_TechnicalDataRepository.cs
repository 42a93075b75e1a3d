/*
 * Gives SmokeDamper_TechnicalData rows to callers as SmokeDamper_TechnicalDataLegacy objects, and
 * both methods pass straight to BaseRepository.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SmokeDamper_TechnicalDataRepository : BaseRepository<SmokeDamper_TechnicalData>, ISmokeDamper_TechnicalDataRepository
    {
        public SmokeDamper_TechnicalDataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<SmokeDamper_TechnicalDataLegacy> GetAll()
        {
            // The new modifier hides the base GetAll to expose the legacy element type.
            return base.GetAll();
        }

        public new IEnumerable<SmokeDamper_TechnicalDataLegacy> Where(IWhereCondition conditions)
        {
            // The condition is passed to the base Where as given.
            return base.Where(conditions);
        }
    }
}
