/*
 * Reads Filter_UCA rows into read-only objects and presents them through IFilter_Casting under
 * English names, much as Filter_SIFLegacy does, but with a stored nominal size. Variant and
 * NominalSize return the Variante and Nenngroesse text columns unchanged, and Horizontal, Vertical
 * and Weight convert decimals to double. FilterWidth, FilterHeight, FilterDepth and Casing return
 * the constant 0. Column enum order sets both the generated select list and each getter's ordinal.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using CYSADEX.Data.Models.Interfaces;
    using System;
    using System.ComponentModel;
    using System.Data;
    using static CYSADEX.Data.DataConditions.Implementations;

    public class Filter_UCALegacy : DataCollectionItem, IFilter_Casting
    {
        [DisplayName("Variant")]
        public virtual String Variant
        {
            get
            {
                return this.Variante;
            }
        }
        /// <summary>
        /// Returned exactly as stored, not built from separate dimensions as in Filter_SIFLegacy.
        /// </summary>
        [DisplayName("NominalSize")]
        public virtual String NominalSize
        {
            get
            {
                return this.Nenngroesse;
            }
        }
        /// <summary>
        /// Constant 0, as are FilterHeight, FilterDepth and Casing; no column backs any of them.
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
        public Filter_UCALegacy ()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_UCALegacy (IDataReader rdr) : base(rdr)
        {
        }

        [DisplayName("Serie")]
        public virtual String Serie { get { return GetStringValue((int)(Filter_UCALegacy.Column.Serie)); } set { } }

        [DisplayName("Variante")]
        public virtual String Variante { get { return GetStringValue((int)(Filter_UCALegacy.Column.Variante)); } set { } }

        [DisplayName("Nenngroesse")]
        public virtual String Nenngroesse { get { return GetStringValue((int)(Filter_UCALegacy.Column.Nenngroesse)); } set { } }

        /// <summary>
        /// The property names are lower-case, but the enum members are Horizontal and Vertikal, and
        /// only the enum names reach the select list. The queried columns are therefore Horizontal
        /// and Vertikal, at ordinals 3 and 4.
        /// </summary>
        [DisplayName("horizontal")]
        public virtual Decimal horizontal { get { return GetNonNullableValue<Decimal>((int)(Filter_UCALegacy.Column.Horizontal)); } set { } }

        [DisplayName("vertikal")]
        public virtual Decimal vertikal { get { return GetNonNullableValue<Decimal>((int)(Filter_UCALegacy.Column.Vertikal)); } set { } }

        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_UCALegacy.Column.Gewicht)); } set { } }

        

        /// <summary>
        /// Six members, from Serie at 0 to Gewicht at 5. GetNames yields "select Serie, Variante,
        /// Nenngroesse, Horizontal, Vertikal, Gewicht".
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

        private static string sql = string.Format("select {0} from [dbo].[Filter_UCA]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_UCALegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_UCALegacy>(sql, cn);
        }

        internal static DataCollection<Filter_UCALegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            // ToQuery's text is appended directly after [dbo].[Filter_UCA] with no separator. This
            // class has no GetByKey.
            return new DataCollection<Filter_UCALegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

    }

}
