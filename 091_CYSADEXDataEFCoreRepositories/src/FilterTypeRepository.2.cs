/*
 * Repository for FilterType on BaseRepository, with GetAll and Where forwarded under
 * FilterTypeLegacy types. GetByKey takes the first row matching serie, variante and filtertyp
 * together. GetFilterData returns every row that matches either serie or variante.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class FilterTypeRepository : BaseRepository<FilterType>, IFilterTypeRepository
    {
        #region Constructors

        public FilterTypeRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<FilterTypeLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<FilterTypeLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public FilterTypeLegacy GetByKey(string serie, string variante, string filtertyp)
        {
            return First(x => x.Serie == serie && x.Variante == variante && x.Filtertyp == filtertyp);
        }

        public IEnumerable<FilterTypeLegacy> GetFilterData(string serie, string variante)
        {
            // The test is an OR. With serie "A" and variante "B", a row with Serie "A" is included
            // whatever its Variante, and so is any row with Variante "B".
            return Where(x => x.Serie == serie || x.Variante == variante);
        }

        #endregion Methods
    }
}
