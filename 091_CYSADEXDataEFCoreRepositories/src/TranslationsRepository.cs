namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// The TranslationsRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{Translations}" />
    /// <seealso cref="ITranslationsRepository" />
    public class TranslationsRepository : BaseRepository<Translations>, ITranslationsRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TranslationsRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public TranslationsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<TranslationsLegacy> GetAll() => base.GetAll();

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<TranslationsLegacy> Where(IWhereCondition conditions) => base.Where(conditions);

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="uI_ID">The u i_ identifier.</param>
        /// <param name="language">The language.</param>
        /// <seealso cref="ITranslationsRepository.GetByKey(string, string)"/>
        public TranslationsLegacy GetByKey(string uI_ID, string language) =>
            First(x => x.UI_ID == uI_ID && x.Language == language);

        /// <summary>
        /// Gets the dictionary.
        /// </summary>
        /// <param name="language">The language.</param>
        /// <seealso cref="ITranslationsRepository.GetDictionary(string)"/>
        public IEnumerable<TranslationsLegacy> GetDictionary(string language) => Where(x => x.Language == language);

        /// <summary>
        /// Gets all translations.
        /// </summary>
        /// <param name="ui_id">The ui identifier.</param>
        /// <seealso cref="ITranslationsRepository.GetAllTranslations(string)"/>
        public IEnumerable<TranslationsLegacy> GetAllTranslations(string ui_id) => Where(x => x.UI_ID == ui_id);

        /// <summary>
        /// Gets the search list.
        /// </summary>
        /// <param name="language">The language.</param>
        /// <seealso cref="ITranslationsRepository.GetSearchList(string)"/>
        public IEnumerable<TranslationsLegacy> GetSearchList(string language)
        {
            // A null language becomes empty. Each single quote is doubled so it stays inside the
            // literal below: "it's" is sent as 'it''s'.
            string escapedLanguage = (language ?? string.Empty).Replace("'", "''");
            // The inner query keeps each UI_ID once, and only when it is shorter than 50
            // characters and contains no underscore; charindex treats '_' literally, unlike LIKE.
            // The join returns every row in the requested language, so a UI_ID with two such rows
            // appears twice and one with none is dropped. Results are sorted by UI_ID.
            return FromSql(
                "select e.[UI_ID],t.[Language],t.[Text] from " +
                "(select distinct [UI_ID] from [Translations] where len([UI_ID])<50 and charindex('_', [UI_ID])=0) e " +
                "inner join [Translations] t on t.[UI_ID]=e.[UI_ID] and t.[Language]='" + escapedLanguage + "'")
                .OrderBy(x => x.UI_ID);
        }
    }
}
