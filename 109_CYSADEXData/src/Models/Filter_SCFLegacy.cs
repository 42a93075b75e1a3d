/*
 * Maps the Filter_SCF table onto read-only objects whose five decimal columns and one Variante
 * text column are read by the ordinals of the Column enum. GetList loads all rows or a filtered
 * set. GetByKey narrows to one row by joining five equality conditions with AND.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Linq;
    using CYSADEX.Data.DataConditions.Implementations;

    public class Filter_SCFLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_SCFLegacy ()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_SCFLegacy (IDataReader rdr) : base(rdr)
        {
        }

        /// <summary>
        /// Every setter in this class is empty, so an assignment leaves the property returning the
        /// loaded column value.
        /// </summary>
        [DisplayName("Hoehe")]
        public virtual Decimal Hoehe { get { return GetNonNullableValue<Decimal>((int)(Filter_SCFLegacy.Column.Hoehe)); } set { } }

        [DisplayName("Breite")]
        public virtual Decimal Breite { get { return GetNonNullableValue<Decimal>((int)(Filter_SCFLegacy.Column.Breite)); } set { } }

        [DisplayName("Tiefe")]
        public virtual Decimal Tiefe { get { return GetNonNullableValue<Decimal>((int)(Filter_SCFLegacy.Column.Tiefe)); } set { } }

        [DisplayName("Variante")]
        public virtual String Variante { get { return GetStringValue((int)(Filter_SCFLegacy.Column.Variante)); } set { } }

        [DisplayName("Spanntiefe")]
        public virtual Decimal Spanntiefe { get { return GetNonNullableValue<Decimal>((int)(Filter_SCFLegacy.Column.Spanntiefe)); } set { } }

        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_SCFLegacy.Column.Gewicht)); } set { } }

        

        /// <summary>
        /// Hoehe comes before Breite here, unlike the other tables in these models. Ordinal 0 is
        /// therefore Hoehe, and the select list starts "select Hoehe, Breite, Tiefe".
        /// </summary>
        public enum Column
        {
            Hoehe,
            Breite,
            Tiefe,
            Variante,
            Spanntiefe,
            Gewicht
        }

        private static string sql = string.Format("select {0} from [dbo].[Filter_SCF]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_SCFLegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SCFLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_SCFLegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SCFLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

        /// <summary>
        /// Parameters follow the enum order with hoehe before breite, so swapping those two
        /// arguments silently looks up a different row. All five conditions are joined with AND,
        /// and only Gewicht is left out. First throws InvalidOperationException on no match and
        /// takes the first returned row when several match.
        /// </summary>
        internal static Filter_SCFLegacy GetByKey(Decimal hoehe, Decimal breite, Decimal tiefe, String variante, Decimal spanntiefe, System.Data.Common.DbConnection cn)
        {
            return GetList(new AndCondition(new DataConditions.Interfaces.IWhereCondition[] {new EqualCondition(Filter_SCFLegacy.Column.Hoehe, hoehe),new EqualCondition(Filter_SCFLegacy.Column.Breite, breite),new EqualCondition(Filter_SCFLegacy.Column.Tiefe, tiefe),new EqualCondition(Filter_SCFLegacy.Column.Variante, variante),new EqualCondition(Filter_SCFLegacy.Column.Spanntiefe, spanntiefe)}),cn).First();
        }
        


    }

}
