/*
 * Maps rows of the [dbo].[QLD_AeroDynamicsData] table to objects of this type. A SELECT naming
 * every Column enum member is built once. The static GetList overloads pass that SELECT, with or
 * without an appended condition, to a DataCollection of this type. Each property reads its value
 * from the base class by the number of its Column member, and that number is the column's position
 * in the select list because both come from the same enum. GetByKey narrows the query with four
 * equality conditions joined by AndCondition. Columns are therefore added, removed or reordered in
 * the enum alone.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataModification;
using System.ComponentModel.DataAnnotations;


namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Row type for the aerodynamics table; every getter reads from the values held by
    /// DataCollectionItem and keeps no fields of its own.
    /// </summary>
    public class QLD_AeroDynamicsDataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Parameterless constructor, hidden from IntelliSense by EditorBrowsable(Never); it does
        /// not call the IDataReader base constructor, so no row values are supplied here.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_AeroDynamicsDataLegacy()
        {
        }

        /// <summary>
        /// Builds the item from the current row of rdr through the base constructor; the getters
        /// look values up by Column number, so the reader's columns must come in the order of the
        /// SELECT built from Column.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_AeroDynamicsDataLegacy(IDataReader rdr)
            : base(rdr)
        {
        }
        /// <summary>
        /// Reads position 0 (Column.Id) as a non-nullable int; it is one of the four key columns
        /// GetByKey filters on.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            get { return GetNonNullableValue<int>((int)Column.Id); }
            set { }
        }
        /// <summary>
        /// Position 1, read as bool and part of the GetByKey key, so a row whose Valid is false is
        /// found only when false is passed in.
        /// </summary>
        [DisplayName("Valid")]
        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>((int)Column.Valid); }
            set { }
        }
        /// <summary>
        /// Position 2, read through GetStringValue; the third key column of GetByKey.
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get { return GetStringValue((int)Column.Serie); }
            set { }
        }
        [DisplayName("Inlet_type")]
        public virtual string Inlet_type
        {
            get { return GetStringValue((int)Column.Inlet_type); }
            set { }
        }
        /// <summary>
        /// Position 4 and the last key column of GetByKey; Inlet_type at position 3 sits between
        /// key columns but is not part of the key.
        /// </summary>
        [DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get { return GetStringValue((int)Column.MarketArea); }
            set { }
        }
        /// <summary>
        /// From here to TR_DEF the columns are read as non-nullable doubles, except WidthDistSpigot
        /// and DepthDistSpigot, which use the nullable reader.
        /// </summary>
        [DisplayName("BTeilung")]
        public virtual double BTeilung
        {
            get { return GetNonNullableValue<double>((int)Column.BTeilung); }
            set { }
        }
        [DisplayName("HTeilung")]
        public virtual double HTeilung
        {
            get { return GetNonNullableValue<double>((int)Column.HTeilung); }
            set { }
        }
        [DisplayName("BRand_LB")]
        public virtual double BRand_LB
        {
            get { return GetNonNullableValue<double>((int)Column.BRand_LB); }
            set { }
        }
        [DisplayName("HRand_LB")]
        public virtual double HRand_LB
        {
            get { return GetNonNullableValue<double>((int)Column.HRand_LB); }
            set { }
        }
        [DisplayName("BRand_DB")]
        public virtual double BRand_DB
        {
            get { return GetNonNullableValue<double>((int)Column.BRand_DB); }
            set { }
        }
        [DisplayName("HRand_DB")]
        public virtual double HRand_DB
        {
            get { return GetNonNullableValue<double>((int)Column.HRand_DB); }
            set { }
        }
        [DisplayName("LB_Dist")]
        public virtual double LB_Dist
        {
            get { return GetNonNullableValue<double>((int)Column.LB_Dist); }
            set { }
        }
        [DisplayName("LB_FreeCrossSec")]
        public virtual double LB_FreeCrossSec
        {
            get { return GetNonNullableValue<double>((int)Column.LB_FreeCrossSec); }
            set { }
        }
        [DisplayName("ExpLWSpigot")]
        public virtual double ExpLWSpigot
        {
            get { return GetNonNullableValue<double>((int)Column.ExpLWSpigot); }
            set { }
        }
        /// <summary>
        /// Read with GetNullableValue, so the property type is double? unlike its neighbours, and
        /// callers must handle null, for example with WidthDistSpigot ?? 0.
        /// </summary>
        [DisplayName("WidthDistSpigot")]
        public virtual double? WidthDistSpigot
        {
            get { return GetNullableValue<double>((int)Column.WidthDistSpigot); }
            set { }
        }
        [DisplayName("DepthDistSpigot")]
        public virtual double? DepthDistSpigot
        {
            get { return GetNullableValue<double>((int)Column.DepthDistSpigot); }
            set { }
        }
        /// <summary>
        /// Values come in _MIN, _MAX and _DEF triples, and each is read on its own by its Column
        /// number; this class does not relate the three, for example by checking V_MIN ≤ V_DEF ≤
        /// V_MAX.
        /// </summary>
        [DisplayName("V_MIN")]
        public virtual double V_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.V_MIN); }
            set { }
        }
        [DisplayName("V_MAX")]
        public virtual double V_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.V_MAX); }
            set { }
        }
        [DisplayName("V_DEF")]
        public virtual double V_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.V_DEF); }
            set { }
        }
        [DisplayName("VRoom_MIN")]
        public virtual double VRoom_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.VRoom_MIN); }
            set { }
        }
        [DisplayName("VRoom_MAX")]
        public virtual double VRoom_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.VRoom_MAX); }
            set { }
        }
        [DisplayName("VRoom_DEF")]
        public virtual double VRoom_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.VRoom_DEF); }
            set { }
        }
        [DisplayName("TZL_MIN")]
        public virtual double TZL_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.TZL_MIN); }
            set { }
        }
        [DisplayName("TZL_MAX")]
        public virtual double TZL_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.TZL_MAX); }
            set { }
        }
        [DisplayName("TZL_DEF")]
        public virtual double TZL_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.TZL_DEF); }
            set { }
        }
        [DisplayName("TAL_MIN")]
        public virtual double TAL_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.TAL_MIN); }
            set { }
        }
        [DisplayName("TAL_MAX")]
        public virtual double TAL_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.TAL_MAX); }
            set { }
        }
        [DisplayName("TAL_DEF")]
        public virtual double TAL_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.TAL_DEF); }
            set { }
        }
        [DisplayName("q_MIN")]
        public virtual double q_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.q_MIN); }
            set { }
        }
        [DisplayName("q_MAX")]
        public virtual double q_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.q_MAX); }
            set { }
        }
        [DisplayName("q_DEF")]
        public virtual double q_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.q_DEF); }
            set { }
        }
        [DisplayName("trtb_MIN")]
        public virtual double trtb_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.trtb_MIN); }
            set { }
        }
        [DisplayName("trtb_MAX")]
        public virtual double trtb_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.trtb_MAX); }
            set { }
        }
        [DisplayName("trtb_DEF")]
        public virtual double trtb_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.trtb_DEF); }
            set { }
        }
        [DisplayName("RoomSide1_MIN")]
        public virtual double RoomSide1_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.RoomSide1_MIN); }
            set { }
        }
        [DisplayName("RoomSide1_MAX")]
        public virtual double RoomSide1_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.RoomSide1_MAX); }
            set { }
        }
        [DisplayName("RoomSide1_DEF")]
        public virtual double RoomSide1_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.RoomSide1_DEF); }
            set { }
        }
        [DisplayName("RoomSide2_MIN")]
        public virtual double RoomSide2_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.RoomSide2_MIN); }
            set { }
        }
        [DisplayName("RoomSide2_MAX")]
        public virtual double RoomSide2_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.RoomSide2_MAX); }
            set { }
        }
        [DisplayName("RoomSide2_DEF")]
        public virtual double RoomSide2_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.RoomSide2_DEF); }
            set { }
        }
        [DisplayName("RoomHeight_MIN")]
        public virtual double RoomHeight_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.RoomHeight_MIN); }
            set { }
        }
        [DisplayName("RoomHeight_MAX")]
        public virtual double RoomHeight_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.RoomHeight_MAX); }
            set { }
        }
        [DisplayName("RoomHeight_DEF")]
        public virtual double RoomHeight_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.RoomHeight_DEF); }
            set { }
        }
        [DisplayName("TR_MIN")]
        public virtual double TR_MIN
        {
            get { return GetNonNullableValue<double>((int)Column.TR_MIN); }
            set { }
        }
        [DisplayName("TR_MAX")]
        public virtual double TR_MAX
        {
            get { return GetNonNullableValue<double>((int)Column.TR_MAX); }
            set { }
        }
        [DisplayName("TR_DEF")]
        public virtual double TR_DEF
        {
            get { return GetNonNullableValue<double>((int)Column.TR_DEF); }
            set { }
        }
        
        
        /// <summary>
        /// Built once, when the type is initialised: Enum.GetNames returns the Column names in
        /// value order, and they are joined with ", " to give "select Id, Valid, Serie, Inlet_type,
        /// ..., TR_DEF from [dbo].[QLD_AeroDynamicsData]"; the names go in without brackets, so
        /// each must work as a column identifier exactly as written.
        /// </summary>
        private static string sql = string.Format(@"select {0} from [dbo].[QLD_AeroDynamicsData]",
            String.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Returns a collection over every row of the table, with no filter and no ORDER BY, so the
        /// row order is whatever the database returns.
        /// </summary>
        internal static DataCollection<QLD_AeroDynamicsDataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<QLD_AeroDynamicsDataLegacy>(sql, cn);
        }

        /// <summary>
        /// Appends whereCondition.ToQuery() straight after the table name with no separator added
        /// here, so the returned text must itself continue the statement; a null whereCondition
        /// throws NullReferenceException before any query is built.
        /// </summary>
        internal static DataCollection<QLD_AeroDynamicsDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<QLD_AeroDynamicsDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Requires Id, Valid, Serie and MarketArea to match together through AndCondition, then
        /// takes First(): it throws InvalidOperationException when no row matches all four, and if
        /// several match it returns the one the database yields first; for example, GetByKey(5,
        /// true, "S1", "M1", cn) skips a row with Id 5 whose MarketArea is "M2".
        /// </summary>
        internal static QLD_AeroDynamicsDataLegacy GetByKey(int id, bool valid, string serie, string marketArea, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
            {
            	new EqualCondition(Column.Id, id),
				new EqualCondition(Column.Valid, valid),
				new EqualCondition(Column.Serie, serie),
				new EqualCondition(Column.MarketArea, marketArea)
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// Each member name is placed as written in the select list, and its value is the getter's
        /// index, so members must keep their default consecutive values from 0; moving a member
        /// changes the SELECT and the index together, while a member with no matching table column
        /// makes the query fail.
        /// </summary>
        public enum Column
        {
        	/// <summary>
        	/// Id has value 0, so it is the first column selected and the first value read.
        	/// </summary>
        	Id,
			Valid,
			Serie,
			Inlet_type,
			MarketArea,
			BTeilung,
			HTeilung,
			BRand_LB,
			HRand_LB,
			BRand_DB,
			HRand_DB,
			LB_Dist,
			LB_FreeCrossSec,
			ExpLWSpigot,
			/// <summary>
			/// WidthDistSpigot (14) and DepthDistSpigot (15) are the only columns read as nullable
			/// doubles.
			/// </summary>
			WidthDistSpigot,
			DepthDistSpigot,
			V_MIN,
			V_MAX,
			V_DEF,
			VRoom_MIN,
			VRoom_MAX,
			VRoom_DEF,
			TZL_MIN,
			TZL_MAX,
			TZL_DEF,
			TAL_MIN,
			TAL_MAX,
			TAL_DEF,
			q_MIN,
			q_MAX,
			q_DEF,
			trtb_MIN,
			trtb_MAX,
			trtb_DEF,
			RoomSide1_MIN,
			RoomSide1_MAX,
			RoomSide1_DEF,
			RoomSide2_MIN,
			RoomSide2_MAX,
			RoomSide2_DEF,
			RoomHeight_MIN,
			RoomHeight_MAX,
			RoomHeight_DEF,
			/// <summary>
			/// TR_DEF has value 45 and is the last member, so the SELECT lists 46 columns.
			/// </summary>
			TR_MIN,
			TR_MAX,
			TR_DEF,
        }
        
    }
}
