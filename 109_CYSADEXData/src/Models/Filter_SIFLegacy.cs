/*
 * Reads the Filter_SIF table into read-only objects and exposes them through IFilter_Casting under
 * English property names. Those English members are computed from the German column properties:
 * Variant passes Variante through, and NominalSize joins the three integer dimensions. Horizontal,
 * Vertical and Weight convert decimals to double, while FilterWidth, FilterHeight, FilterDepth and
 * Casing return the constant 0. Column properties read their values by Column enum ordinal from
 * the row given to the reader constructor.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using CYSADEX.Data.Models.Interfaces;
    using System;
    using System.ComponentModel;
    using System.Data;
    using CYSADEX.Data.DataConditions.Implementations;

    public class Filter_SIFLegacy : DataCollectionItem, IFilter_Casting
    {
        [DisplayName("Variant")]
        public virtual String Variant
        {
            get
            {
                return this.Variante;
            }
        }
        [DisplayName("NominalSize")]
        public virtual String NominalSize
        {
            get
            {
                // Joins the dimensions with "x" in Breite, Hoehe, Tiefe order, so 600, 300 and 50
                // give "600x300x50". Convert.ToString returns the already-built string unchanged.
                return Convert.ToString(this.Breite.ToString() + "x" + this.Hoehe.ToString() + "x" + this.Tiefe.ToString());
            }
        }
        /// <summary>
        /// This member and FilterHeight, FilterDepth and Casing read no column and return 0 for
        /// every row.
        /// </summary>
        [DisplayName("FilterWidth")]
        public virtual int FilterWidth
        {
            get
            {
                return 0;
            }
        }
        [DisplayName("FilterHeight")]
        public virtual int FilterHeight
        {
            get
            {
                return 0;
            }
        }
        [DisplayName("FilterDepth")]
        public virtual int FilterDepth
        {
            get
            {
                return 0;
            }
        }
        [DisplayName("Casing")]
        public virtual int Casing
        {
            get
            {
                return 0;
            }
        }
        /// <summary>
        /// Converting decimal to double can lose digits beyond double precision; the same holds for
        /// Vertical and Weight.
        /// </summary>
        [DisplayName("Horizontal")]
        public virtual Double Horizontal
        {
            get
            {
                return Convert.ToDouble(this.horizontal);
            }
        }
        [DisplayName("Vertical")]
        public virtual Double Vertical
        {
            get
            {
                return Convert.ToDouble(this.vertikal);
            }
        }
        [DisplayName("Weight")]
        public virtual Double Weight
        {
            get
            {
                return Convert.ToDouble(this.Gewicht);
            }
        }




        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_SIFLegacy ()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_SIFLegacy (IDataReader rdr) : base(rdr)
        {
        }

        [DisplayName("Variante")]
        public virtual String Variante { get { return GetStringValue((int)(Filter_SIFLegacy.Column.Variante)); } set { } }

        /// <summary>
        /// Unlike the other dimension columns in these models, Breite, Hoehe and Tiefe are Int32,
        /// which is why NominalSize prints them without decimal places.
        /// </summary>
        [DisplayName("Breite")]
        public virtual Int32 Breite { get { return GetNonNullableValue<Int32>((int)(Filter_SIFLegacy.Column.Breite)); } set { } }

        [DisplayName("Hoehe")]
        public virtual Int32 Hoehe { get { return GetNonNullableValue<Int32>((int)(Filter_SIFLegacy.Column.Hoehe)); } set { } }

        [DisplayName("Tiefe")]
        public virtual Int32 Tiefe { get { return GetNonNullableValue<Int32>((int)(Filter_SIFLegacy.Column.Tiefe)); } set { } }

        /// <summary>
        /// The lower-case names match the Column members, and those names go verbatim into the
        /// select list as column names.
        /// </summary>
        [DisplayName("horizontal")]
        public virtual Decimal horizontal { get { return GetNonNullableValue<Decimal>((int)(Filter_SIFLegacy.Column.horizontal)); } set { } }

        [DisplayName("vertikal")]
        public virtual Decimal vertikal { get { return GetNonNullableValue<Decimal>((int)(Filter_SIFLegacy.Column.vertikal)); } set { } }

        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_SIFLegacy.Column.Gewicht)); } set { } }

        

        public enum Column
        {
            Variante,
            Breite,
            Hoehe,
            Tiefe,
            horizontal,
            vertikal,
            Gewicht
        }

        /// <summary>
        /// Gives "select Variante, Breite, Hoehe, Tiefe, horizontal, vertikal, Gewicht from
        /// [dbo].[Filter_SIF]", so Gewicht at value 6 is read at ordinal 6.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Filter_SIF]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_SIFLegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SIFLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_SIFLegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SIFLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

    }

}
