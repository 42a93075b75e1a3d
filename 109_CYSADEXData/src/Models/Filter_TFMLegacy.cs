/*
 * Loads the Filter_TFM table's twelve decimal columns into read-only objects, reading each one by
 * the ordinal of its Column member from the row handed to the reader constructor. GetList returns
 * every row or only those matching a where condition. The class has no single-row lookup.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using System;
    using System.ComponentModel;
    using System.Data;
    using CYSADEX.Data.DataConditions.Implementations;

    public class Filter_TFMLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_TFMLegacy ()
        {
        }

        /// <summary>
        /// Hidden from editor completion along with the parameterless constructor. The reader
        /// passed here supplies the row that every getter later reads.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_TFMLegacy (IDataReader rdr) : base(rdr)
        {
        }

        [DisplayName("Breite")]
        public virtual Decimal Breite { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.Breite)); } set { } }

        [DisplayName("Hoehe")]
        public virtual Decimal Hoehe { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.Hoehe)); } set { } }

        [DisplayName("BreiteFilter")]
        public virtual Decimal BreiteFilter { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.BreiteFilter)); } set { } }

        [DisplayName("HoeheFilter")]
        public virtual Decimal HoeheFilter { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.HoeheFilter)); } set { } }

        /// <summary>
        /// A, B, L and M are column names taken as they stand. The DisplayName repeats them, and
        /// nothing here converts or combines them.
        /// </summary>
        [DisplayName("A")]
        public virtual Decimal A { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.A)); } set { } }

        [DisplayName("B")]
        public virtual Decimal B { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.B)); } set { } }

        [DisplayName("L")]
        public virtual Decimal L { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.L)); } set { } }

        [DisplayName("M")]
        public virtual Decimal M { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.M)); } set { } }

        [DisplayName("Durchmesser")]
        public virtual Decimal Durchmesser { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.Durchmesser)); } set { } }

        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.Gewicht)); } set { } }

        /// <summary>
        /// The two depth columns, TiefeFilter1 and TiefeFilter2, sit at the end of the enum at
        /// ordinals 10 and 11, and no plain Tiefe column is selected.
        /// </summary>
        [DisplayName("TiefeFilter1")]
        public virtual Decimal TiefeFilter1 { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.TiefeFilter1)); } set { } }

        [DisplayName("TiefeFilter2")]
        public virtual Decimal TiefeFilter2 { get { return GetNonNullableValue<Decimal>((int)(Filter_TFMLegacy.Column.TiefeFilter2)); } set { } }

        

        /// <summary>
        /// Values run from Breite at 0 to TiefeFilter2 at 11. GetNames emits them in that order, so
        /// the twelfth selected column is the one read for TiefeFilter2.
        /// </summary>
        public enum Column
        {
            Breite,
            Hoehe,
            BreiteFilter,
            HoeheFilter,
            A,
            B,
            L,
            M,
            Durchmesser,
            Gewicht,
            TiefeFilter1,
            TiefeFilter2
        }

        private static string sql = string.Format("select {0} from [dbo].[Filter_TFM]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_TFMLegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_TFMLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_TFMLegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            // The condition text is concatenated onto the select with no separator, so it has to
            // bring its own leading space.
            return new DataCollection<Filter_TFMLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

    }

}
