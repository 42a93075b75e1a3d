/*
 * Maps rows of the [dbo].[DR_AeroDynamicsData] table onto read-only typed properties. A static
 * SELECT built from the Column enum names fixes the order of the result columns. Each property
 * getter reads its value by casting the matching Column member to an ordinal, so the enum is the
 * one link between the query text and the properties. The two GetList overloads hand that SELECT
 * to a DataCollection over the given connection, either as is or with a condition's query text
 * appended. Apart from Id and Serie, the columns come in _MIN, _MAX and _DEF triples.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Derives from DataCollectionItem, which supplies the GetNonNullableValue, GetNullableValue
    /// and GetStringValue helpers that every property below calls with a Column ordinal.
    /// </summary>
    public class DR_AeroDynamicsDataLegacy : DataCollectionItem
    {

        /// <summary>
        /// Built once per type by the static initializer. Enum.GetNames returns names ordered by
        /// underlying value, so the text is 'select Id, Serie, V_MIN, ... DistanceX_DEF from
        /// [dbo].[DR_AeroDynamicsData]', with Id at ordinal 0 and DistanceX_DEF at ordinal 40. The
        /// member names double as SQL column names, so renaming a member changes the query.
        /// </summary>
        private static string sql = String.Format("select {0} from [dbo].[DR_AeroDynamicsData]",
        string.Join(", ", Enum.GetNames(typeof (Column))));

        /// <summary>
        /// Each value must equal the member's position in the SELECT list. This holds because the
        /// values run 0 to 40 with no gaps and GetNames sorts by value. A new column should be
        /// appended with value 41; inserting one in the middle would shift the ordinal read by
        /// every later getter. Members stay in the list even when their property is marked
        /// obsolete, so those columns are still selected.
        /// </summary>
        public enum Column : int
        {
            Id = 0,
            Serie = 1,
            V_MIN = 2,
            V_MAX = 3,
            V_DEF = 4,
            VRoom_MIN = 5,
            VRoom_MAX = 6,
            VRoom_DEF = 7,
            TZL_MIN = 8,
            TZL_MAX = 9,
            TZL_DEF = 10,
            TAL_MIN = 11,
            TAL_MAX = 12,
            TAL_DEF = 13,
            RoomSide1_MIN = 14,
            RoomSide1_MAX = 15,
            RoomSide1_DEF = 16,
            RoomSide2_MIN = 17,
            RoomSide2_MAX = 18,
            RoomSide2_DEF = 19,
            RoomHeight_MIN = 20,
            RoomHeight_MAX = 21,
            RoomHeight_DEF = 22,
            AssemblyHeight_MIN = 23,
            AssemblyHeight_MAX = 24,
            AssemblyHeight_DEF = 25,
            ResidenceHeight_MIN = 26,
            ResidenceHeight_MAX = 27,
            ResidenceHeight_DEF = 28,
            NumberOfOutlets_MIN = 29,
            NumberOfOutlets_MAX = 30,
            NumberOfOutlets_DEF = 31,
            TubeLength_MIN = 32,
            TubeLength_MAX = 33,
            TubeLength_DEF = 34,
            TubeDistance_MIN = 35,
            TubeDistance_MAX = 36,
            TubeDistance_DEF = 37,
            DistanceX_MIN = 38,
            DistanceX_MAX = 39,
            DistanceX_DEF = 40

        }

        /// <summary>
        /// Parameterless constructor, hidden from editor completion; it only calls the base
        /// constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_AeroDynamicsDataLegacy()
            : base()
        {
        }

        /// <summary>
        /// Passes the reader to the base class, whose helpers the getters query by Column ordinal.
        /// Those ordinals only line up when the reader's columns come from this type's sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_AeroDynamicsDataLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

		/// <summary>
		/// The setter body is empty, so assigning Id has no effect. Like every property here, the
		/// getter goes back to the base helper on each call.
		/// </summary>
		[DisplayName("Id")]
		public virtual System.Int32 Id
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.Id); }
            set { }
        } 

		/// <summary>
		/// Read through GetStringValue rather than the generic value helpers used for the numeric
		/// columns.
		/// </summary>
		[DisplayName("Serie")]
		public virtual System.String Serie
		{
            get { return GetStringValue((int) Column.Serie); }
            set { }
        } 

		/// <summary>
		/// Marked obsolete with the error flag set, so any code that references this property fails
		/// to compile, although the column is still selected. The Double? type lets the getter
		/// report an absent value, unlike the non-nullable triples further down.
		/// </summary>
		[System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)][DisplayName("V_MIN")]
		public virtual System.Double? V_MIN
		{
            get { return GetNullableValue<System.Double>((int) Column.V_MIN); }
            set { }
        } 

		[System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)][DisplayName("V_MAX")]
		public virtual System.Double? V_MAX
		{
            get { return GetNullableValue<System.Double>((int) Column.V_MAX); }
            set { }
        } 

		[System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)][DisplayName("V_DEF")]
		public virtual System.Double? V_DEF
		{
            get { return GetNullableValue<System.Double>((int) Column.V_DEF); }
            set { }
        } 

		/// <summary>
		/// The VRoom triple is obsolete in the same way as the V triple above it; DR_VRoomMaxLegacy
		/// reads a VRoom_MAX column from a different table.
		/// </summary>
		[System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)][DisplayName("VRoom_MIN")]
		public virtual System.Double? VRoom_MIN
		{
            get { return GetNullableValue<System.Double>((int) Column.VRoom_MIN); }
            set { }
        } 

		[System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)][DisplayName("VRoom_MAX")]
		public virtual System.Double? VRoom_MAX
		{
            get { return GetNullableValue<System.Double>((int) Column.VRoom_MAX); }
            set { }
        } 

		[System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)][DisplayName("VRoom_DEF")]
		public virtual System.Double? VRoom_DEF
		{
            get { return GetNullableValue<System.Double>((int) Column.VRoom_DEF); }
            set { }
        } 

		/// <summary>
		/// From here to the end, every numeric property is a non-nullable Double read through
		/// GetNonNullableValue, so callers get a plain value with no null check.
		/// </summary>
		[DisplayName("TZL_MIN")]
		public virtual System.Double TZL_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TZL_MIN); }
            set { }
        } 

		[DisplayName("TZL_MAX")]
		public virtual System.Double TZL_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TZL_MAX); }
            set { }
        } 

		[DisplayName("TZL_DEF")]
		public virtual System.Double TZL_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TZL_DEF); }
            set { }
        } 

		[DisplayName("TAL_MIN")]
		public virtual System.Double TAL_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TAL_MIN); }
            set { }
        } 

		[DisplayName("TAL_MAX")]
		public virtual System.Double TAL_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TAL_MAX); }
            set { }
        } 

		[DisplayName("TAL_DEF")]
		public virtual System.Double TAL_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TAL_DEF); }
            set { }
        } 

		[DisplayName("RoomSide1_MIN")]
		public virtual System.Double RoomSide1_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomSide1_MIN); }
            set { }
        } 

		[DisplayName("RoomSide1_MAX")]
		public virtual System.Double RoomSide1_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomSide1_MAX); }
            set { }
        } 

		[DisplayName("RoomSide1_DEF")]
		public virtual System.Double RoomSide1_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomSide1_DEF); }
            set { }
        } 

		[DisplayName("RoomSide2_MIN")]
		public virtual System.Double RoomSide2_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomSide2_MIN); }
            set { }
        } 

		[DisplayName("RoomSide2_MAX")]
		public virtual System.Double RoomSide2_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomSide2_MAX); }
            set { }
        } 

		[DisplayName("RoomSide2_DEF")]
		public virtual System.Double RoomSide2_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomSide2_DEF); }
            set { }
        } 

		[DisplayName("RoomHeight_MIN")]
		public virtual System.Double RoomHeight_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomHeight_MIN); }
            set { }
        } 

		[DisplayName("RoomHeight_MAX")]
		public virtual System.Double RoomHeight_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomHeight_MAX); }
            set { }
        } 

		[DisplayName("RoomHeight_DEF")]
		public virtual System.Double RoomHeight_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.RoomHeight_DEF); }
            set { }
        } 

		[DisplayName("AssemblyHeight_MIN")]
		public virtual System.Double AssemblyHeight_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.AssemblyHeight_MIN); }
            set { }
        } 

		[DisplayName("AssemblyHeight_MAX")]
		public virtual System.Double AssemblyHeight_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.AssemblyHeight_MAX); }
            set { }
        } 

		[DisplayName("AssemblyHeight_DEF")]
		public virtual System.Double AssemblyHeight_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.AssemblyHeight_DEF); }
            set { }
        } 

		[DisplayName("ResidenceHeight_MIN")]
		public virtual System.Double ResidenceHeight_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.ResidenceHeight_MIN); }
            set { }
        } 

		[DisplayName("ResidenceHeight_MAX")]
		public virtual System.Double ResidenceHeight_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.ResidenceHeight_MAX); }
            set { }
        } 

		[DisplayName("ResidenceHeight_DEF")]
		public virtual System.Double ResidenceHeight_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.ResidenceHeight_DEF); }
            set { }
        } 

		/// <summary>
		/// Outlet counts are typed Double, like the other triples, not Int32, so a caller that
		/// needs a whole count has to convert the value itself.
		/// </summary>
		[DisplayName("NumberOfOutlets_MIN")]
		public virtual System.Double NumberOfOutlets_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.NumberOfOutlets_MIN); }
            set { }
        } 

		[DisplayName("NumberOfOutlets_MAX")]
		public virtual System.Double NumberOfOutlets_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.NumberOfOutlets_MAX); }
            set { }
        } 

		[DisplayName("NumberOfOutlets_DEF")]
		public virtual System.Double NumberOfOutlets_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.NumberOfOutlets_DEF); }
            set { }
        } 

		[DisplayName("TubeLength_MIN")]
		public virtual System.Double TubeLength_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TubeLength_MIN); }
            set { }
        } 

		[DisplayName("TubeLength_MAX")]
		public virtual System.Double TubeLength_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TubeLength_MAX); }
            set { }
        } 

		[DisplayName("TubeLength_DEF")]
		public virtual System.Double TubeLength_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TubeLength_DEF); }
            set { }
        } 

		[DisplayName("TubeDistance_MIN")]
		public virtual System.Double TubeDistance_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TubeDistance_MIN); }
            set { }
        } 

		[DisplayName("TubeDistance_MAX")]
		public virtual System.Double TubeDistance_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TubeDistance_MAX); }
            set { }
        } 

		[DisplayName("TubeDistance_DEF")]
		public virtual System.Double TubeDistance_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.TubeDistance_DEF); }
            set { }
        } 

		[DisplayName("DistanceX_MIN")]
		public virtual System.Double DistanceX_MIN
		{
            get { return GetNonNullableValue<System.Double>((int) Column.DistanceX_MIN); }
            set { }
        } 

		[DisplayName("DistanceX_MAX")]
		public virtual System.Double DistanceX_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.DistanceX_MAX); }
            set { }
        } 

		/// <summary>
		/// Last property in the class; its Column value 40 is the final ordinal in the SELECT list.
		/// </summary>
		[DisplayName("DistanceX_DEF")]
		public virtual System.Double DistanceX_DEF
		{
            get { return GetNonNullableValue<System.Double>((int) Column.DistanceX_DEF); }
            set { }
        } 

		   

        /// <summary>
        /// Returns a collection for every row in the table. There is no filter and no ORDER BY, so
        /// the row order is whatever the database returns.
        /// </summary>
        internal static DataCollection<DR_AeroDynamicsDataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<DR_AeroDynamicsDataLegacy>(sql, cn);
        }
		   
        /// <summary>
        /// Appends whereCondition.ToQuery() directly after the table name, with no space or keyword
        /// in between, so the condition's text must supply both. A null whereCondition throws
        /// NullReferenceException before any query is built.
        /// </summary>
        internal static DataCollection<DR_AeroDynamicsDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<DR_AeroDynamicsDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

		   
    }
}
