/*
 * Serves UI translation rows keyed by UI_ID and Language. Besides forwarding GetAll and Where, it
 * fetches one text by both keys, every text of one language, every language of one UI_ID, and a
 * filtered, sorted list used for searching.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class TranslationsRepository : BaseRepository<Translations>, ITranslationsRepository
    {
        public TranslationsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<TranslationsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<TranslationsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public TranslationsLegacy GetByKey(string uI_ID, string language)
        {
            // UI_ID and Language must both match exactly; the base First decides the outcome when
            // nothing matches.
            return First(x => x.UI_ID == uI_ID && x.Language == language);
        }
        public IEnumerable<TranslationsLegacy> GetDictionary(string language)
        {
            // A lambda cannot convert to IWhereCondition, so this call binds to a base-class Where
            // that takes the predicate, not to the hiding overload above.
            return Where(x => x.Language == language);
        }

        public IEnumerable<TranslationsLegacy> GetAllTranslations(string ui_id)
        {
            return Where(x => x.UI_ID == ui_id);
        }

        /// <summary>
        /// get translations of the search list for the given language
        /// </summary>
        public IEnumerable<TranslationsLegacy> GetSearchList(string language)
        {
            // A null language becomes an empty string, so the filter compares Language with ""
            // rather than with null.
            string searchLanguage = language ?? string.Empty;

            // Keeps only ids shorter than 50 characters that contain no underscore, then sorts
            // them by UI_ID; for example "Search" passes while "Btn_Search" is dropped.
            return Where(x => x.Language == searchLanguage && x.UI_ID.Length < 50 && !x.UI_ID.Contains("_"))
                .OrderBy(x => x.UI_ID);
        }
    }
}
