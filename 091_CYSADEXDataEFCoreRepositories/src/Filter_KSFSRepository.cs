/*
 * Reads Filter_KSFS rows as Legacy models and fetches the first one whose variant and three
 * dimensions all match the arguments, through FirstOrDefault.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_KSFSRepository : BaseRepository<Models.Filter_KSFS>, IFilter_KSFSRepository
    {
        public Filter_KSFSRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_KSFSLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_KSFSLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filter_KSFSLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe)
        {
            // The variant comparison is exact text equality, and width, height and depth must each
            // equal the given integer.
            return FirstOrDefault(f => f.Variante == variante && f.Breite == breite && f.Hoehe == hoehe && f.Tiefe == tiefe);
        }
    }
}
