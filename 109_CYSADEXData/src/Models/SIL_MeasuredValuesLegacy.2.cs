using MeasuredValues = global::CYSADEX.Data.Extended.MeasuredValuesExtended;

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
	/// Read-only row of SIL_MeasuredValues holding values at eight octave bands from 63 Hz to 8 kHz
	/// plus weights; setters ignore values.
	/// </summary>
	public class SIL_MeasuredValuesLegacy : DataCollectionItem
	{
		/// <summary>
		/// Force sql generation in code generator fails with view SIL_MeasuredValues -> SIL_MeasuredValuesLegacy fix
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[SIL_MeasuredValues]", string.Join(", ", Enum.GetNames(typeof(Column))));

		/// <summary>
		/// Values are the reader ordinals of the columns selected by name in this order, so the
		/// enum order, the select list and the reader stay aligned only if members are not
		/// reordered.
		/// </summary>
		public enum Column
		{
			ID = 0,
			MarketArea = 1,
			Valid = 2,
			ProductType = 3,
			Thickness = 4,
			Construction = 5,
			SlotWidth = 6,
			Length = 7,
			/// <summary>
			/// Every band from De63Hz to De8kHz and both weights are non-nullable doubles, so a
			/// null in any of them is not expected.
			/// </summary>
			De63Hz = 8,
			De125Hz = 9,
			De250Hz = 10,
			De500Hz = 11,
			De1kHz = 12,
			De2kHz = 13,
			De4kHz = 14,
			De8kHz = 15,
			Weight = 16,
			AccessoryWeight = 17,
		}

		#region properties
		/// <summary>Läser och ställer in ID</summary>
		[DisplayName("ID")]
		public virtual int ID
		{
			get { return GetNonNullableValue<int>((int)Column.ID); }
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
			get { return GetNonNullableValue<bool>((int)Column.Valid); }
			set {  }
		}
		/// <summary>Läser och ställer in ProductType</summary>
		[DisplayName("ProductType")]
		public virtual string ProductType
		{
			get { return GetStringValue((int)Column.ProductType); }
			set {  }
		}
		/// <summary>Läser och ställer in Thickness</summary>
		[DisplayName("Thickness")]
		public virtual int Thickness
		{
			// Thickness is an int column, but Get filters it with a string argument.
			get { return GetNonNullableValue<int>((int)Column.Thickness); }
			set {  }
		}
		/// <summary>Läser och ställer in Construction</summary>
		[DisplayName("Construction")]
		public virtual string Construction
		{
			get { return GetStringValue((int)Column.Construction); }
			set {  }
		}
		/// <summary>Läser och ställer in SlotWidth</summary>
		[DisplayName("SlotWidth")]
		public virtual int SlotWidth
		{
			get { return GetNonNullableValue<int>((int)Column.SlotWidth); }
			set {  }
		}
		/// <summary>Läser och ställer in Length</summary>
		[DisplayName("Length")]
		public virtual int Length
		{
			get { return GetNonNullableValue<int>((int)Column.Length); }
			set {  }
		}
		/// <summary>Läser och ställer in De63Hz</summary>
		[DisplayName("De63Hz")]
		public virtual double De63Hz
		{
			get { return GetNonNullableValue<double>((int)Column.De63Hz); }
			set {  }
		}
		/// <summary>Läser och ställer in De125Hz</summary>
		[DisplayName("De125Hz")]
		public virtual double De125Hz
		{
			get { return GetNonNullableValue<double>((int)Column.De125Hz); }
			set {  }
		}
		/// <summary>Läser och ställer in De250Hz</summary>
		[DisplayName("De250Hz")]
		public virtual double De250Hz
		{
			get { return GetNonNullableValue<double>((int)Column.De250Hz); }
			set {  }
		}
		/// <summary>Läser och ställer in De500Hz</summary>
		[DisplayName("De500Hz")]
		public virtual double De500Hz
		{
			get { return GetNonNullableValue<double>((int)Column.De500Hz); }
			set {  }
		}
		/// <summary>Läser och ställer in De1kHz</summary>
		[DisplayName("De1kHz")]
		public virtual double De1kHz
		{
			get { return GetNonNullableValue<double>((int)Column.De1kHz); }
			set {  }
		}
		/// <summary>Läser och ställer in De2kHz</summary>
		[DisplayName("De2kHz")]
		public virtual double De2kHz
		{
			get { return GetNonNullableValue<double>((int)Column.De2kHz); }
			set {  }
		}
		/// <summary>Läser och ställer in De4kHz</summary>
		[DisplayName("De4kHz")]
		public virtual double De4kHz
		{
			get { return GetNonNullableValue<double>((int)Column.De4kHz); }
			set {  }
		}
		/// <summary>Läser och ställer in De8kHz</summary>
		[DisplayName("De8kHz")]
		public virtual double De8kHz
		{
			get { return GetNonNullableValue<double>((int)Column.De8kHz); }
			set {  }
		}
		/// <summary>Läser och ställer in Weight</summary>
		[DisplayName("Weight")]
		public virtual double Weight
		{
			get { return GetNonNullableValue<double>((int)Column.Weight); }
			set {  }
		}
		/// <summary>Läser och ställer in AccessoryWeight</summary>
		[DisplayName("AccessoryWeight")]
		public virtual double AccessoryWeight
		{
			get { return GetNonNullableValue<double>((int)Column.AccessoryWeight); }
			set {  }
		}
		#region Constructor
		/// <summary>
		/// Constructor, should normally not be used.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SIL_MeasuredValuesLegacy()
		{
		}

		/// <summary>Constructor, creates instance with values from the given SqlDataReader.</summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SIL_MeasuredValuesLegacy (IDataReader rdr) : base(rdr)
		{
		}
		#endregion
		#endregion

		#region get methods

        /// <summary>
        /// Returns the first row matching all four values, or null when none match; unlike GetByKey
        /// it does not throw on a miss.
        /// </summary>
        public static SIL_MeasuredValuesLegacy Get(string marketArea, string type, string thickness, string construction, DbConnection cn)
        {
            // Matches the market area, product type, thickness and construction exactly; Valid,
            // SlotWidth and Length are not filtered, and if several rows match, the first one
            // returned by the query wins.
            return GetList(new AndCondition(
                                           new EqualCondition(Column.MarketArea, marketArea),
                                           new EqualCondition(Column.ProductType, type),
                                           new EqualCondition(Column.Thickness, thickness),
                                           new EqualCondition(Column.Construction, construction)), cn).FirstOrDefault();
        }

        #endregion

        #region collection methods

        internal static DataCollection<SIL_MeasuredValuesLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SIL_MeasuredValuesLegacy>(sql, cn);
		}
		internal static DataCollection<SIL_MeasuredValuesLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition's query text is appended after the from clause.
			return new DataCollection<SIL_MeasuredValuesLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static SIL_MeasuredValuesLegacy GetByKey(int iD, DbConnection cn)
		{
			// Throws through First when the ID is not found.
			return GetList(new AndCondition( new EqualCondition(Column.ID, iD)), cn).First();
		}
        
		#endregion


	}
}
