/*
 * Maps rows of the [dbo].[VH1] table to read-only objects. Each property reads its value by
 * passing the integer value of a Column member to a base-class getter. The select text lists the
 * Column names in enum order, so a member's position in the query matches the index its property
 * asks for. Queries go through GetList, which appends a condition's query text to that select and
 * wraps the result in a DataCollection. GetByKey and Get build AND-ed equality conditions on top
 * of GetList.
 */
using CYSADEX.Core.Caching;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using NLog;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Every property setter is empty, so assigning to any property leaves the row's value
    /// unchanged.
    /// </summary>
    public class VH1Legacy : DataCollectionItem
    {
        /// <summary>
        /// Hidden from editor completion; the constructor calls the base constructor with no
        /// arguments and does nothing else.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VH1Legacy() : base()
        {
        }

        /// <summary>
        /// Hands the data reader unchanged to the base constructor, which the property getters then
        /// depend on for their values.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VH1Legacy(IDataReader rdr) : base(rdr)
        {
        }

        [DisplayName("Id")]
        public virtual int Id { get => GetNonNullableValue<int>((int)Column.Id); set { } }

        [DisplayName("Serie")]
        public virtual string Serie { get => GetStringValue((int)Column.Serie); set { } }

        [DisplayName("MarketArea")]
        public virtual string MarketArea { get => GetStringValue((int)Column.MarketArea); set { } }

        [DisplayName("Valid")]
        public virtual bool Valid { get => GetNonNullableValue<bool>((int)Column.Valid); set { } }

        [DisplayName("A_TYP")]
        public virtual double A_TYP { get => GetNonNullableValue<double>((int)Column.A_TYP); set { } }

        [DisplayName("VEXPONENT")]
        public virtual double VEXPONENT { get => GetNonNullableValue<double>((int)Column.VEXPONENT); set { } }

        [DisplayName("B_MIN")]
        public virtual double B_MIN { get => GetNonNullableValue<double>((int)Column.B_MIN); set { } }

        [DisplayName("B_MAX")]
        public virtual double B_MAX { get => GetNonNullableValue<double>((int)Column.B_MAX); set { } }

        [DisplayName("ANFANG")]
        public virtual double ANFANG { get => GetNonNullableValue<double>((int)Column.ANFANG); set { } }

        [DisplayName("ENDE")]
        public virtual double ENDE { get => GetNonNullableValue<double>((int)Column.ENDE); set { } }

        [DisplayName("ANZAHL")]
        public virtual double ANZAHL { get => GetNonNullableValue<double>((int)Column.ANZAHL); set { } }

        [DisplayName("S1")]
        public virtual double S1 { get => GetNonNullableValue<double>((int)Column.S1); set { } }

        [DisplayName("S2")]
        public virtual double S2 { get => GetNonNullableValue<double>((int)Column.S2); set { } }

        [DisplayName("S3")]
        public virtual double S3 { get => GetNonNullableValue<double>((int)Column.S3); set { } }

        [DisplayName("S4")]
        public virtual double S4 { get => GetNonNullableValue<double>((int)Column.S4); set { } }

        [DisplayName("S5")]
        public virtual double S5 { get => GetNonNullableValue<double>((int)Column.S5); set { } }

        [DisplayName("S6")]
        public virtual double S6 { get => GetNonNullableValue<double>((int)Column.S6); set { } }

        [DisplayName("S7")]
        public virtual double S7 { get => GetNonNullableValue<double>((int)Column.S7); set { } }

        [DisplayName("S8")]
        public virtual double S8 { get => GetNonNullableValue<double>((int)Column.S8); set { } }

        [DisplayName("S9")]
        public virtual double S9 { get => GetNonNullableValue<double>((int)Column.S9); set { } }

        [DisplayName("S10")]
        public virtual double S10 { get => GetNonNullableValue<double>((int)Column.S10); set { } }

        [DisplayName("S11")]
        public virtual double S11 { get => GetNonNullableValue<double>((int)Column.S11); set { } }

        [DisplayName("S12")]
        public virtual double S12 { get => GetNonNullableValue<double>((int)Column.S12); set { } }

        [DisplayName("S13")]
        public virtual double S13 { get => GetNonNullableValue<double>((int)Column.S13); set { } }

        [DisplayName("S14")]
        public virtual double S14 { get => GetNonNullableValue<double>((int)Column.S14); set { } }

        [DisplayName("S15")]
        public virtual double S15 { get => GetNonNullableValue<double>((int)Column.S15); set { } }

        [DisplayName("S16")]
        public virtual double S16 { get => GetNonNullableValue<double>((int)Column.S16); set { } }

        [DisplayName("S17")]
        public virtual double S17 { get => GetNonNullableValue<double>((int)Column.S17); set { } }

        [DisplayName("S18")]
        public virtual double S18 { get => GetNonNullableValue<double>((int)Column.S18); set { } }

        [DisplayName("S19")]
        public virtual double S19 { get => GetNonNullableValue<double>((int)Column.S19); set { } }

        [DisplayName("S20")]
        public virtual double S20 { get => GetNonNullableValue<double>((int)Column.S20); set { } }

        [DisplayName("S21")]
        public virtual double S21 { get => GetNonNullableValue<double>((int)Column.S21); set { } }

        [DisplayName("S22")]
        public virtual double S22 { get => GetNonNullableValue<double>((int)Column.S22); set { } }

        [DisplayName("S23")]
        public virtual double S23 { get => GetNonNullableValue<double>((int)Column.S23); set { } }

        [DisplayName("S24")]
        public virtual double S24 { get => GetNonNullableValue<double>((int)Column.S24); set { } }

        [DisplayName("S25")]
        public virtual double S25 { get => GetNonNullableValue<double>((int)Column.S25); set { } }

        [DisplayName("S26")]
        public virtual double S26 { get => GetNonNullableValue<double>((int)Column.S26); set { } }

        [DisplayName("S27")]
        public virtual double S27 { get => GetNonNullableValue<double>((int)Column.S27); set { } }

        [DisplayName("S28")]
        public virtual double S28 { get => GetNonNullableValue<double>((int)Column.S28); set { } }

        [DisplayName("S29")]
        public virtual double S29 { get => GetNonNullableValue<double>((int)Column.S29); set { } }

        [DisplayName("S30")]
        public virtual double S30 { get => GetNonNullableValue<double>((int)Column.S30); set { } }

        [DisplayName("S31")]
        public virtual double S31 { get => GetNonNullableValue<double>((int)Column.S31); set { } }

        [DisplayName("S32")]
        public virtual double S32 { get => GetNonNullableValue<double>((int)Column.S32); set { } }

        [DisplayName("S33")]
        public virtual double S33 { get => GetNonNullableValue<double>((int)Column.S33); set { } }

        [DisplayName("S34")]
        public virtual double S34 { get => GetNonNullableValue<double>((int)Column.S34); set { } }

        [DisplayName("S35")]
        public virtual double S35 { get => GetNonNullableValue<double>((int)Column.S35); set { } }

        [DisplayName("S36")]
        public virtual double S36 { get => GetNonNullableValue<double>((int)Column.S36); set { } }

        [DisplayName("S37")]
        public virtual double S37 { get => GetNonNullableValue<double>((int)Column.S37); set { } }

        [DisplayName("S38")]
        public virtual double S38 { get => GetNonNullableValue<double>((int)Column.S38); set { } }

        [DisplayName("S39")]
        public virtual double S39 { get => GetNonNullableValue<double>((int)Column.S39); set { } }

        [DisplayName("S40")]
        public virtual double S40 { get => GetNonNullableValue<double>((int)Column.S40); set { } }

        /// <summary>
        /// Returns every row of the table, because the base select is used with no condition added.
        /// </summary>
        internal static DataCollection<VH1Legacy> GetList(DbConnection cn)
        {
            return new DataCollection<VH1Legacy>(sql, cn);
        }

        /// <summary>
        /// The condition text is concatenated directly after "from [dbo].[VH1]" with nothing
        /// inserted between them, so ToQuery must supply its own leading space and keyword. A null
        /// whereCondition throws NullReferenceException when ToQuery is called.
        /// </summary>
        internal static DataCollection<VH1Legacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<VH1Legacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Filters on five columns joined by AndCondition. First throws InvalidOperationException
        /// when no row matches. When several rows match, the first one the collection yields is
        /// returned.
        /// </summary>
        internal static VH1Legacy GetByKey(int id,string serie,string marketArea,bool valid,double a_TYP, DbConnection cn)
        {
            return GetList(
                new AndCondition(
                    new EqualCondition(Column.Id, id),
                    new EqualCondition(Column.Serie, serie),
                    new EqualCondition(Column.MarketArea, marketArea),
                    new EqualCondition(Column.Valid, valid),
                    new EqualCondition(Column.A_TYP, a_TYP)
                ), cn).First();
        }

        /// <summary>
        /// Matches on three columns only, and the parameter order (marketArea, then serie) differs
        /// from GetByKey. FirstOrDefault returns null when no row matches, so callers must check
        /// for null.
        /// </summary>
        public static VH1Legacy Get(string marketArea,string serie,double a_TYP, DbConnection cn)
        {
            return GetList(new AndCondition(
                new EqualCondition(Column.MarketArea,marketArea),
                new EqualCondition(Column.Serie, serie),
                new EqualCondition(Column.A_TYP, a_TYP)), cn).FirstOrDefault();
        }

        /// <summary>
        /// Built once when the type initializes. Enum.GetNames returns names sorted by value, and
        /// these values are the implicit 0 to 50, so the text is "select Id, Serie, MarketArea,
        /// Valid, A_TYP, VEXPONENT, ..., S40 from [dbo].[VH1]".
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[VH1]",
            string.Join(", ", System.Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Each member serves three roles: its name is a table column in the select, its implicit
        /// value is that column's index for the getters, and it identifies the column in
        /// EqualCondition. Reordering members keeps names and indexes aligned, but any new member
        /// must exist as a column in the table or the query fails.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Value 0; every member has no explicit value, so the values follow declaration order.
            /// </summary>
            Id,
            Serie,
            MarketArea,
            Valid,
            A_TYP,
            VEXPONENT,
            B_MIN,
            B_MAX,
            ANFANG,
            ENDE,
            ANZAHL,
            /// <summary>
            /// Value 11, the first of the forty S columns.
            /// </summary>
            S1,
            S2,
            S3,
            S4,
            S5,
            S6,
            S7,
            S8,
            S9,
            S10,
            S11,
            S12,
            S13,
            S14,
            S15,
            S16,
            S17,
            S18,
            S19,
            S20,
            S21,
            S22,
            S23,
            S24,
            S25,
            S26,
            S27,
            S28,
            S29,
            S30,
            S31,
            S32,
            S33,
            S34,
            S35,
            S36,
            S37,
            S38,
            S39,
            /// <summary>
            /// Value 50, making 51 columns in total.
            /// </summary>
            S40
        }
    }
}
