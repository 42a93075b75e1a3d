/*
 * Reads TechnicalDataMapping rows and returns them as TechnicalDataMappingLegacy. Listing and
 * IWhereCondition filtering go straight to BaseRepository, and GetByKey looks up a single mapping
 * by its MappingID column.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class TechnicalDataMappingRepository : BaseRepository<TechnicalDataMapping>, ITechnicalDataMappingRepository
    {
        public TechnicalDataMappingRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<TechnicalDataMappingLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<TechnicalDataMappingLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The parameter is compared with MappingID, not a column named Id, through the base First
        /// call.
        /// </summary>
        public TechnicalDataMappingLegacy GetByKey(int mappingID)
        {
            return this.First(x => x.MappingID == mappingID);
        }
    }
}
