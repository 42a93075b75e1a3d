/*
 * Loads rows of the Filter_Media_Aktivkohle table into read-only objects with sixteen string,
 * double, int and decimal columns, several of them nullable. Each property picks a base-class
 * reader to match its column: GetStringValue for Serie, Abmessung and PolynomTyp,
 * GetNullOrStringValue for Variante and Filterklasse, GetNonNullableValue for plain value types,
 * and GetNullableValue for Nullable ones. The Column enum supplies both the select list and each
 * getter's ordinal. GetList returns all rows or those matching a caller-built condition.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using System;
    using System.ComponentModel;
    using System.Data;
    using CYSADEX.Data.DataConditions.Implementations;

    public class Filter_Media_AktivkohleLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Media_AktivkohleLegacy ()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Media_AktivkohleLegacy (IDataReader rdr) : base(rdr)
        {
        }

        [DisplayName("Serie")]
        public virtual String Serie { get { return GetStringValue((int)(Filter_Media_AktivkohleLegacy.Column.Serie)); } set { } }

        /// <summary>
        /// Read with GetNullOrStringValue rather than GetStringValue, so that helper's handling of
        /// a missing value decides what callers see here and for Filterklasse.
        /// </summary>
        [DisplayName("Variante")]
        public virtual String Variante { get { return GetNullOrStringValue((int)(Filter_Media_AktivkohleLegacy.Column.Variante)); } set { } }

        [DisplayName("Abmessung")]
        public virtual String Abmessung { get { return GetStringValue((int)(Filter_Media_AktivkohleLegacy.Column.Abmessung)); } set { } }

        [DisplayName("Filterklasse")]
        public virtual String Filterklasse { get { return GetNullOrStringValue((int)(Filter_Media_AktivkohleLegacy.Column.Filterklasse)); } set { } }

        [DisplayName("Volumenstrom")]
        public virtual Double Volumenstrom { get { return GetNonNullableValue<Double>((int)(Filter_Media_AktivkohleLegacy.Column.Volumenstrom)); } set { } }

        /// <summary>
        /// Druckdifferenz is a plain Int32, while the two Vorfilter variants below are
        /// Nullable&lt;Int32&gt;. Changing a column's nullability means switching between
        /// GetNonNullableValue and GetNullableValue together with the property type.
        /// </summary>
        [DisplayName("Druckdifferenz")]
        public virtual Int32 Druckdifferenz { get { return GetNonNullableValue<Int32>((int)(Filter_Media_AktivkohleLegacy.Column.Druckdifferenz)); } set { } }

        [DisplayName("DruckdifferenzMitVorfilter")]
        public virtual Nullable<Int32> DruckdifferenzMitVorfilter { get { return GetNullableValue<Int32>((int)(Filter_Media_AktivkohleLegacy.Column.DruckdifferenzMitVorfilter)); } set { } }

        [DisplayName("DruckdifferenzOhneVorfilter")]
        public virtual Nullable<Int32> DruckdifferenzOhneVorfilter { get { return GetNullableValue<Int32>((int)(Filter_Media_AktivkohleLegacy.Column.DruckdifferenzOhneVorfilter)); } set { } }

        [DisplayName("BetriebstemperaturMax")]
        public virtual Nullable<Int32> BetriebstemperaturMax { get { return GetNullableValue<Int32>((int)(Filter_Media_AktivkohleLegacy.Column.BetriebstemperaturMax)); } set { } }

        [DisplayName("RelativeFeuchteMax")]
        public virtual Nullable<Int32> RelativeFeuchteMax { get { return GetNullableValue<Int32>((int)(Filter_Media_AktivkohleLegacy.Column.RelativeFeuchteMax)); } set { } }

        /// <summary>
        /// Filtergewicht is a non-nullable decimal, but Aktivkohlegewicht below is
        /// Nullable&lt;Decimal&gt;, so callers have to check HasValue before using that one.
        /// </summary>
        [DisplayName("Filtergewicht")]
        public virtual Decimal Filtergewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_Media_AktivkohleLegacy.Column.Filtergewicht)); } set { } }

        [DisplayName("Aktivkohlegewicht")]
        public virtual Nullable<Decimal> Aktivkohlegewicht { get { return GetNullableValue<Decimal>((int)(Filter_Media_AktivkohleLegacy.Column.Aktivkohlegewicht)); } set { } }

        /// <summary>
        /// The three coefficients are read and returned as double through
        /// GetNonNullableValue&lt;Double&gt;, with PolynomTyp held as a separate text column.
        /// Nothing in this class evaluates them.
        /// </summary>
        [DisplayName("Koeffizient_a")]
        public virtual Double Koeffizient_a { get { return GetNonNullableValue<Double>((int)(Filter_Media_AktivkohleLegacy.Column.Koeffizient_a)); } set { } }

        [DisplayName("Koeffizient_b")]
        public virtual Double Koeffizient_b { get { return GetNonNullableValue<Double>((int)(Filter_Media_AktivkohleLegacy.Column.Koeffizient_b)); } set { } }

        [DisplayName("Koeffizient_c")]
        public virtual Double Koeffizient_c { get { return GetNonNullableValue<Double>((int)(Filter_Media_AktivkohleLegacy.Column.Koeffizient_c)); } set { } }

        [DisplayName("PolynomTyp")]
        public virtual String PolynomTyp { get { return GetStringValue((int)(Filter_Media_AktivkohleLegacy.Column.PolynomTyp)); } set { } }

        

        /// <summary>
        /// Sixteen members with values 0 to 15, and the value is the ordinal the getter casts to:
        /// Koeffizient_a is 12 and PolynomTyp is 15. Inserting a member shifts every later ordinal
        /// and the select list together.
        /// </summary>
        public enum Column
        {
            Serie,
            Variante,
            Abmessung,
            Filterklasse,
            Volumenstrom,
            Druckdifferenz,
            DruckdifferenzMitVorfilter,
            DruckdifferenzOhneVorfilter,
            BetriebstemperaturMax,
            RelativeFeuchteMax,
            Filtergewicht,
            Aktivkohlegewicht,
            Koeffizient_a,
            Koeffizient_b,
            Koeffizient_c,
            PolynomTyp
        }

        private static string sql = string.Format("select {0} from [dbo].[Filter_Media_Aktivkohle]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_Media_AktivkohleLegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_Media_AktivkohleLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_Media_AktivkohleLegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            // Text from ToQuery is appended straight after the table name with no separator, so it
            // has to start with its own space and keyword.
            return new DataCollection<Filter_Media_AktivkohleLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

    }

}
