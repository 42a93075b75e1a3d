/*
 * Reads FilterType rows as FilterTypeLegacy models. GetByKey returns the first row matching
 * series, variant and filter type, and GetFilterData returns every row for a series and variant.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class FilterTypeRepository : BaseRepository<Models.FilterType>, IFilterTypeRepository
    {
        public FilterTypeRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.FilterTypeLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.FilterTypeLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.FilterTypeLegacy GetByKey(string serie, string variante, string filtertyp)
        {
            return First(x => x.Serie == serie && x.Variante == variante && x.Filtertyp == filtertyp);
        }

        public IEnumerable<Models.FilterTypeLegacy> GetFilterData(string serie, string variante)
        {
            // Passing a lambda selects the inherited predicate overload of Where, because a lambda
            // cannot convert to the IWhereCondition that this class's own Where takes.
            return Where(x => x.Serie == serie && x.Variante == variante);
        }
    }
}
