/*
 * Reads SpecificationTexts rows as SpecificationTextsLegacy objects through BaseRepository. It
 * adds lookups by language, by series, or by series and language together, plus a DataTable view
 * of one series.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SpecificationTextsRepository : BaseRepository<SpecificationTexts>, ISpecificationTextsRepository
    {
        public SpecificationTextsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {

        }

        /// <summary>
        /// Gets all.
        /// </summary>
        /// <returns>IEnumerable&lt;SpecificationTexts&gt;.</returns>
        public new IEnumerable<SpecificationTextsLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Where the specified conditions.
        /// </summary>
        /// <param name="conditions">The conditions.</param>
        /// <returns>IEnumerable&lt;SpecificationTexts&gt;.</returns>
        public new IEnumerable<SpecificationTextsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public IEnumerable<SpecificationTextsLegacy> GetByLanguage(string language)
        {
            // Uses the base lambda Where, not the IWhereCondition overload hidden above, and then
            // LINQ OrderBy sorts the matches by Serie.
            return Where(x => x.Language == language).OrderBy(x => x.Serie);
        }

        public IEnumerable<SpecificationTextsLegacy> GetBySeries(string series)
        {
            return Where(x => x.Serie == series).OrderBy(x => x.Serie);
        }

        public DataTable GetTableBySeries(string series)
        {
            // Builds the table from GetBySeries, so it holds the same rows in the same order.
            return GetBySeries(series).ToTable();
        }

        public SpecificationTextsLegacy GetSpecificationText(string serie, string language)
        {
            // Both Serie and Language must match, and the base FirstOrDefault picks among the
            // matches.
            return FirstOrDefault(x => x.Serie == serie && x.Language == language);
        }
        public SpecificationTextsLegacy GetByKey(int iD)
        {
            return First(x => x.ID == iD);
        }

        public SpecificationTextsLegacy GetByKey(int iD, bool valid, string language, string serie)
        {
            // All four values must match, so a row with the right ID but a different Valid,
            // Language or Serie value is not returned.
            return First(x => x.ID == iD && x.Valid == valid && x.Language == language && x.Serie == serie);
        }
    }
}
