/*
 * Serves TranslationsLegacy rows: GetByKey returns one row for a UI ID and language, GetDictionary
 * and GetSearchList each return a sequence for a language, and GetAllTranslations returns a
 * sequence for one UI ID.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ITranslationsRepository : IRepository<TranslationsLegacy>, IDataLoaderRepository
    {
        TranslationsLegacy GetByKey(string uI_ID, string language);
        IEnumerable<TranslationsLegacy> GetDictionary(string language);
        IEnumerable<TranslationsLegacy> GetAllTranslations(string ui_id);
        IEnumerable<TranslationsLegacy> GetSearchList(string language);
    }
}
