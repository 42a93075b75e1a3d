/*
 * Exposes rows of the dbo.H1 table as read-only objects whose properties read the base
 * DataCollectionItem by the ordinal of the nested Column enum. The static select list is generated
 * from the enum names in value order, so the names must match the table's columns and the values
 * must stay contiguous from 0. Get is the public entry point: it filters by market area and series
 * and returns the whole matching collection. GetList and GetByKey are internal helpers over the
 * same query.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Class Airdiffuser_H1Legacy.
    /// </summary>
    public class Airdiffuser_H1Legacy : DataCollectionItem
    {
        #region Properties

        /// <summary>
        /// Filters on MarketArea and Serie only, so rows come back whatever their Valid value; a
        /// caller that needs particular rows checks Valid on the results.
        /// </summary>
        public static DataCollection<Airdiffuser_H1Legacy> Get(
            string marketArea,
            string serie,
            DbConnection cn)
        {
            // Passes the two EqualConditions to AndCondition as separate arguments, unlike
            // GetByKey, which builds a list and converts it to an array; both forms feed the same
            // GetList overload.
            return GetList(new AndCondition(
                    new EqualCondition(Column.MarketArea, marketArea),
                    new EqualCondition(Column.Serie, serie)), cn);
        }


        /// <summary>
        /// Id.
        /// </summary>
		[DisplayName("Id")]
        public virtual int Id
        {
            get 
            { 
                // Id is ordinal 0. As on every property in this class, the setter is empty, so the
                // value comes only from the getter.
                return GetNonNullableValue<int>((int)Column.Id); 
            }
            set { }
        }
        /// <summary>
        /// Serie.
        /// </summary>
		[DisplayName("Serie")]
        public virtual string Serie
        {
            get 
            { 
                return GetStringValue((int)Column.Serie); 
            }
            set { }
        }
        /// <summary>
        /// Marktgebiet.
        /// </summary>
		[DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get 
            { 
                // MarketArea sits at ordinal 2. Its enum name is also what the generated select
                // list asks for, so the table must have a column of exactly that name.
                return GetStringValue((int)Column.MarketArea); 
            }
            set { }
        }
        /// <summary>
        /// Valid.
        /// </summary>
		[DisplayName("Valid")]
        public virtual bool Valid
        {
            get 
            { 
                // Valid is read as a non-nullable bool, the only bool column here; GetByKey
                // compares it against a bool argument.
                return GetNonNullableValue<bool>((int)Column.Valid); 
            }
            set { }
        }
        /// <summary>
        /// H1_MIN.
        /// </summary>
		[DisplayName("H1_MIN")]
        public virtual double H1_MIN
        {
            get 
            { 
                // H1_MIN, M1_MAX and ANZAHL, at ordinals 4 to 6, are non-nullable doubles.
                return GetNonNullableValue<double>((int)Column.H1_MIN); 
            }
            set { }
        }
        /// <summary>
        /// M1_MAX.
        /// </summary>
		[DisplayName("M1_MAX")]
        public virtual double M1_MAX
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.M1_MAX); 
            }
            set { }
        }
        /// <summary>
        /// Anzahl Stufen.
        /// </summary>
		[DisplayName("ANZAHL")]
        public virtual double ANZAHL
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.ANZAHL); 
            }
            set { }
        }
        /// <summary>
        /// H1.
        /// </summary>
		[DisplayName("H1")]
        public virtual double? H1
        {
            get 
            { 
                // H1 and H2 are double?, H3 through H6 are plain doubles, and H7 through H15 are
                // double? again. Changing a property's type also means switching between
                // GetNullableValue and GetNonNullableValue.
                return GetNullableValue<double>((int)Column.H1); 
            }
            set { }
        }
        /// <summary>
        /// H2.
        /// </summary>
		[DisplayName("H2")]
        public virtual double? H2
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H2); 
            }
            set { }
        }
        /// <summary>
        /// H3.
        /// </summary>
		[DisplayName("H3")]
        public virtual double H3
        {
            get 
            { 
                // H3 is ordinal 9, two after H1 at 7. Each Hn column sits at ordinal n + 6; for
                // example, H15 is at 21.
                return GetNonNullableValue<double>((int)Column.H3); 
            }
            set { }
        }
        /// <summary>
        /// H4.
        /// </summary>
		[DisplayName("H4")]
        public virtual double H4
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.H4); 
            }
            set { }
        }
        /// <summary>
        /// H5.
        /// </summary>
		[DisplayName("H5")]
        public virtual double H5
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.H5); 
            }
            set { }
        }
        /// <summary>
        /// H6.
        /// </summary>
		[DisplayName("H6")]
        public virtual double H6
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.H6); 
            }
            set { }
        }
        /// <summary>
        /// H7.
        /// </summary>
		[DisplayName("H7")]
        public virtual double? H7
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H7); 
            }
            set { }
        }
        /// <summary>
        /// H8.
        /// </summary>
		[DisplayName("H8")]
        public virtual double? H8
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H8); 
            }
            set { }
        }
        /// <summary>
        /// H9.
        /// </summary>
		[DisplayName("H9")]
        public virtual double? H9
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H9); 
            }
            set { }
        }
        /// <summary>
        /// H10.
        /// </summary>
		[DisplayName("H10")]
        public virtual double? H10
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H10); 
            }
            set { }
        }
        /// <summary>
        /// H11.
        /// </summary>
		[DisplayName("H11")]
        public virtual double? H11
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H11); 
            }
            set { }
        }
        /// <summary>
        /// H12.
        /// </summary>
		[DisplayName("H12")]
        public virtual double? H12
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H12); 
            }
            set { }
        }
        /// <summary>
        /// H13.
        /// </summary>
		[DisplayName("H13")]
        public virtual double? H13
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H13); 
            }
            set { }
        }
        /// <summary>
        /// H14.
        /// </summary>
		[DisplayName("H14")]
        public virtual double? H14
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H14); 
            }
            set { }
        }
        /// <summary>
        /// H15.
        /// </summary>
		[DisplayName("H15")]
        public virtual double? H15
        {
            get 
            { 
                // H15 at ordinal 21 is the last member, so the query selects 22 columns.
                return GetNullableValue<double>((int)Column.H15); 
            }
            set { }
        }
        #endregion

        /// <summary>
        /// Column.
        /// </summary>
        public enum Column
        {
            /// <summary>Id.</summary>
            Id = 0,
            /// <summary>Serie.</summary>
            Serie = 1,
            /// <summary>Marktgebiet.</summary>
            MarketArea = 2,
            /// <summary>Valid.</summary>
            Valid = 3,
            /// <summary>H1_MIN.</summary>
            H1_MIN = 4,
            /// <summary>M1_MAX.</summary>
            M1_MAX = 5,
            /// <summary>Anzahl Stufen.</summary>
            ANZAHL = 6,
            /// <summary>H1.</summary>
            H1 = 7,
            /// <summary>H2.</summary>
            H2 = 8,
            /// <summary>H3.</summary>
            H3 = 9,
            /// <summary>H4.</summary>
            H4 = 10,
            /// <summary>H5.</summary>
            H5 = 11,
            /// <summary>H6.</summary>
            H6 = 12,
            /// <summary>H7.</summary>
            H7 = 13,
            /// <summary>H8.</summary>
            H8 = 14,
            /// <summary>H9.</summary>
            H9 = 15,
            /// <summary>H10.</summary>
            H10 = 16,
            /// <summary>H11.</summary>
            H11 = 17,
            /// <summary>H12.</summary>
            H12 = 18,
            /// <summary>H13.</summary>
            H13 = 19,
            /// <summary>H14.</summary>
            H14 = 20,
            /// <summary>H15.</summary>
            H15 = 21
        }

        #region Constructors

        /// <summary>
        /// Default Constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Airdiffuser_H1Legacy() { }

        /// <summary>
        /// Default Constructor.
        /// </summary>
        /// <param name="rdr">The rdr.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Airdiffuser_H1Legacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Query

        /// <summary>
        /// Computed once per type, producing select Id, Serie, MarketArea, Valid, H1_MIN, ..., H15
        /// from [dbo].[H1]. Unlike the other two models, the table name includes its schema.
        /// </summary>
        static string sql = String.Format("select {0} from [dbo].[H1]", String.Join(", ", Enum.GetNames(typeof (Airdiffuser_H1Legacy.Column))));

        internal static DataCollection<Airdiffuser_H1Legacy> GetList(DbConnection cn)
        {
            return new DataCollection<Airdiffuser_H1Legacy>(sql, cn);
        }

        internal static DataCollection<Airdiffuser_H1Legacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended right after [dbo].[H1] with nothing added in between;
            // both Get and GetByKey run through this overload.
            return new DataCollection<Airdiffuser_H1Legacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static Airdiffuser_H1Legacy GetByKey(int id, string serie, string marketArea, bool valid, DbConnection cn)
        {
        // Combines four EqualConditions, on Id, Serie, MarketArea and Valid, into one AND filter
        // and keeps the first row. LINQ's First throws InvalidOperationException when the
        // combination matches nothing, for example when the Id exists but Valid differs from the
        // argument.
        return GetList(new AndCondition(
                            new List<IWhereCondition>(){
                        new EqualCondition(Column.Id, id),
                        new EqualCondition(Column.Serie, serie),
                        new EqualCondition(Column.MarketArea, marketArea),
                        new EqualCondition(Column.Valid, valid)}.ToArray()), cn).First();
        }

        #endregion

    }
}
