/*
 * Queries SpecificationTextsLegacy rows by language or by series, with series results available as
 * typed rows or as a DataTable; one text comes either by serie and language or by ID.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ISpecificationTextsRepository : IRepository<SpecificationTextsLegacy>, IDataLoaderRepository
    {
        IEnumerable<SpecificationTextsLegacy> GetByLanguage(string language);
        IEnumerable<SpecificationTextsLegacy> GetBySeries(string series);
        DataTable GetTableBySeries(string series);
        SpecificationTextsLegacy GetSpecificationText(string serie, string language);

        SpecificationTextsLegacy GetByKey(int iD);
        /// <summary>
        /// This overload adds the valid flag, language and serie to the ID, so all four must match
        /// the wanted row.
        /// </summary>
        SpecificationTextsLegacy GetByKey(int iD, bool valid, string language, string serie);
    }
}
