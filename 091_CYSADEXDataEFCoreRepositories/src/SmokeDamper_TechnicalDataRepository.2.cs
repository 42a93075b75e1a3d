/*
 * Reads SmokeDamper_TechnicalData rows and returns them as SmokeDamper_TechnicalDataLegacy. It
 * supports only listing and IWhereCondition filtering through BaseRepository and has no key
 * lookup.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SmokeDamper_TechnicalDataRepository : BaseRepository<SmokeDamper_TechnicalData>, ISmokeDamper_TechnicalDataRepository
    {
        public SmokeDamper_TechnicalDataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SmokeDamper_TechnicalDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SmokeDamper_TechnicalDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
