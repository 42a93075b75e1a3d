/*
 * Serves TechnicalDataMapping rows as TechnicalDataMappingLegacy objects, and each call is
 * delegated to BaseRepository over the context passed to the constructor.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class TechnicalDataMappingRepository : BaseRepository<TechnicalDataMapping>, ITechnicalDataMappingRepository
    {
        public TechnicalDataMappingRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {

        }

        /// <summary>
        /// Gets all.
        /// </summary>
        /// <returns>IEnumerable&lt;TechnicalDataMapping&gt;.</returns>
        public new IEnumerable<TechnicalDataMappingLegacy> GetAll()
        {
            // Hiding the base GetAll with new gives callers typed to this class the legacy element
            // type.
            return base.GetAll();
        }

        /// <summary>
        /// Where the specified conditions.
        /// </summary>
        /// <param name="conditions">The conditions.</param>
        /// <returns>IEnumerable&lt;TechnicalDataMapping&gt;.</returns>
        public new IEnumerable<TechnicalDataMappingLegacy> Where(IWhereCondition conditions)
        {
            // Hands the condition to the base Where unchanged.
            return base.Where(conditions);
        }

        public TechnicalDataMappingLegacy GetByKey(int mappingID)
        {
            // Keyed on MappingID rather than an Id property, and matched through the base First.
            return First(x => x.MappingID == mappingID);
        }
    }
}
