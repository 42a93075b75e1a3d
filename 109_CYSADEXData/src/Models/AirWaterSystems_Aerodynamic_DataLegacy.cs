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
	/// Class for table 'AirWaterSystems_Aerodynamic_Data'.
	/// </summary>
	public class AirWaterSystems_Aerodynamic_DataLegacy : DataCollectionItem {
		/// <summary>
		/// Used for every column in table 'AirWaterSystems_Aerodynamic_Data'.
		/// </summary>
		public enum Column {
			/// <summary>
			/// Member order defines both the select column order and the ordinal each getter reads,
			/// so the enum and the getters must change together.
			/// </summary>
			Id,
			Type,
			Variant,
			Option2,
			Nozzle,
			K_IR1,
			K_IR2,
			Cv,
			Cxkrit,
			K1,
			E1,
			K2,
			Ct,
			K3_ADC45,
			K3_ADC30,
			K3_ADC15,
			K4min_Vel,
			K5min_Vel,
			K6StandardXcri,
			E2,
			E3,
			E4,
			E5,
			K7_contraction,
			E6,
			E7,
			AMin,
			K1x,
			/// <summary>
			/// Every name here becomes a queried column, so a member with no matching column in the
			/// table makes every query on this type fail.
			/// </summary>
			K2x		}
		/// <summary>
		/// Produces "select Id, Type, Variant, ... , K2x from [AirWaterSystems_Aerodynamic_Data]",
		/// giving 29 columns at ordinals 0 to 28.
		/// </summary>
		private static string sql = string.Format("select {0} from [AirWaterSystems_Aerodynamic_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));
		/// <summary>
		/// Intended for internal use!
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AirWaterSystems_Aerodynamic_DataLegacy(){}
		/// <summary>
		/// Intended for internal use!
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AirWaterSystems_Aerodynamic_DataLegacy(IDataReader rdr) : base(rdr){}
		/// <summary>
		/// Gets the Id value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Id")]
		public virtual int Id {
			get {
				return GetNonNullableValue<int>((int)Column.Id);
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
		/// Gets the Variant value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Variant")]
		public virtual string Variant {
			get {
				// Variant, Option2 and Nozzle are read with GetNullOrStringValue, while Type uses
				// GetStringValue; these three may therefore yield null.
				return GetNullOrStringValue((int)Column.Variant);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Option2 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Option2")]
		public virtual string Option2 {
			get {
				return GetNullOrStringValue((int)Column.Option2);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Nozzle value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Nozzle")]
		public virtual string Nozzle {
			get {
				return GetNullOrStringValue((int)Column.Nozzle);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K_IR1 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K_IR1")]
		public virtual double K_IR1 {
			get {
				return GetNonNullableValue<double>((int)Column.K_IR1);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K_IR2 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K_IR2")]
		public virtual double K_IR2 {
			get {
				return GetNonNullableValue<double>((int)Column.K_IR2);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Cv value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Cv")]
		public virtual double Cv {
			get {
				return GetNonNullableValue<double>((int)Column.Cv);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Cxkrit value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Cxkrit")]
		public virtual double? Cxkrit {
			get {
				// Cxkrit, K1, E1, K2, K4min_Vel, K5min_Vel, K6StandardXcri, E6, E7, AMin, K1x and
				// K2x are nullable doubles, so callers must check HasValue before use.
				return GetNullableValue<double>((int)Column.Cxkrit);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1")]
		public virtual double? K1 {
			get {
				return GetNullableValue<double>((int)Column.K1);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the E1 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("E1")]
		public virtual double? E1 {
			get {
				return GetNullableValue<double>((int)Column.E1);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2")]
		public virtual double? K2 {
			get {
				return GetNullableValue<double>((int)Column.K2);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the Ct value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("Ct")]
		public virtual double Ct {
			get {
				// Ct, the K3_ADC values, E2 to E5 and K7_contraction are read as non-nullable
				// doubles, unlike their nullable neighbours.
				return GetNonNullableValue<double>((int)Column.Ct);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K3_ADC45 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K3_ADC45")]
		public virtual double K3_ADC45 {
			get {
				return GetNonNullableValue<double>((int)Column.K3_ADC45);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K3_ADC30 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K3_ADC30")]
		public virtual double K3_ADC30 {
			get {
				return GetNonNullableValue<double>((int)Column.K3_ADC30);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K3_ADC15 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K3_ADC15")]
		public virtual double K3_ADC15 {
			get {
				return GetNonNullableValue<double>((int)Column.K3_ADC15);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K4min_Vel value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K4min_Vel")]
		public virtual double? K4min_Vel {
			get {
				return GetNullableValue<double>((int)Column.K4min_Vel);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K5min_Vel value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K5min_Vel")]
		public virtual double? K5min_Vel {
			get {
				return GetNullableValue<double>((int)Column.K5min_Vel);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K6StandardXcri value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K6StandardXcri")]
		public virtual double? K6StandardXcri {
			get {
				return GetNullableValue<double>((int)Column.K6StandardXcri);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the E2 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("E2")]
		public virtual double E2 {
			get {
				return GetNonNullableValue<double>((int)Column.E2);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the E3 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("E3")]
		public virtual double E3 {
			get {
				return GetNonNullableValue<double>((int)Column.E3);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the E4 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("E4")]
		public virtual double E4 {
			get {
				return GetNonNullableValue<double>((int)Column.E4);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the E5 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("E5")]
		public virtual double E5 {
			get {
				return GetNonNullableValue<double>((int)Column.E5);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K7_contraction value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K7_contraction")]
		public virtual double K7_contraction {
			get {
				return GetNonNullableValue<double>((int)Column.K7_contraction);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the E6 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("E6")]
		public virtual double? E6 {
			get {
				return GetNullableValue<double>((int)Column.E6);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the E7 value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("E7")]
		public virtual double? E7 {
			get {
				return GetNullableValue<double>((int)Column.E7);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the AMin value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("AMin")]
		public virtual double? AMin {
			get {
				return GetNullableValue<double>((int)Column.AMin);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K1x value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K1x")]
		public virtual double? K1x {
			get {
				return GetNullableValue<double>((int)Column.K1x);
			}
			set {

			}
		}
		/// <summary>
		/// Gets the K2x value as stored in the database, identified by the
		/// C# datatype bound to this column.
		/// </summary>
		[DisplayName("K2x")]
		public virtual double? K2x {
			get {
				return GetNullableValue<double>((int)Column.K2x);
			}
			set {

			}
		}
		/// <summary>
		/// Returns every row of the aerodynamic table with no filter applied.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Aerodynamic_DataLegacy> GetList(DbConnection cn) {
			return new DataCollection<AirWaterSystems_Aerodynamic_DataLegacy>(sql,cn);
		}
		/// <summary>
		/// The condition text is concatenated directly onto the base select, so ToQuery must begin
		/// with its own separator and clause keyword.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Aerodynamic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn) {
			return new DataCollection<AirWaterSystems_Aerodynamic_DataLegacy>(sql + whereCondition.ToQuery(),cn);
		}
		/// <summary>
		/// First throws InvalidOperationException when the id is not found. Callers expecting a
		/// possibly absent row must catch it or query through GetList instead.
		/// </summary>
		internal static AirWaterSystems_Aerodynamic_DataLegacy GetByKey(int id, DbConnection cn) {
			return GetList(new AndCondition(new List<IWhereCondition>() {new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
		}
	}
}
