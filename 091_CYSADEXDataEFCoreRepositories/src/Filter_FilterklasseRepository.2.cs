/*
 * Repository for Filter_Filterklasse built on BaseRepository with the given db context. It adds no
 * lookups of its own and only re-exposes the base GetAll and Where with Filter_FilterklasseLegacy
 * result types, hiding the base members when called through this class.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_FilterklasseRepository : BaseRepository<Filter_Filterklasse>, IFilter_FilterklasseRepository
    {
        #region Constructors

        public Filter_FilterklasseRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_FilterklasseLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_FilterklasseLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        #endregion Methods
    }
}
