/*
 * Reads SpecificationTexts rows and returns them as SpecificationTextsLegacy. It adds lookups by
 * language, by series and by series plus language. It also has a DataTable view of one series and
 * a key lookup that checks the ID together with validity, language and series.
 */
using CYSADEX.Core.Extensions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SpecificationTextsRepository : BaseRepository<SpecificationTexts>, ISpecificationTextsRepository
    {
        public SpecificationTextsRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SpecificationTextsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SpecificationTextsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public IEnumerable<SpecificationTextsLegacy> GetByLanguage(string language)
        {
            // All series in the language are returned, ordered by Serie.
            return this.Where(x => x.Language == language).OrderBy(x => x.Serie);
        }

        public IEnumerable<SpecificationTextsLegacy> GetBySeries(string series)
        {
            return this.Where(x => x.Serie == series).OrderBy(x => x.Serie);
        }

        public DataTable GetTableBySeries(string series)
        {
            // The same series filter feeds the ToTable extension, so the table holds the rows
            // GetBySeries returns.
            return GetBySeries(series).ToTable();
        }

        public SpecificationTextsLegacy GetSpecificationText(string serie, string language)
        {
            // Returns the first text whose series and language both match. FirstOrDefault is used,
            // unlike the First call in the key lookups.
            return this.FirstOrDefault(x => x.Serie == serie && x.Language == language);
        }

        public SpecificationTextsLegacy GetByKey(int iD)
        {
            return this.First(x => x.ID == iD);
        }

        public SpecificationTextsLegacy GetByKey(int iD, bool valid, string language, string serie)
        {
            // All four values must match. A row with the right ID but a different Valid flag,
            // language or series is not selected.
            return this.First(x => x.ID == iD && x.Valid == valid && x.Language == language && x.Serie == serie);
        }
    }
}
