/*
 * Maps rows of the FanCoilUnits_Fan_Data table to read-only objects whose properties pull each
 * value by column position from the row loaded through the base DataCollectionItem. The Column
 * enum supplies both the SELECT list and every property's read index, so the query text and the
 * getters stay aligned as long as the enum names match the table's columns. GetList runs the
 * query, either alone or with an appended condition, and GetByKey narrows it to one Id and takes
 * the first row.
 */
using System.Linq;

namespace CYSADEX.Data.Models
{
	public class FanCoilUnits_Fan_DataLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		#region enums
		/// <summary>
		/// Ordinals double as reader indexes: Enum.GetNames returns names sorted by value, so Id is
		/// the first selected column and is read at index 0, and K5_cu is last at 26. Values must
		/// stay contiguous from 0, because the SELECT holds one column per name and a gap would
		/// push a getter past the end. A new column needs both an entry here and a same-named table
		/// column, since the name goes into the query as written.
		/// </summary>
		public enum Column : int
		{
			Id = 0,
			Type = 1,
			NominalSize = 2,
			Options = 3,
			Vmin = 4,
			Vmax = 5,
			Umin = 6,
			Umax = 7,
			A1_y00 = 8,
			A1_a11 = 9,
			A1_t11 = 10,
			T1_y00 = 11,
			T1_a11 = 12,
			T1_t11 = 13,
			Y0_y00 = 14,
			Y0_a11 = 15,
			Y0_t11 = 16,
			K1_po = 17,
			K2_po = 18,
			K3_po = 19,
			K4_po = 20,
			K5_po = 21,
			K1_cu = 22,
			K2_cu = 23,
			K3_cu = 24,
			K4_cu = 25,
			K5_cu = 26,
		}
		#endregion

		#region constructors
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public FanCoilUnits_Fan_DataLegacy() { }

		/// <summary>
		/// Hands the reader to the base item, which is what every getter below reads from.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public FanCoilUnits_Fan_DataLegacy(System.Data.IDataReader rdr) : base(rdr) { }
		#endregion

		#region field values
		/// <summary>
		/// DisplayName repeats the property name for ComponentModel consumers such as property
		/// grids; the empty setter discards any assigned value, so the object only ever reflects
		/// the loaded row.
		/// </summary>
		[System.ComponentModel.DisplayName("Id")]
		public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { } }

		[System.ComponentModel.DisplayName("Type")]
		public virtual string Type { get { return GetStringValue((int)Column.Type); } set { } }

		[System.ComponentModel.DisplayName("NominalSize")]
		public virtual string NominalSize { get { return GetStringValue((int)Column.NominalSize); } set { } }

		[System.ComponentModel.DisplayName("Options")]
		public virtual string Options { get { return GetNullOrStringValue((int)Column.Options); } set { } }

		/// <summary>
		/// Vmin and Vmax are typed int?, while Umin through K5_cu are double?, so callers compare
		/// against nullable values of two numeric types.
		/// </summary>
		[System.ComponentModel.DisplayName("Vmin")]
		public virtual int? Vmin { get { return GetNullableValue<int>((int)Column.Vmin); } set { } }

		[System.ComponentModel.DisplayName("Vmax")]
		public virtual int? Vmax { get { return GetNullableValue<int>((int)Column.Vmax); } set { } }

		[System.ComponentModel.DisplayName("Umin")]
		public virtual double? Umin { get { return GetNullableValue<double>((int)Column.Umin); } set { } }

		[System.ComponentModel.DisplayName("Umax")]
		public virtual double? Umax { get { return GetNullableValue<double>((int)Column.Umax); } set { } }

		/// <summary>
		/// The A1, T1 and Y0 groups each hold three values under the same suffixes y00, a11 and
		/// t11, at indexes 8–10, 11–13 and 14–16.
		/// </summary>
		[System.ComponentModel.DisplayName("A1_y00")]
		public virtual double? A1_y00 { get { return GetNullableValue<double>((int)Column.A1_y00); } set { } }

		[System.ComponentModel.DisplayName("A1_a11")]
		public virtual double? A1_a11 { get { return GetNullableValue<double>((int)Column.A1_a11); } set { } }

		[System.ComponentModel.DisplayName("A1_t11")]
		public virtual double? A1_t11 { get { return GetNullableValue<double>((int)Column.A1_t11); } set { } }

		[System.ComponentModel.DisplayName("T1_y00")]
		public virtual double? T1_y00 { get { return GetNullableValue<double>((int)Column.T1_y00); } set { } }

		[System.ComponentModel.DisplayName("T1_a11")]
		public virtual double? T1_a11 { get { return GetNullableValue<double>((int)Column.T1_a11); } set { } }

		[System.ComponentModel.DisplayName("T1_t11")]
		public virtual double? T1_t11 { get { return GetNullableValue<double>((int)Column.T1_t11); } set { } }

		[System.ComponentModel.DisplayName("Y0_y00")]
		public virtual double? Y0_y00 { get { return GetNullableValue<double>((int)Column.Y0_y00); } set { } }

		[System.ComponentModel.DisplayName("Y0_a11")]
		public virtual double? Y0_a11 { get { return GetNullableValue<double>((int)Column.Y0_a11); } set { } }

		[System.ComponentModel.DisplayName("Y0_t11")]
		public virtual double? Y0_t11 { get { return GetNullableValue<double>((int)Column.Y0_t11); } set { } }

		/// <summary>
		/// K1 to K5 come in two sets, _po at 17–21 and _cu at 22–26; a property and its enum entry
		/// must be renamed together, since each getter casts its own entry to int.
		/// </summary>
		[System.ComponentModel.DisplayName("K1_po")]
		public virtual double? K1_po { get { return GetNullableValue<double>((int)Column.K1_po); } set { } }

		[System.ComponentModel.DisplayName("K2_po")]
		public virtual double? K2_po { get { return GetNullableValue<double>((int)Column.K2_po); } set { } }

		[System.ComponentModel.DisplayName("K3_po")]
		public virtual double? K3_po { get { return GetNullableValue<double>((int)Column.K3_po); } set { } }

		[System.ComponentModel.DisplayName("K4_po")]
		public virtual double? K4_po { get { return GetNullableValue<double>((int)Column.K4_po); } set { } }

		[System.ComponentModel.DisplayName("K5_po")]
		public virtual double? K5_po { get { return GetNullableValue<double>((int)Column.K5_po); } set { } }

		[System.ComponentModel.DisplayName("K1_cu")]
		public virtual double? K1_cu { get { return GetNullableValue<double>((int)Column.K1_cu); } set { } }

		[System.ComponentModel.DisplayName("K2_cu")]
		public virtual double? K2_cu { get { return GetNullableValue<double>((int)Column.K2_cu); } set { } }

		[System.ComponentModel.DisplayName("K3_cu")]
		public virtual double? K3_cu { get { return GetNullableValue<double>((int)Column.K3_cu); } set { } }

		[System.ComponentModel.DisplayName("K4_cu")]
		public virtual double? K4_cu { get { return GetNullableValue<double>((int)Column.K4_cu); } set { } }

		[System.ComponentModel.DisplayName("K5_cu")]
		public virtual double? K5_cu { get { return GetNullableValue<double>((int)Column.K5_cu); } set { } }

		#endregion

		#region get data
		/// <summary>
		/// Built once when the type is first used; for this enum it yields "select Id, Type,
		/// NominalSize, …, K5_cu from [FanCoilUnits_Fan_Data]", with no schema prefix on the table.
		/// </summary>
		static string sql = string.Format($"select {string.Join(", ", Column.GetNames(typeof(Column)))} from [FanCoilUnits_Fan_Data]");
		/// <summary>
		/// Passes the bare SQL and the connection to the DataCollection constructor, so no filter
		/// is applied and the whole table is requested.
		/// </summary>
		internal static CYSADEX.Data.DataCollections.DataCollection<FanCoilUnits_Fan_DataLegacy> GetList(System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<FanCoilUnits_Fan_DataLegacy>(sql, cn); }
		/// <summary>
		/// The ToQuery text is concatenated straight after the closing bracket of the table name
		/// with nothing added between, so that text alone decides what follows, such as a WHERE
		/// clause.
		/// </summary>
		internal static CYSADEX.Data.DataCollections.DataCollection<FanCoilUnits_Fan_DataLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<FanCoilUnits_Fan_DataLegacy>(sql + whereCondition.ToQuery(), cn); }
		#endregion

		#region get by key
		/// <summary>
		/// Wraps a single EqualCondition on Id in an AndCondition and takes the result through LINQ
		/// First, which throws InvalidOperationException when no row has that Id; if several rows
		/// share it, the one read first is returned.
		/// </summary>
		internal static FanCoilUnits_Fan_DataLegacy GetByKey(int id, System.Data.Common.DbConnection cn)
		{
			return GetList(
				new CYSADEX.Data.DataConditions.Implementations.AndCondition(
					new System.Collections.Generic.List<CYSADEX.Data.DataConditions.Interfaces.IWhereCondition>()
					{
						new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Id, id),
					}.ToArray()
				)
				, cn
			).First();
		}
			#endregion
	}
}
