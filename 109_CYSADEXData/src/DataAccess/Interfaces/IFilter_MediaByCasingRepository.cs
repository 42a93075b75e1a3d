/*
 * Adds a filtered lookup of Filter_MediaByCasing rows to the generic repository and data-loader
 * contracts.
 */
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the Filter_MediaByCasing table.
    /// </summary>
    public interface IFilter_MediaByCasingRepository : IRepository<Filter_MediaByCasingLegacy>, IDataLoaderRepository
    {
        /// <summary>
        /// Returns the rows matching a serie, nominal size and casing height.
        /// </summary>
        IEnumerable<Filter_MediaByCasingLegacy> GetList(string serie, string nominalSize, int casingHeight);
    }
}
