/*
 * Repository for DR_VRoomMax built on BaseRepository with the given db context. GetAll and Where
 * pass straight to the base, typed as DR_VRoomMaxLegacy, and GetByKey finds a row by diameter
 * alone.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DR_VRoomMaxRepository : BaseRepository<DR_VRoomMax>, IDR_VRoomMaxRepository
    {
        #region Constructors

        public DR_VRoomMaxRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<DR_VRoomMaxLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DR_VRoomMaxLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Diameter is the whole key here, so the base First returns the first row whose Diameter
        /// equals the argument.
        /// </summary>
        public DR_VRoomMaxLegacy GetByKey(int diameter)
        {
            return First(x => x.Diameter == diameter);
        }

        #endregion Methods
    }
}
