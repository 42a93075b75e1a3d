using System.Collections.Generic;

namespace DorsaTor
{
    /// <summary>
    /// Public interface, so changing the method signature breaks every implementer.
    /// </summary>
    public interface ISearchFans
    {
        /// <summary>
        /// Search fans in the database by filter parameters
        /// </summary>
        /// <param name="criteria">InPut criteria that will filter the search</param>
        /// <returns>List of Fan models found properly populated with search results</returns>
        List<ResultSearch> SearchFansByFilter(CriteriaSearch criteria);
    }
}
