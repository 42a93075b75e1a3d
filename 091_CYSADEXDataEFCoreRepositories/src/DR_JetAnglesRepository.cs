/*
 * Repository for DR_JetAngles built on BaseRepository with the given db context. GetAll and Where
 * are re-exposed with DR_JetAnglesLegacy result types, and one lookup finds a row by diameter and
 * row.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DR_JetAnglesRepository : BaseRepository<DR_JetAngles>, IDR_JetAnglesRepository
    {
        #region Constructors

        public DR_JetAnglesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Declared new, so this version is used only when called through this class's type; a call
        /// through a BaseRepository reference reaches the base member.
        /// </summary>
        public new IEnumerable<DR_JetAnglesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DR_JetAnglesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public DR_JetAnglesLegacy GetByKey(int diameter, int row)
        {
            return First(x => x.Diameter == diameter && x.Row == row);
        }

        #endregion Methods
    }
}
