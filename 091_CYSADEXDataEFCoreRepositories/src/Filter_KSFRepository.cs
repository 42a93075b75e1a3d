/*
 * Reads Filter_KSF rows as Legacy models and fetches the first one whose width, height and depth
 * all equal the given integers, through FirstOrDefault.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_KSFRepository : BaseRepository<Models.Filter_KSF>, IFilter_KSFRepository
    {
        public Filter_KSFRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_KSFLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_KSFLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filter_KSFLegacy GetFilterData(int breite, int hoehe, int tiefe)
        {
            // All three dimensions must match exactly; there is no nearest-size fallback.
            return FirstOrDefault(x => x.Breite == breite && x.Hoehe == hoehe && x.Tiefe == tiefe);
        }
    }
}
