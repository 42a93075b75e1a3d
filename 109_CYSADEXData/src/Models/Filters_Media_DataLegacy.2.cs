/*
 * Maps rows of the Filters_Media_Data table to read-only items whose thirty properties read values
 * at the column positions defined in the Column enum. Enum names form the SELECT list, so each
 * getter's index equals its column's position in the query. GetList returns the whole table or the
 * table narrowed by an appended condition, and GetByKey filters on Id and takes the first row.
 */
using System.Linq;

namespace CYSADEX.Data.Models
{
	public class Filters_Media_DataLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		#region enums
		/// <summary>
		/// Values 0–29 serve as SELECT positions and read indexes, since Enum.GetNames returns
		/// names by value. They must stay contiguous from 0: with 30 names the query returns 30
		/// columns, so a gap would push the last getter to an index that does not exist.
		/// </summary>
		public enum Column : int
		{
			Id = 0,
			Type = 1,
			Construction = 2,
			Options = 3,
			B = 4,
			H = 5,
			T = 6,
			FP = 7,
			ePM = 8,
			Ei = 9,
			Coarse = 10,
			ePM1 = 11,
			ePM2 = 12,
			ePM10 = 13,
			K1DeltaP = 14,
			K2DeltaP = 15,
			K3_init = 16,
			E1_dp = 17,
			E2_dp = 18,
			Class = 19,
			Vnom = 20,
			dpinit = 21,
			Afm = 22,
			K1 = 23,
			K2 = 24,
			K3 = 25,
			aux1 = 26,
			aux2 = 27,
			aux3 = 28,
			m = 29,
		}

		#endregion

		#region constructors
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Filters_Media_DataLegacy() { }

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Filters_Media_DataLegacy(System.Data.IDataReader rdr) : base(rdr) { }
		#endregion

		#region field values
		/// <summary>
		/// Id is the only non-nullable numeric column and is the key GetByKey filters on.
		/// </summary>
		[System.ComponentModel.DisplayName("Id")]
		public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { } }

		[System.ComponentModel.DisplayName("Type")]
		public virtual string Type { get { return GetStringValue((int)Column.Type); } set { } }

		/// <summary>
		/// Construction and Options go through GetNullOrStringValue, while Type above uses
		/// GetStringValue.
		/// </summary>
		[System.ComponentModel.DisplayName("Construction")]
		public virtual string Construction { get { return GetNullOrStringValue((int)Column.Construction); } set { } }

		[System.ComponentModel.DisplayName("Options")]
		public virtual string Options { get { return GetNullOrStringValue((int)Column.Options); } set { } }

		/// <summary>
		/// Numeric columns mix two types: FP, Ei, Coarse, ePM1, ePM2, ePM10, Vnom and dpinit are
		/// int?, and every other number from here to m is double?, ePM included.
		/// </summary>
		[System.ComponentModel.DisplayName("B")]
		public virtual double? B { get { return GetNullableValue<double>((int)Column.B); } set { } }

		[System.ComponentModel.DisplayName("H")]
		public virtual double? H { get { return GetNullableValue<double>((int)Column.H); } set { } }

		[System.ComponentModel.DisplayName("T")]
		public virtual double? T { get { return GetNullableValue<double>((int)Column.T); } set { } }

		[System.ComponentModel.DisplayName("FP")]
		public virtual int? FP { get { return GetNullableValue<int>((int)Column.FP); } set { } }

		[System.ComponentModel.DisplayName("ePM")]
		public virtual double? ePM { get { return GetNullableValue<double>((int)Column.ePM); } set { } }

		[System.ComponentModel.DisplayName("Ei")]
		public virtual int? Ei { get { return GetNullableValue<int>((int)Column.Ei); } set { } }

		[System.ComponentModel.DisplayName("Coarse")]
		public virtual int? Coarse { get { return GetNullableValue<int>((int)Column.Coarse); } set { } }

		[System.ComponentModel.DisplayName("ePM1")]
		public virtual int? ePM1 { get { return GetNullableValue<int>((int)Column.ePM1); } set { } }

		[System.ComponentModel.DisplayName("ePM2")]
		public virtual int? ePM2 { get { return GetNullableValue<int>((int)Column.ePM2); } set { } }

		[System.ComponentModel.DisplayName("ePM10")]
		public virtual int? ePM10 { get { return GetNullableValue<int>((int)Column.ePM10); } set { } }

		/// <summary>
		/// K1DeltaP, K2DeltaP and K3_init are columns separate from K1, K2 and K3 at 23–25; nothing
		/// in this class links the two groups.
		/// </summary>
		[System.ComponentModel.DisplayName("K1DeltaP")]
		public virtual double? K1DeltaP { get { return GetNullableValue<double>((int)Column.K1DeltaP); } set { } }

		[System.ComponentModel.DisplayName("K2DeltaP")]
		public virtual double? K2DeltaP { get { return GetNullableValue<double>((int)Column.K2DeltaP); } set { } }

		[System.ComponentModel.DisplayName("K3_init")]
		public virtual double? K3_init { get { return GetNullableValue<double>((int)Column.K3_init); } set { } }

		[System.ComponentModel.DisplayName("E1_dp")]
		public virtual double? E1_dp { get { return GetNullableValue<double>((int)Column.E1_dp); } set { } }

		[System.ComponentModel.DisplayName("E2_dp")]
		public virtual double? E2_dp { get { return GetNullableValue<double>((int)Column.E2_dp); } set { } }

		/// <summary>
		/// Class is read as a string at index 19 through GetNullOrStringValue.
		/// </summary>
		[System.ComponentModel.DisplayName("Class")]
		public virtual string Class { get { return GetNullOrStringValue((int)Column.Class); } set { } }

		[System.ComponentModel.DisplayName("Vnom")]
		public virtual int? Vnom { get { return GetNullableValue<int>((int)Column.Vnom); } set { } }

		[System.ComponentModel.DisplayName("dpinit")]
		public virtual int? dpinit { get { return GetNullableValue<int>((int)Column.dpinit); } set { } }

		[System.ComponentModel.DisplayName("Afm")]
		public virtual double? Afm { get { return GetNullableValue<double>((int)Column.Afm); } set { } }

		[System.ComponentModel.DisplayName("K1")]
		public virtual double? K1 { get { return GetNullableValue<double>((int)Column.K1); } set { } }

		[System.ComponentModel.DisplayName("K2")]
		public virtual double? K2 { get { return GetNullableValue<double>((int)Column.K2); } set { } }

		[System.ComponentModel.DisplayName("K3")]
		public virtual double? K3 { get { return GetNullableValue<double>((int)Column.K3); } set { } }

		/// <summary>
		/// aux1 to aux3 and m are read like any other double? column; nothing in this class
		/// interprets them.
		/// </summary>
		[System.ComponentModel.DisplayName("aux1")]
		public virtual double? aux1 { get { return GetNullableValue<double>((int)Column.aux1); } set { } }

		[System.ComponentModel.DisplayName("aux2")]
		public virtual double? aux2 { get { return GetNullableValue<double>((int)Column.aux2); } set { } }

		[System.ComponentModel.DisplayName("aux3")]
		public virtual double? aux3 { get { return GetNullableValue<double>((int)Column.aux3); } set { } }

		[System.ComponentModel.DisplayName("m")]
		public virtual double? m { get { return GetNullableValue<double>((int)Column.m); } set { } }

		#endregion

		#region get data
		/// <summary>
		/// No schema prefix here: the query becomes "select Id, Type, …, m from
		/// [Filters_Media_Data]".
		/// </summary>
		static string sql = string.Format($"select {string.Join(", ", Column.GetNames(typeof(Column)))} from [Filters_Media_Data]");
		/// <summary>
		/// Passes the bare SQL and the connection to DataCollection, so every row of the table is
		/// requested.
		/// </summary>
		internal static CYSADEX.Data.DataCollections.DataCollection<Filters_Media_DataLegacy> GetList(System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<Filters_Media_DataLegacy>(sql, cn); }
		/// <summary>
		/// The condition's ToQuery text is appended directly after the table name, with no
		/// separator added.
		/// </summary>
		internal static CYSADEX.Data.DataCollections.DataCollection<Filters_Media_DataLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<Filters_Media_DataLegacy>(sql + whereCondition.ToQuery(), cn); }
		#endregion

		#region get by key
		/// <summary>
		/// A single EqualCondition on Id inside an AndCondition; First throws
		/// InvalidOperationException when no row has that Id, and returns the row read first if
		/// several share it.
		/// </summary>
		internal static Filters_Media_DataLegacy GetByKey(int id, System.Data.Common.DbConnection cn)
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
