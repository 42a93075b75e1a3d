using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.Models;


namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Reads the Translations table, whose rows are identified by UI_ID and Language together.
    /// </summary>
    public class TranslationsRepository : Repository<TranslationsLegacy>, ITranslationsRepository
    {
        #region Repository Methods
        /// <summary>
        /// Every entry for one language, selected by an equality condition on the Language column.
        /// No fallback language is applied here.
        /// </summary>
        public IEnumerable<TranslationsLegacy> GetDictionary(string language)
        {
            return TranslationsLegacy.GetList(new DataConditions.Implementations.EqualCondition(TranslationsLegacy.Column.Language, language), CreateConnection());
        }
        /// <summary>
        /// Delegates to the model's own search query. How that query uses the language is decided
        /// there, not in this method.
        /// </summary>
        public IEnumerable<TranslationsLegacy> GetSearchList(string language)
        {
            return TranslationsLegacy.GetSearchList(language, CreateConnection());
        }

        /// <summary>
        /// The reverse cut of GetDictionary: one UI_ID across all languages, one row per language
        /// it is translated into.
        /// </summary>
        public IEnumerable<TranslationsLegacy> GetAllTranslations(string ui_id)
        {
            return TranslationsLegacy.GetList(new DataConditions.Implementations.EqualCondition(TranslationsLegacy.Column.UI_ID, ui_id), CreateConnection());
        }

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<TranslationsLegacy> GetAll()
        {
            return TranslationsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<TranslationsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return TranslationsLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region ITranslationsRepository
        /// <summary>
        /// Both key parts are needed. The UI_ID alone would match one row per language.
        /// </summary>
        public virtual TranslationsLegacy GetByKey(string uI_ID, string language)
        {
            var conn = CreateConnection();
            return TranslationsLegacy.GetByKey(uI_ID, language, conn);
        }
        #endregion ITranslationsRepository
    }
}
