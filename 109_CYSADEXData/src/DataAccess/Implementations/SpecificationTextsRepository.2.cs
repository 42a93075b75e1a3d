/*
 * Repository for SpecificationTextsLegacy rows; each query creates a connection and calls a static
 * model method. On top of the generic list, condition and key lookups, it filters by language or
 * series, returns a DataTable by series, and finds one text for a series and language pair.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SpecificationTextsRepository : Repository<SpecificationTextsLegacy>, ISpecificationTextsRepository
    {
		/// <summary>
		/// This single-ID overload goes through GetByID, while the four-argument GetByKey below
		/// calls the model's GetByKey.
		/// </summary>
		public virtual SpecificationTextsLegacy GetByKey(int iD)
		{
			var connection = CreateConnection();
			return SpecificationTextsLegacy.GetByID(iD, connection);
		}

        public virtual IEnumerable<SpecificationTextsLegacy> GetByLanguage(string language)
        {
            // Results are ordered by Serie in memory after the query returns.
            return SpecificationTextsLegacy.GetList(new EqualCondition(SpecificationTextsLegacy.Column.Language, language), CreateConnection()).OrderBy(i => i.Serie);
        }

        public virtual IEnumerable<SpecificationTextsLegacy> GetBySeries(string series)
        {
            return SpecificationTextsLegacy.GetList(new EqualCondition(SpecificationTextsLegacy.Column.Serie, series), CreateConnection()).OrderBy(i => i.Serie);
        }

        public virtual DataTable GetTableBySeries(string series)
        {
            // Unlike GetBySeries, this returns the rows as a DataTable, and no ordering is applied
            // here.
            return SpecificationTextsLegacy.GetTable(new EqualCondition(SpecificationTextsLegacy.Column.Serie, series), CreateConnection());
        }

        /// <summary>
        /// Joins equality on Serie and equality on Language with AND and returns the first row
        /// GetList yields, or null if there is none. Any exception while building or running the
        /// query is swallowed and also gives null, so callers cannot tell an error from no match.
        /// </summary>
        public virtual SpecificationTextsLegacy GetSpecificationText(string serie, string language)
        {
            try
            {
                DataConditions.Interfaces.IWhereCondition conSerie = new EqualCondition(SpecificationTextsLegacy.Column.Serie, serie);
                DataConditions.Interfaces.IWhereCondition conLang = new EqualCondition(SpecificationTextsLegacy.Column.Language, language);
                DataConditions.Interfaces.IWhereCondition condition = new AndCondition(conSerie, conLang);

                return SpecificationTextsLegacy.GetList(condition, CreateConnection()).FirstOrDefault();
            }
            catch
            {
            }

            return null;
        }
        
        public override IEnumerable<SpecificationTextsLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SpecificationTextsLegacy.GetList(connection);
        }

        public override IEnumerable<SpecificationTextsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SpecificationTextsLegacy.GetList(whereCondition, connection);
        }

		public virtual SpecificationTextsLegacy GetByKey(int iD, bool valid, string language, string serie)
		{
			var connection = CreateConnection();
			return SpecificationTextsLegacy.GetByKey(iD, valid, language, serie, connection);
		}
    }
}
