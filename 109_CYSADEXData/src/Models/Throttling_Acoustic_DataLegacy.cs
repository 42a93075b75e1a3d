/*
 * Maps rows of the Throttling_Acoustic_Data table to read-only objects with sixty-one properties:
 * an int Id, six text columns, thirty-nine double coefficients grouped by suffix, four Res values
 * and an int Active. The Column enum fixes the row ordinal each getter reads and, with every name
 * wrapped in square brackets, the select list sent with the query, so both follow one order.
 * GetList returns the whole table or a filtered subset, and GetByKey narrows by Id and takes the
 * first row.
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

namespace CYSADEX.Data.Models
{
    public class Throttling_Acoustic_DataLegacy : DataCollectionItem
   {
       #region Constructors
        /// <summary>
        /// Both constructors are hidden from IntelliSense by EditorBrowsable(Never) yet remain
        /// public; the reader overload hands the reader to DataCollectionItem and reads nothing
        /// itself.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Throttling_Acoustic_DataLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Throttling_Acoustic_DataLegacy(IDataReader rdr) : base(rdr) { }
       #endregion 

        #region Properties
        /// <summary>
        /// Every property in this class carries a DisplayName equal to its own name, so property
        /// grids show the same text either way.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id 
        {
            // Id is ordinal 0 and the only column GetByKey filters on; like every setter here, the
            // empty one discards assignments.
            get{ return GetNonNullableValue<int>((int)Column.Id); }
            set{}
        }
        
        [DisplayName("OrderCode")]
        public virtual string OrderCode 
        {
            // The text columns from OrderCode to OffsetDL use GetNullOrStringValue, while Res_1
            // and Res_2 further down use GetStringValue; keep the same helper when moving a
            // property.
            get{ return GetNullOrStringValue((int)Column.OrderCode); }
            set{}
        }
        
        [DisplayName("Type")]
        public virtual string Type 
        {
            get{ return GetNullOrStringValue((int)Column.Type); }
            set{}
        }
        
        [DisplayName("SpigotDiameter")]
        public virtual string SpigotDiameter 
        {
            // SpigotDiameter comes back as text, not a number, so comparisons or arithmetic on it
            // need parsing by the caller.
            get{ return GetNullOrStringValue((int)Column.SpigotDiameter); }
            set{}
        }
        
        [DisplayName("Option")]
        public virtual string Option 
        {
            get{ return GetNullOrStringValue((int)Column.Option); }
            set{}
        }
        
        [DisplayName("Category")]
        public virtual string Category 
        {
            get{ return GetNullOrStringValue((int)Column.Category); }
            set{}
        }
        
        [DisplayName("OffsetDL")]
        public virtual string OffsetDL 
        {
            // OffsetDL is read as text even though the coefficient columns after it are doubles,
            // so any numeric use needs parsing by the caller.
            get{ return GetNullOrStringValue((int)Column.OffsetDL); }
            set{}
        }
        
        [DisplayName("K1_Dp")]
        public virtual double K1_Dp 
        {
            // The Dp group has only four coefficients, K1_Dp to K4_Dp at ordinals 7 to 10, while
            // every later group has five, so code looping over a group must not assume a K5_Dp.
            get{ return GetNonNullableValue<double>((int)Column.K1_Dp); }
            set{}
        }
        
        [DisplayName("K2_Dp")]
        public virtual double K2_Dp 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_Dp); }
            set{}
        }
        
        [DisplayName("K3_Dp")]
        public virtual double K3_Dp 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_Dp); }
            set{}
        }
        
        [DisplayName("K4_Dp")]
        public virtual double K4_Dp 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_Dp); }
            set{}
        }
        
        [DisplayName("K1_63")]
        public virtual double K1_63 
        {
            // Each later group holds K1 to K5 in five consecutive ordinals: the 63 group spans 11
            // to 15, the 125 group 16 to 20, and so on in steps of five up to the 8k group at 46
            // to 50 and LwA at 51 to 55. For example, K3_250 is 21 + 2 = 23.
            get{ return GetNonNullableValue<double>((int)Column.K1_63); }
            set{}
        }
        
        [DisplayName("K2_63")]
        public virtual double K2_63 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_63); }
            set{}
        }
        
        [DisplayName("K3_63")]
        public virtual double K3_63 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_63); }
            set{}
        }
        
        [DisplayName("K4_63")]
        public virtual double K4_63 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_63); }
            set{}
        }
        
        [DisplayName("K5_63")]
        public virtual double K5_63 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_63); }
            set{}
        }
        
        [DisplayName("K1_125")]
        public virtual double K1_125 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_125); }
            set{}
        }
        
        [DisplayName("K2_125")]
        public virtual double K2_125 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_125); }
            set{}
        }
        
        [DisplayName("K3_125")]
        public virtual double K3_125 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_125); }
            set{}
        }
        
        [DisplayName("K4_125")]
        public virtual double K4_125 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_125); }
            set{}
        }
        
        [DisplayName("K5_125")]
        public virtual double K5_125 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_125); }
            set{}
        }
        
        [DisplayName("K1_250")]
        public virtual double K1_250 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_250); }
            set{}
        }
        
        [DisplayName("K2_250")]
        public virtual double K2_250 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_250); }
            set{}
        }
        
        [DisplayName("K3_250")]
        public virtual double K3_250 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_250); }
            set{}
        }
        
        [DisplayName("K4_250")]
        public virtual double K4_250 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_250); }
            set{}
        }
        
        [DisplayName("K5_250")]
        public virtual double K5_250 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_250); }
            set{}
        }
        
        [DisplayName("K1_500")]
        public virtual double K1_500 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_500); }
            set{}
        }
        
        [DisplayName("K2_500")]
        public virtual double K2_500 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_500); }
            set{}
        }
        
        [DisplayName("K3_500")]
        public virtual double K3_500 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_500); }
            set{}
        }
        
        [DisplayName("K4_500")]
        public virtual double K4_500 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_500); }
            set{}
        }
        
        [DisplayName("K5_500")]
        public virtual double K5_500 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_500); }
            set{}
        }
        
        [DisplayName("K1_1k")]
        public virtual double K1_1k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_1k); }
            set{}
        }
        
        [DisplayName("K2_1k")]
        public virtual double K2_1k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_1k); }
            set{}
        }
        
        [DisplayName("K3_1k")]
        public virtual double K3_1k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_1k); }
            set{}
        }
        
        [DisplayName("K4_1k")]
        public virtual double K4_1k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_1k); }
            set{}
        }
        
        [DisplayName("K5_1k")]
        public virtual double K5_1k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_1k); }
            set{}
        }
        
        [DisplayName("K1_2k")]
        public virtual double K1_2k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_2k); }
            set{}
        }
        
        [DisplayName("K2_2k")]
        public virtual double K2_2k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_2k); }
            set{}
        }
        
        [DisplayName("K3_2k")]
        public virtual double K3_2k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_2k); }
            set{}
        }
        
        [DisplayName("K4_2k")]
        public virtual double K4_2k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_2k); }
            set{}
        }
        
        [DisplayName("K5_2k")]
        public virtual double K5_2k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_2k); }
            set{}
        }
        
        [DisplayName("K1_4k")]
        public virtual double K1_4k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_4k); }
            set{}
        }
        
        [DisplayName("K2_4k")]
        public virtual double K2_4k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_4k); }
            set{}
        }
        
        [DisplayName("K3_4k")]
        public virtual double K3_4k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_4k); }
            set{}
        }
        
        [DisplayName("K4_4k")]
        public virtual double K4_4k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_4k); }
            set{}
        }
        
        [DisplayName("K5_4k")]
        public virtual double K5_4k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_4k); }
            set{}
        }
        
        [DisplayName("K1_8k")]
        public virtual double K1_8k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_8k); }
            set{}
        }
        
        [DisplayName("K2_8k")]
        public virtual double K2_8k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_8k); }
            set{}
        }
        
        [DisplayName("K3_8k")]
        public virtual double K3_8k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_8k); }
            set{}
        }
        
        [DisplayName("K4_8k")]
        public virtual double K4_8k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_8k); }
            set{}
        }
        
        [DisplayName("K5_8k")]
        public virtual double K5_8k 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_8k); }
            set{}
        }
        
        [DisplayName("K1_LwA")]
        public virtual double K1_LwA 
        {
            get{ return GetNonNullableValue<double>((int)Column.K1_LwA); }
            set{}
        }
        
        [DisplayName("K2_LwA")]
        public virtual double K2_LwA 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2_LwA); }
            set{}
        }
        
        [DisplayName("K3_LwA")]
        public virtual double K3_LwA 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3_LwA); }
            set{}
        }
        
        [DisplayName("K4_LwA")]
        public virtual double K4_LwA 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4_LwA); }
            set{}
        }
        
        [DisplayName("K5_LwA")]
        public virtual double K5_LwA 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5_LwA); }
            set{}
        }
        
        [DisplayName("Res_1")]
        public virtual string Res_1 
        {
            // Res_1 and Res_2 are strings read with GetStringValue, while Res_3 and Res_4 are
            // doubles, so the four Res columns cannot be handled alike.
            get{ return GetStringValue((int)Column.Res_1); }
            set{}
        }
        
        [DisplayName("Res_2")]
        public virtual string Res_2 
        {
            get{ return GetStringValue((int)Column.Res_2); }
            set{}
        }
        
        [DisplayName("Res_3")]
        public virtual double Res_3 
        {
            get{ return GetNonNullableValue<double>((int)Column.Res_3); }
            set{}
        }
        
        [DisplayName("Res_4")]
        public virtual double Res_4 
        {
            get{ return GetNonNullableValue<double>((int)Column.Res_4); }
            set{}
        }
        
        [DisplayName("Active")]
        public virtual int Active 
        {
            // Active is ordinal 60, the last column, returned as a plain int. No list or key
            // method here filters on it, so rows come back whatever their Active value unless the
            // caller's condition tests it.
            get{ return GetNonNullableValue<int>((int)Column.Active); }
            set{}
        }
        
        #endregion
        #region Enumerations
        /// <summary>
        /// Sixty-one members, ordinals 0 to 60, in the exact order of the select list. Because that
        /// list is built from these names, adding a member adds a column to every query and must
        /// match a real column name; removing one shifts all later ordinals along with the SQL.
        /// </summary>
        public enum Column
        {
            Id,
            OrderCode,
            Type,
            SpigotDiameter,
            Option,
            Category,
            OffsetDL,
            /// <summary>
            /// K1_Dp at ordinal 7 begins the coefficient block; everything before it is Id and the
            /// six text columns.
            /// </summary>
            K1_Dp,
            K2_Dp,
            K3_Dp,
            K4_Dp,
            K1_63,
            K2_63,
            K3_63,
            K4_63,
            K5_63,
            K1_125,
            K2_125,
            K3_125,
            K4_125,
            K5_125,
            K1_250,
            K2_250,
            K3_250,
            K4_250,
            K5_250,
            K1_500,
            K2_500,
            K3_500,
            K4_500,
            K5_500,
            K1_1k,
            K2_1k,
            K3_1k,
            K4_1k,
            K5_1k,
            K1_2k,
            K2_2k,
            K3_2k,
            K4_2k,
            K5_2k,
            K1_4k,
            K2_4k,
            K3_4k,
            K4_4k,
            K5_4k,
            K1_8k,
            K2_8k,
            K3_8k,
            K4_8k,
            K5_8k,
            K1_LwA,
            K2_LwA,
            K3_LwA,
            K4_LwA,
            K5_LwA,
            /// <summary>
            /// Res_1 to Res_4 occupy ordinals 56 to 59, right after the last LwA coefficient.
            /// </summary>
            Res_1,
            Res_2,
            Res_3,
            Res_4,
            Active,
        }
        #endregion

        #region Collection Access
        /// <summary>
        /// This string is built once, when the class is initialised. It reads "select [Id],
        /// [OrderCode], [Type], ... [Res_4], [Active] from [Throttling_Acoustic_Data]". The table name
        /// carries no schema, so it resolves in the connection's default schema.
        /// </summary>
        private static string sql = string.Format("select {0} from [Throttling_Acoustic_Data]", string.Join(", ", Enum.GetNames(typeof(Column)).Select(n => "[" + n + "]")));
        
        /// <summary>
        /// Passes the cached statement and the connection to DataCollection with no filter; this
        /// method does not change the connection's state.
        /// </summary>
        internal static DataCollection<Throttling_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Throttling_Acoustic_DataLegacy>(sql, cn);
        }

        internal static DataCollection<Throttling_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended straight after the closing bracket of the table name,
            // so ToQuery must supply its own leading space or keyword; a null condition throws
            // NullReferenceException.
            return new DataCollection<Throttling_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Builds an AndCondition holding one EqualCondition on Id and returns the first row; e.g.
        /// GetByKey(42, cn) filters Column.Id against 42. First throws when no row has that Id,
        /// duplicates are not checked, and without an ORDER BY which duplicate comes back is not
        /// fixed.
        /// </summary>
        internal static Throttling_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>{ new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
        }
        #endregion
   }
}
