/*
 * Reads the dbo.FilterType table into read-only items keyed by series, variant and filter type,
 * each column exposed through its position in the Column enum. The enum names form the SELECT
 * list, GetList can append a condition, and GetByKey matches all three key columns and returns the
 * first hit.
 */
using System.Linq;

namespace CYSADEX.Data.Models
{
	public class FilterTypeLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		#region enums
		/// <summary>
		/// Values are the read indexes and follow SELECT order, since Enum.GetNames orders names by
		/// value; they must stay contiguous from 0.
		/// </summary>
		public enum Column : int
		{
			Serie = 0,
			Variante = 1,
			Filtertyp = 2,
			Volumenstrom = 3,
		}

		#endregion

		#region constructors
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public FilterTypeLegacy() { }

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public FilterTypeLegacy(System.Data.IDataReader rdr) : base(rdr) { }
		#endregion

		#region field values
		[System.ComponentModel.DisplayName("Serie")]
		public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }

		[System.ComponentModel.DisplayName("Variante")]
		public virtual string Variante { get { return GetStringValue((int)Column.Variante); } set { } }

		[System.ComponentModel.DisplayName("Filtertyp")]
		public virtual string Filtertyp { get { return GetStringValue((int)Column.Filtertyp); } set { } }

		/// <summary>
		/// Read as non-nullable decimal, unlike the three string key columns before it.
		/// </summary>
		[System.ComponentModel.DisplayName("Volumenstrom")]
		public virtual decimal Volumenstrom { get { return GetNonNullableValue<decimal>((int)Column.Volumenstrom); } set { } }

		#endregion

		#region get data
		/// <summary>
		/// For these entries this produces "select Serie, Variante, Filtertyp, Volumenstrom from
		/// [dbo].[FilterType]".
		/// </summary>
		static string sql = string.Format($"select {string.Join(", ", Column.GetNames(typeof(Column)))} from [dbo].[FilterType]");
		internal static CYSADEX.Data.DataCollections.DataCollection<FilterTypeLegacy> GetList(System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<FilterTypeLegacy>(sql, cn); }
		internal static CYSADEX.Data.DataCollections.DataCollection<FilterTypeLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<FilterTypeLegacy>(sql + whereCondition.ToQuery(), cn); }
		#endregion

		#region get by key
		/// <summary>
		/// The three equality conditions are joined by AndCondition, so a row must match all of
		/// them; First throws InvalidOperationException if no row matches the combination.
		/// </summary>
		internal static FilterTypeLegacy GetByKey(string serie, string variante, string filtertyp, System.Data.Common.DbConnection cn)
		{
			return GetList(
				new CYSADEX.Data.DataConditions.Implementations.AndCondition(
					new System.Collections.Generic.List<CYSADEX.Data.DataConditions.Interfaces.IWhereCondition>()
					{
						new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Serie, serie),
						new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Variante, variante),
						new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Filtertyp, filtertyp),
					}.ToArray()
				)
				, cn
			).First();
		}
			#endregion
	}
}
