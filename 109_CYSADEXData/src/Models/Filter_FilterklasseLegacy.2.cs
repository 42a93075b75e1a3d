/*
 * Loads rows of dbo.Filter_Filterklasse into read-only items whose getters read each column at the
 * position given by the Column enum. The same enum produces the SELECT list, so enum order, column
 * names and getter indexes must stay in step. Two GetList overloads fetch the whole table or the
 * table plus an appended condition. The class has no key lookup, so callers pick the rows they
 * need from the returned collection themselves.
 */
namespace CYSADEX.Data.Models
{
	public class Filter_FilterklasseLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		#region enums
		/// <summary>
		/// Ordinals 0–12 are both the SELECT positions and the indexes passed to the getters;
		/// Enum.GetNames lists them by value, so Serie is read first and FaltenTiefe last.
		/// </summary>
		public enum Column : int
		{
			Serie = 0,
			Filterklasse = 1,
			FilterklasseDarstellung = 2,
			MittlererWirkungsgrad = 3,
			Abscheidegrad = 4,
			AnfangsDruckdifferenz = 5,
			EndDruckdifferenz = 6,
			BetriebsTemperaturMax = 7,
			RelativeFeuchteMax = 8,
			Koeffizient_a = 9,
			Koeffizient_b = 10,
			Koeffizient_c = 11,
			FaltenTiefe = 12,
		}

		#endregion

		#region constructors
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_FilterklasseLegacy() { }

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_FilterklasseLegacy(System.Data.IDataReader rdr) : base(rdr) { }
		#endregion

		#region field values
		[System.ComponentModel.DisplayName("Serie")]
		public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }

		[System.ComponentModel.DisplayName("Filterklasse")]
		public virtual string Filterklasse { get { return GetStringValue((int)Column.Filterklasse); } set { } }

		[System.ComponentModel.DisplayName("FilterklasseDarstellung")]
		public virtual string FilterklasseDarstellung { get { return GetStringValue((int)Column.FilterklasseDarstellung); } set { } }

		/// <summary>
		/// MittlererWirkungsgrad and Abscheidegrad are read as strings through
		/// GetNullOrStringValue, not as numbers, while the three name columns above use
		/// GetStringValue.
		/// </summary>
		[System.ComponentModel.DisplayName("MittlererWirkungsgrad")]
		public virtual string MittlererWirkungsgrad { get { return GetNullOrStringValue((int)Column.MittlererWirkungsgrad); } set { } }

		[System.ComponentModel.DisplayName("Abscheidegrad")]
		public virtual string Abscheidegrad { get { return GetNullOrStringValue((int)Column.Abscheidegrad); } set { } }

		/// <summary>
		/// The starting pressure difference is a non-nullable int while EndDruckdifferenz is int?,
		/// so only the end value is typed to carry null.
		/// </summary>
		[System.ComponentModel.DisplayName("AnfangsDruckdifferenz")]
		public virtual int AnfangsDruckdifferenz { get { return GetNonNullableValue<int>((int)Column.AnfangsDruckdifferenz); } set { } }

		[System.ComponentModel.DisplayName("EndDruckdifferenz")]
		public virtual int? EndDruckdifferenz { get { return GetNullableValue<int>((int)Column.EndDruckdifferenz); } set { } }

		[System.ComponentModel.DisplayName("BetriebsTemperaturMax")]
		public virtual int BetriebsTemperaturMax { get { return GetNonNullableValue<int>((int)Column.BetriebsTemperaturMax); } set { } }

		[System.ComponentModel.DisplayName("RelativeFeuchteMax")]
		public virtual int? RelativeFeuchteMax { get { return GetNullableValue<int>((int)Column.RelativeFeuchteMax); } set { } }

		/// <summary>
		/// The coefficients a, b and c are all non-nullable doubles at indexes 9–11.
		/// </summary>
		[System.ComponentModel.DisplayName("Koeffizient_a")]
		public virtual double Koeffizient_a { get { return GetNonNullableValue<double>((int)Column.Koeffizient_a); } set { } }

		[System.ComponentModel.DisplayName("Koeffizient_b")]
		public virtual double Koeffizient_b { get { return GetNonNullableValue<double>((int)Column.Koeffizient_b); } set { } }

		[System.ComponentModel.DisplayName("Koeffizient_c")]
		public virtual double Koeffizient_c { get { return GetNonNullableValue<double>((int)Column.Koeffizient_c); } set { } }

		[System.ComponentModel.DisplayName("FaltenTiefe")]
		public virtual int? FaltenTiefe { get { return GetNullableValue<int>((int)Column.FaltenTiefe); } set { } }

		#endregion

		#region get data
		/// <summary>
		/// Computed once per type, giving "select Serie, Filterklasse, …, FaltenTiefe from
		/// [dbo].[Filter_Filterklasse]".
		/// </summary>
		static string sql = string.Format($"select {string.Join(", ", Column.GetNames(typeof(Column)))} from [dbo].[Filter_Filterklasse]");
		internal static CYSADEX.Data.DataCollections.DataCollection<Filter_FilterklasseLegacy> GetList(System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<Filter_FilterklasseLegacy>(sql, cn); }
		/// <summary>
		/// ToQuery output is appended right after the table name, with no separator added here.
		/// </summary>
		internal static CYSADEX.Data.DataCollections.DataCollection<Filter_FilterklasseLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<Filter_FilterklasseLegacy>(sql + whereCondition.ToQuery(), cn); }
		#endregion
	}
}
