/*
 * Serves TranslationsLegacy rows by passing each query to the model's static methods with a
 * connection from the inherited CreateConnection. GetDictionary and GetAllTranslations are fixed
 * single-column filters built as EqualCondition objects, one on the Language column and one on
 * UI_ID. GetSearchList and GetByKey leave the row selection entirely to the model.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class TranslationsRepository : Repository<TranslationsLegacy>, ITranslationsRepository
    {
        public IEnumerable<TranslationsLegacy> GetDictionary(string language)
        {
            // Yields every row whose Language column equals the given language, whatever its
            // UI_ID.
            return TranslationsLegacy.GetList(new EqualCondition(TranslationsLegacy.Column.Language, language), CreateConnection());

        }
        public IEnumerable<TranslationsLegacy> GetSearchList(string language)
        {
            return TranslationsLegacy.GetSearchList(language, CreateConnection());

        }
        public IEnumerable<TranslationsLegacy> GetAllTranslations(string ui_id)
        {
            // Yields every row whose UI_ID column equals ui_id, across all languages stored for
            // it.
            return TranslationsLegacy.GetList(new EqualCondition(TranslationsLegacy.Column.UI_ID, ui_id), CreateConnection());

        }

        public override IEnumerable<TranslationsLegacy> GetAll()
        {
            return TranslationsLegacy.GetList(CreateConnection());
        }
        public override IEnumerable<TranslationsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return TranslationsLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// The key is the pair of UI id and language, passed to the model in that order.
        /// </summary>
        public virtual TranslationsLegacy GetByKey(string uI_ID, string language)
        {
            DbConnection connection = CreateConnection();
            return TranslationsLegacy.GetByKey(uI_ID, language, connection);
        }
    }
}
