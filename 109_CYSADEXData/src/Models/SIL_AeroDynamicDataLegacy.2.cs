using AeroDynamicData = global::CYSADEX.Data.Extended.AeroDynamicDataExtended;

namespace CYSADEX.Data.Models
{
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Data.Common;
	using System.Linq;
	using CYSADEX.Data.DataCollections;
	using CYSADEX.Data.DataConditions.Implementations;

	/// <summary>
	/// Read-only row of SIL_AeroDynamicData with per-series, per-market dimensions and
	/// coefficients; setters ignore values.
	/// </summary>
	public class SIL_AeroDynamicDataLegacy : DataCollectionItem
	{
		/// <summary>
		/// Force sql generation in code generator fails with view SIL_AeroDynamicData -> SIL_AeroDynamicDataLegacy fix
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[SIL_AeroDynamicData]", string.Join(", ", Enum.GetNames(typeof(Column))));

		/// <summary>
		/// Member names are selected as columns and their values are the reader ordinals; the
		/// lowercase a1 to b2 names must match the column names exactly.
		/// </summary>
		public enum Column
		{
			Id = 0,
			Serie = 1,
			MarketArea = 2,
			Valid = 3,
			Thickness = 4,
			Width = 5,
			Length = 6,
			/// <summary>
			/// The coefficients a1, a2, b1, b2, Zeta and ZetaFactor are all nullable, so callers
			/// must handle rows where any of them is missing.
			/// </summary>
			a1 = 7,
			a2 = 8,
			b1 = 9,
			b2 = 10,
			Zeta = 11,
			ZetaFactor = 12,
		}

		#region properties
		/// <summary>Läser och ställer in Id</summary>
		[DisplayName("Id")]
		public virtual int Id
		{
			get { return GetNonNullableValue<int>((int)Column.Id); }
			set {  }
		}
		/// <summary>Läser och ställer in Serie</summary>
		[DisplayName("Serie")]
		public virtual string Serie
		{
			// Serie holds series text here, not a SerieID.
			get { return GetStringValue((int)Column.Serie); }
			set {  }
		}
		/// <summary>Läser och ställer in MarketArea</summary>
		[DisplayName("MarketArea")]
		public virtual string MarketArea
		{
			get { return GetStringValue((int)Column.MarketArea); }
			set {  }
		}
		/// <summary>Läser och ställer in Valid</summary>
		[DisplayName("Valid")]
		public virtual bool Valid
		{
			// Valid is returned as stored; no query shown here filters on it.
			get { return GetNonNullableValue<bool>((int)Column.Valid); }
			set {  }
		}
		/// <summary>Läser och ställer in Thickness</summary>
		[DisplayName("Thickness")]
		public virtual int Thickness
		{
			get { return GetNonNullableValue<int>((int)Column.Thickness); }
			set {  }
		}
		/// <summary>Läser och ställer in Width</summary>
		[DisplayName("Width")]
		public virtual int Width
		{
			get { return GetNonNullableValue<int>((int)Column.Width); }
			set {  }
		}
		/// <summary>Läser och ställer in Length</summary>
		[DisplayName("Length")]
		public virtual int Length
		{
			get { return GetNonNullableValue<int>((int)Column.Length); }
			set {  }
		}
		/// <summary>Läser och ställer in a1</summary>
		[DisplayName("a1")]
		public virtual double? a1
		{
			get { return GetNullableValue<double>((int)Column.a1); }
			set {  }
		}
		/// <summary>Läser och ställer in a2</summary>
		[DisplayName("a2")]
		public virtual double? a2
		{
			get { return GetNullableValue<double>((int)Column.a2); }
			set {  }
		}
		/// <summary>Läser och ställer in b1</summary>
		[DisplayName("b1")]
		public virtual double? b1
		{
			get { return GetNullableValue<double>((int)Column.b1); }
			set {  }
		}
		/// <summary>Läser och ställer in b2</summary>
		[DisplayName("b2")]
		public virtual double? b2
		{
			get { return GetNullableValue<double>((int)Column.b2); }
			set {  }
		}
		/// <summary>Läser och ställer in Zeta</summary>
		[DisplayName("Zeta")]
		public virtual double? Zeta
		{
			get { return GetNullableValue<double>((int)Column.Zeta); }
			set {  }
		}
		/// <summary>Läser och ställer in ZetaFactor</summary>
		[DisplayName("ZetaFactor")]
		public virtual double? ZetaFactor
		{
			get { return GetNullableValue<double>((int)Column.ZetaFactor); }
			set {  }
		}
		#region Constructor
		/// <summary>
		/// Constructor, should normally not be used.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SIL_AeroDynamicDataLegacy()
		{
		}

		/// <summary>Constructor, creates instance with values from the given SqlDataReader.</summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SIL_AeroDynamicDataLegacy (IDataReader rdr) : base(rdr)
		{
		}
		#endregion
		#endregion

		#region collection methods
		internal static DataCollection<SIL_AeroDynamicDataLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SIL_AeroDynamicDataLegacy>(sql, cn);
		}
		internal static DataCollection<SIL_AeroDynamicDataLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text follows the from clause directly.
			return new DataCollection<SIL_AeroDynamicDataLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static SIL_AeroDynamicDataLegacy GetByKey(int id, DbConnection cn)
		{
			// Throws through First when no row has this Id.
			return GetList(new AndCondition( new EqualCondition(Column.Id, id)), cn).First();
		}
		#endregion
	}
}
