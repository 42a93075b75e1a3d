/*
 * Returns MediumLegacy rows for one series, which callers pass either as a SerieLegacy object or
 * as a plain string.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IMediumRepository : IRepository<MediumLegacy>, IDataLoaderRepository
    {
        IEnumerable<MediumLegacy> GetBySeries(SerieLegacy series);

        IEnumerable<MediumLegacy> GetBySeries(string series);
    }
}
