/*
 * Reads rows of the schema-qualified [dbo].[FilterType] table into read-only objects. The four
 * Column names form the static select list and give each property its index, and GetByKey
 * identifies a row by three columns rather than by an Id.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
    public class FilterTypeLegacy : DataCollectionItem
    {
        /// <summary>
        /// Expands to "select Serie, Variante, Filtertyp, Volumenstrom from [dbo].[FilterType]", so
        /// Volumenstrom's ordinal 3 is its position in that list.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[FilterType]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FilterTypeLegacy() {}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FilterTypeLegacy(IDataReader rdr) : base(rdr) { }

        public enum Column
        {
            Serie,
            Variante,
            Filtertyp,
            Volumenstrom
        }

        #region Public properties

        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }

		[DisplayName("Variante")]
		public virtual string Variante { get { return GetStringValue((int)Column.Variante); } set { } }

		[DisplayName("Filtertyp")]
		public virtual string Filtertyp { get { return GetStringValue((int)Column.Filtertyp); } set { } }

		[DisplayName("Volumenstrom")]
		public virtual decimal Volumenstrom { get { return GetNonNullableValue<decimal>((int)Column.Volumenstrom); } set { } }
		#endregion

        #region Public methods
        internal static DataCollection<FilterTypeLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<FilterTypeLegacy>(sql, cn);
        }

        internal static DataCollection<FilterTypeLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended directly, so it must begin with its own space and
            // WHERE.
            return new DataCollection<FilterTypeLegacy>(sql + whereCondition.ToQuery(), cn);
        }

		internal static FilterTypeLegacy GetByKey(string serie, string variante, string filtertyp, DbConnection cn)
		{
			// Serie, Variante and Filtertyp must all match. First throws InvalidOperationException
			// if no row does, and if several do, it returns whichever match the database yields
			// first.
			return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Serie, serie), new EqualCondition(Column.Variante, variante), new EqualCondition(Column.Filtertyp, filtertyp) }.ToArray()), cn).First();
		}
        #endregion
    }
}
