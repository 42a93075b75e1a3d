using System;
using System.Collections.Generic;
using System.Data;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using System.ComponentModel;
using System.Linq;
using System.Data.Common;
namespace CYSADEX.Data.Models {
	/// <summary>
	/// Class for table 'AirWaterSystems_Acoustic_Data'.
	/// </summary>
	public class AirWaterSystems_Acoustic_DataLegacy : DataCollectionItem {
		/// <summary>
		/// Used for every column in table 'AirWaterSystems_Acoustic_Data'.
		/// </summary>
		public enum Column {
			/// <summary>
			/// Each member's position is both its place in the select list and the reader ordinal
			/// its getter passes, so reordering, inserting or removing a member shifts which column
			/// every later property reads.
			/// </summary>
			Id,
			Ordercode,
			Type,
			NominalLength,
			SupplyReturn,
			Options1,
			SpigotQuantity,
			SpigotSizeMm,
			SpigotOrientation,
			NozzleType,
			NozzleSize_geoMm,
			NozzleQuantityNozzlePerSize,
			AGeoM2,
			Category,
			OffsetDeltaL,
			K1_Dp,
			K2_DP,
			K1_63,
			K2_63,
			K1_125,
			K2_125,
			K1_250,
			K2_250,
			K1_500,
			K2_500,
			K1_1k,
			K2_1k,
			K1_2k,
			K2_2k,
			K1_4k,
			K2_4k,
			K1_8k,
			K2_8k,
			K1_LWA,
			/// <summary>
			/// Member names are written into the SQL verbatim, so each must match a column name in
			/// the table exactly; renaming one here renames the queried column.
			/// </summary>
			K2_LWA		}
		/// <summary>
		/// Built once per type from the enum names in declaration order, e.g. "select Id,
		/// Ordercode, Type, ... , K2_LWA from [AirWaterSystems_Acoustic_Data]", with 35 columns at
		/// ordinals 0 to 34.
		/// </summary>
		private static string sql = string.Format("select {0} from [AirWaterSystems_Acoustic_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));
		/// <summary>
		/// Intended for internal use!
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AirWaterSystems_Acoustic_DataLegacy(){}
		/// <summary>
		/// Intended for internal use!
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AirWaterSystems_Acoustic_DataLegacy(IDataReader rdr) : base(rdr){}
		/// <summary>
		/// Gets the Id value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Id")]
		public virtual int Id {
			get {
				// The ordinal comes from the enum, not from a name lookup, so it is correct only
				// while the enum order matches the select list.
				return GetNonNullableValue<int>((int)Column.Id);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Ordercode value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Ordercode")]
		public virtual string Ordercode {
			get {
				return GetStringValue((int)Column.Ordercode);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Type value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Type")]
		public virtual string Type {
			get {
				return GetStringValue((int)Column.Type);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the NominalLength value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("NominalLength")]
		public virtual int NominalLength {
			get {
				return GetNonNullableValue<int>((int)Column.NominalLength);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the SupplyReturn value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("SupplyReturn")]
		public virtual string SupplyReturn {
			get {
				return GetStringValue((int)Column.SupplyReturn);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Options1 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Options1")]
		public virtual string Options1 {
			get {
				return GetStringValue((int)Column.Options1);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the SpigotQuantity value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("SpigotQuantity")]
		public virtual int SpigotQuantity {
			get {
				return GetNonNullableValue<int>((int)Column.SpigotQuantity);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the SpigotSizeMm value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("SpigotSizeMm")]
		public virtual int SpigotSizeMm {
			get {
				return GetNonNullableValue<int>((int)Column.SpigotSizeMm);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the SpigotOrientation value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("SpigotOrientation")]
		public virtual string SpigotOrientation {
			get {
				return GetStringValue((int)Column.SpigotOrientation);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the NozzleType value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("NozzleType")]
		public virtual string NozzleType {
			get {
				return GetStringValue((int)Column.NozzleType);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the NozzleSize_geoMm value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("NozzleSize_geoMm")]
		public virtual string NozzleSize_geoMm {
			get {
				// Unlike the other text columns, this one is read through GetNullOrStringValue, so
				// callers should allow for a null result here.
				return GetNullOrStringValue((int)Column.NozzleSize_geoMm);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the NozzleQuantityNozzlePerSize value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("NozzleQuantityNozzlePerSize")]
		public virtual int NozzleQuantityNozzlePerSize {
			get {
				return GetNonNullableValue<int>((int)Column.NozzleQuantityNozzlePerSize);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the AGeoM2 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("AGeoM2")]
		public virtual double AGeoM2 {
			get {
				return GetNonNullableValue<double>((int)Column.AGeoM2);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Category value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Category")]
		public virtual int Category {
			get {
				return GetNonNullableValue<int>((int)Column.Category);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the OffsetDeltaL value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("OffsetDeltaL")]
		public virtual int? OffsetDeltaL {
			get {
				// This is the only nullable integer column in this table and the property type is
				// int?, so callers must handle a missing value.
				return GetNullableValue<int>((int)Column.OffsetDeltaL);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_Dp value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_Dp")]
		public virtual double K1_Dp {
			get {
				return GetNonNullableValue<double>((int)Column.K1_Dp);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_DP value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_DP")]
		public virtual int K2_DP {
			get {
				// Read as int, while every other K coefficient in this table is read as double;
				// the generic type argument must match the property type.
				return GetNonNullableValue<int>((int)Column.K2_DP);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_63 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_63")]
		public virtual double K1_63 {
			get {
				// The K1_x and K2_x columns form one pair per octave band from 63 Hz to 8 kHz,
				// plus one pair for LWA; each pair's enum members sit next to each other.
				return GetNonNullableValue<double>((int)Column.K1_63);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_63 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_63")]
		public virtual double K2_63 {
			get {
				return GetNonNullableValue<double>((int)Column.K2_63);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_125 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_125")]
		public virtual double K1_125 {
			get {
				return GetNonNullableValue<double>((int)Column.K1_125);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_125 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_125")]
		public virtual double K2_125 {
			get {
				return GetNonNullableValue<double>((int)Column.K2_125);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_250 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_250")]
		public virtual double K1_250 {
			get {
				return GetNonNullableValue<double>((int)Column.K1_250);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_250 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_250")]
		public virtual double K2_250 {
			get {
				return GetNonNullableValue<double>((int)Column.K2_250);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_500 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_500")]
		public virtual double K1_500 {
			get {
				return GetNonNullableValue<double>((int)Column.K1_500);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_500 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_500")]
		public virtual double K2_500 {
			get {
				return GetNonNullableValue<double>((int)Column.K2_500);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_1k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_1k")]
		public virtual double K1_1k {
			get {
				return GetNonNullableValue<double>((int)Column.K1_1k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_1k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_1k")]
		public virtual double K2_1k {
			get {
				return GetNonNullableValue<double>((int)Column.K2_1k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_2k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_2k")]
		public virtual double K1_2k {
			get {
				return GetNonNullableValue<double>((int)Column.K1_2k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_2k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_2k")]
		public virtual double K2_2k {
			get {
				return GetNonNullableValue<double>((int)Column.K2_2k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_4k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_4k")]
		public virtual double K1_4k {
			get {
				return GetNonNullableValue<double>((int)Column.K1_4k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_4k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_4k")]
		public virtual double K2_4k {
			get {
				return GetNonNullableValue<double>((int)Column.K2_4k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_8k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_8k")]
		public virtual double K1_8k {
			get {
				return GetNonNullableValue<double>((int)Column.K1_8k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_8k value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_8k")]
		public virtual double K2_8k {
			get {
				return GetNonNullableValue<double>((int)Column.K2_8k);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1_LWA value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1_LWA")]
		public virtual double K1_LWA {
			get {
				return GetNonNullableValue<double>((int)Column.K1_LWA);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2_LWA value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2_LWA")]
		public virtual double K2_LWA {
			get {
				return GetNonNullableValue<double>((int)Column.K2_LWA);
			}
			set {

			}
		}
		/// <summary>
		/// Returns every row of the table with no filter applied.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Acoustic_DataLegacy> GetList(DbConnection cn) {
			return new DataCollection<AirWaterSystems_Acoustic_DataLegacy>(sql,cn);
		}
		/// <summary>
		/// The condition's query text is appended straight after the table name with no separator
		/// added, so ToQuery must supply its own leading space and keyword. Whatever ToQuery
		/// returns becomes part of the executed statement.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn) {
			return new DataCollection<AirWaterSystems_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(),cn);
		}
		/// <summary>
		/// Throws InvalidOperationException when no row has this id, because First is called on a
		/// possibly empty result. When several rows share the id, only the first one returned is
		/// used.
		/// </summary>
		internal static AirWaterSystems_Acoustic_DataLegacy GetByKey(int id, DbConnection cn) {
			// Filters on the Id column through an AND of a single equality, so the SQL is the base
			// select followed by that condition's text.
			return GetList(new AndCondition(new List<IWhereCondition>() {new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
		}
	}
}
