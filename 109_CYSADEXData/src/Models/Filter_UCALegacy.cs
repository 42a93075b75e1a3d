/*
 * Reads rows of the [dbo].[Filter_UCA] table into read-only objects. The select list is generated
 * from the Column enum, and each getter reads its column by that enum's ordinal. The
 * IFilter_Casting-facing properties do one of three things: forward to those getters, convert
 * their decimals to double, or return a fixed 0. The static GetList overloads run the query, with
 * or without an appended condition, and wrap the rows in a DataCollection.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models.Interfaces;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    public class Filter_UCALegacy : DataCollectionItem, IFilter_Casting
    {
        /// <summary>
        /// Declaration order matters here. The names become the select list in this order, and each
        /// member's ordinal is the column index its getter reads. Reordering or inserting members
        /// shifts the query and the indexes together. For example, Gewicht is 5 and is the sixth
        /// selected column.
        /// </summary>
        public enum Column
        {
            Serie,
            Variante,
            Nenngroesse,
            Horizontal,
            Vertikal,
            Gewicht
        }

        /// <summary>
        /// Evaluated once, before the type is first used. It yields "select Serie, Variante,
        /// Nenngroesse, Horizontal, Vertikal, Gewicht from [dbo].[Filter_UCA]".
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Filter_UCA]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [DisplayName("Serie")]
        public virtual String Serie
        {
            get { return GetStringValue((int)Column.Serie); }
            // Setters here and below discard the assigned value, so every getter keeps returning
            // what was loaded from the row.
            set { ; }
        }

        [DisplayName("Variante")]
        public virtual String Variante
        {
            get { return GetStringValue((int)Column.Variante); }
            set { ; }
        }

        [DisplayName("Nenngroesse")]
        public virtual String Nenngroesse
        {
            get { return GetStringValue((int)Column.Nenngroesse); }
            set { ; }
        }

        /// <summary>
        /// This lower-case property holds the column in its stored decimal type. The upper-case
        /// Horizontal further down is a separate property that converts it to double.
        /// </summary>
        [DisplayName("horizontal")]
        public virtual decimal horizontal
        {
            get { return GetNonNullableValue<decimal>((int)Column.Horizontal); }
            set { ; }
        }

        [DisplayName("vertikal")]
        public virtual decimal vertikal
        {
            get { return GetNonNullableValue<decimal>((int)Column.Vertikal); }
            set { ; }
        }

        [DisplayName("Gewicht")]
        public virtual decimal Gewicht
        {
            get { return GetNonNullableValue<decimal>((int)Column.Gewicht); }
            set { ; }
        }

        [DisplayName("Variant")]
        public virtual String Variant { get { return Variante; } }
        [DisplayName("NominalSize")]
        public virtual String NominalSize { get { return Nenngroesse; } }
        /// <summary>
        /// Nothing in the select list backs width, height, depth or casing. These four getters
        /// return 0 for every row.
        /// </summary>
        [DisplayName("FilterWidth")]
        public virtual int FilterWidth { get { return 0; } }
        [DisplayName("FilterHeight")]
        public virtual int FilterHeight { get { return 0; } }
        [DisplayName("FilterDepth")]
        public virtual int FilterDepth { get { return 0; } }
        [DisplayName("Casing")]
        public virtual int Casing { get { return 0; } }
        [DisplayName("Horizontal")]
        public virtual double Horizontal { get { return Convert.ToDouble(horizontal); } }
        [DisplayName("Vertical")]
        public virtual double Vertical { get { return Convert.ToDouble(vertikal); } }
        [DisplayName("Weight")]
        public virtual double Weight { get { return Convert.ToDouble(Gewicht); } }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_UCALegacy() 
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_UCALegacy(IDataReader rdr) : base(rdr)
        {
        }

        internal static DataCollection<Filter_UCALegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Filter_UCALegacy>(sql, cn);
        }

        internal static DataCollection<Filter_UCALegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended right after the table name with nothing in between,
            // so ToQuery must supply its own leading separator and keyword. A null condition
            // throws NullReferenceException.
            return new DataCollection<Filter_UCALegacy>(sql + whereCondition.ToQuery(), cn);
        }        
    }
}
