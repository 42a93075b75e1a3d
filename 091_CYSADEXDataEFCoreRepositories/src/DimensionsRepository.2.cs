/*
 * Serves Dimensions rows through BaseRepository, typed as DimensionsLegacy, with lookups by
 * dimensions ID and by order code ID.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DimensionsRepository : BaseRepository<Dimensions>, IDimensionsRepository
    {
        public DimensionsRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<DimensionsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DimensionsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// First throws InvalidOperationException if no row has this ID.
        /// </summary>
        public DimensionsLegacy GetByKey(int dimensionsID)
        {
            return First(x => x.DimensionsID == dimensionsID);
        }

        /// <summary>
        /// Returns all rows for the order code, or an empty sequence when there are none.
        /// </summary>
        public IEnumerable<DimensionsLegacy> GetByOrderCodeId(int ordercodeId)
        {
            return Where(x => x.OrdercodeID == ordercodeId);
        }
    }
}
