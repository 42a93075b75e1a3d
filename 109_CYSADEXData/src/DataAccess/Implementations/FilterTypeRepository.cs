/*
 * Reads FilterTypeLegacy rows from the model's static methods using a connection from
 * CreateConnection; GetFilterData builds on GetAll and narrows the result with LINQ rather than
 * with an IWhereCondition, and GetByKey fetches one row by serie, variante and filtertyp.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FilterTypeRepository : Repository<FilterTypeLegacy>, IFilterTypeRepository
    {
        /// <summary>
        /// Loads every row and filters in memory. A row is returned when both its serie and its
        /// variante match.
        /// </summary>
        public IEnumerable<FilterTypeLegacy> GetFilterData(string serie, string variante)
        {
            // Where here is the LINQ extension on the loaded sequence, not this class's
            // Where(IWhereCondition); == compares strings ordinally, so case matters and a null
            // argument matches only rows whose value is null. Filtering runs when the result is
            // enumerated.
            return GetAll().Where(FilterType => FilterType.Serie == serie && FilterType.Variante == variante);
        }

        public override IEnumerable<FilterTypeLegacy> GetAll()
        {
            return FilterTypeLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FilterTypeLegacy> Where(IWhereCondition whereCondition)
        {
            return FilterTypeLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual FilterTypeLegacy GetByKey(string serie, string variante, string filtertyp)
        {
            return FilterTypeLegacy.GetByKey(serie, variante, filtertyp, CreateConnection());
        }
    }
}
