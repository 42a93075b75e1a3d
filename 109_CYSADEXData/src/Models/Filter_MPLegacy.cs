/*
 * Reads the Filter_MP table's five decimal columns into read-only objects, either all rows or
 * those matching a where condition. Column member order fixes both the generated select list and
 * the ordinal each getter reads, so AnzahlPatronen is fetched fourth and read at ordinal 3.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using System;
    using System.ComponentModel;
    using System.Data;
    using CYSADEX.Data.DataConditions.Implementations;

    public class Filter_MPLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_MPLegacy ()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_MPLegacy (IDataReader rdr) : base(rdr)
        {
        }

        [DisplayName("Breite")]
        public virtual Decimal Breite { get { return GetNonNullableValue<Decimal>((int)(Filter_MPLegacy.Column.Breite)); } set { } }

        [DisplayName("Hoehe")]
        public virtual Decimal Hoehe { get { return GetNonNullableValue<Decimal>((int)(Filter_MPLegacy.Column.Hoehe)); } set { } }

        [DisplayName("Tiefe")]
        public virtual Decimal Tiefe { get { return GetNonNullableValue<Decimal>((int)(Filter_MPLegacy.Column.Tiefe)); } set { } }

        /// <summary>
        /// Like every property here, the setter is empty, so assigned values are dropped and the
        /// getter always returns what was loaded from the row.
        /// </summary>
        [DisplayName("AnzahlPatronen")]
        public virtual Decimal AnzahlPatronen { get { return GetNonNullableValue<Decimal>((int)(Filter_MPLegacy.Column.AnzahlPatronen)); } set { } }

        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_MPLegacy.Column.Gewicht)); } set { } }

        

        public enum Column
        {
            Breite,
            Hoehe,
            Tiefe,
            AnzahlPatronen,
            Gewicht
        }

        /// <summary>
        /// Built once per type as "select Breite, Hoehe, Tiefe, AnzahlPatronen, Gewicht from
        /// [dbo].[Filter_MP]", with no where clause of its own.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Filter_MP]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_MPLegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_MPLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_MPLegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            // The condition's text is appended with no separator, so ToQuery has to supply its own
            // leading space and WHERE keyword. This class offers no GetByKey.
            return new DataCollection<Filter_MPLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

    }

}
