/*
 * Repository for FireDamper_Koeff records with no lookups of its own: GetAll and
 * Where(IWhereCondition) hand straight to the base class, so every query on this table goes
 * through a condition object or a base method.
 */
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;
using System.Data;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class FireDamper_KoeffRepository : BaseRepository<FireDamper_Koeff>, IFireDamper_KoeffRepository
    {
        public FireDamper_KoeffRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<FireDamper_KoeffLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<FireDamper_KoeffLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
