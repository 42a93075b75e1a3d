/*
 * Reads rows of [dbo].[WG_TechnischeDaten] into objects whose four properties are fetched by the
 * ordinal of the matching Column enum member. That enum also generates the column list of the
 * shared static query. GetList runs the query, with or without an appended condition, through a
 * DataCollection on the given connection.
 */
using System;
using System.Linq;
using System.Data;
using System.ComponentModel;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    // <summary>
    // Generated from [dbo].[WG_TechnischeDaten]
    // </summary>
    public class WG_TechnischeDatenLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WG_TechnischeDatenLegacy()
            : base() { }
        
		[EditorBrowsable(EditorBrowsableState.Never)]
        public WG_TechnischeDatenLegacy(IDataReader rdr)
            : base(rdr) { }
        #region Column Properties

        [DisplayName("Variante")]
        public virtual string Variante
        {
            get
            {
                return GetStringValue((int)Column.Variante);
            }
            set
            { }
        }

        /// <summary>
        /// Hoehe, Breite and Gewicht are declared int, so unlike Variante they cannot return null;
        /// their getters read ordinals 1, 2 and 3.
        /// </summary>
        [DisplayName("Hoehe")]
        public virtual int Hoehe
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Hoehe);
            }
            set
            { }
        }

        [DisplayName("Breite")]
        public virtual int Breite
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Breite);
            }
            set
            { }
        }

        [DisplayName("Gewicht")]
        public virtual int Gewicht
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Gewicht);
            }
            set
            { }
        }
        #endregion

        #region Column Enum

        /// <summary>
        /// GetNames returns these in declaration order, giving select Variante, Hoehe, Breite,
        /// Gewicht. A member inserted anywhere but the end shifts the ordinals of those after it,
        /// and the select list shifts with them.
        /// </summary>
        public enum Column

        {
            Variante,
            Hoehe,
            Breite,
            Gewicht
        }
        #endregion
        private static string sql = String.Format(
            "select {0} from [dbo].[WG_TechnischeDaten]"
            , String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<WG_TechnischeDatenLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<WG_TechnischeDatenLegacy>(sql, cn);
        }

        internal static DataCollection<WG_TechnischeDatenLegacy> GetList(IWhereCondition whereCondition,
                System.Data.Common.DbConnection cn)
        {
            // Concatenates the condition's text directly after the table name; no space or keyword
            // is inserted here.
            return new DataCollection<WG_TechnischeDatenLegacy>(sql + whereCondition.ToQuery(),
                cn);
        }
    }
}
