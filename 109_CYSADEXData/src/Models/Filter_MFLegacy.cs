/*
 * Maps rows of the Filter_MF table, which has four decimal columns, onto read-only objects. It
 * loads them as a collection, filtered or not, or narrows to a single row by three of the
 * dimensions. The Column enum drives both the generated select list and the ordinal each property
 * getter reads, so its member order is the order in which columns are queried and read.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Linq;
    using CYSADEX.Data.DataConditions.Implementations;

    public class Filter_MFLegacy : DataCollectionItem
    {
        /// <summary>
        /// Both constructors are hidden from editor completion. The reader overload hands the
        /// current row to the base class, and the getters read from that row by ordinal through
        /// base helpers.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_MFLegacy ()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_MFLegacy (IDataReader rdr) : base(rdr)
        {
        }

        [DisplayName("Breite")]
        public virtual Decimal Breite { get { return GetNonNullableValue<Decimal>((int)(Filter_MFLegacy.Column.Breite)); } set { } }

        [DisplayName("Hoehe")]
        public virtual Decimal Hoehe { get { return GetNonNullableValue<Decimal>((int)(Filter_MFLegacy.Column.Hoehe)); } set { } }

        [DisplayName("Tiefe")]
        public virtual Decimal Tiefe { get { return GetNonNullableValue<Decimal>((int)(Filter_MFLegacy.Column.Tiefe)); } set { } }

        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_MFLegacy.Column.Gewicht)); } set { } }

        

        /// <summary>
        /// Member order matters because Enum.GetNames lists names by value. That gives "select
        /// Breite, Hoehe, Tiefe, Gewicht", and Gewicht's value 3 is the ordinal its getter reads.
        /// Renaming a member renames the queried column.
        /// </summary>
        public enum Column
        {
            Breite,
            Hoehe,
            Tiefe,
            Gewicht
        }

        private static string sql = string.Format("select {0} from [dbo].[Filter_MF]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_MFLegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_MFLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_MFLegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_MFLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

        /// <summary>
        /// Matches Breite, Hoehe and Tiefe but not Gewicht. First throws InvalidOperationException
        /// when no row matches, and returns whichever row the database yields first when several
        /// do.
        /// </summary>
        internal static Filter_MFLegacy GetByKey(Decimal breite, Decimal hoehe, Decimal tiefe, System.Data.Common.DbConnection cn)
        {
            return GetList(new AndCondition(new DataConditions.Interfaces.IWhereCondition[] {new EqualCondition(Filter_MFLegacy.Column.Breite, breite),new EqualCondition(Filter_MFLegacy.Column.Hoehe, hoehe),new EqualCondition(Filter_MFLegacy.Column.Tiefe, tiefe)}),cn).First();
        }
        


    }

}
