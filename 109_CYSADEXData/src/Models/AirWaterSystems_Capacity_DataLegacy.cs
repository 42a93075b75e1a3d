using System;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Data.Common;
using CYSADEX.Data.DataCollections;


#region NamespaceImports

using System.ComponentModel.DataAnnotations;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Xml.Serialization;

#endregion

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Represents a row in the AirWaterSystems_Capacity_Data table.
	/// </summary>
	public class AirWaterSystems_Capacity_DataLegacy : DataCollectionItem
	{
        #region Constructors

		/// <summary>
		/// Initilializes a new instace of the AirWaterSystems_Capacity_DataLegacy class.
		/// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public AirWaterSystems_Capacity_DataLegacy()
		{}
			
		/// <summary>
		/// Initilializes a new instace of the AirWaterSystems_Capacity_DataLegacy class with a data reader instance.
		/// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public AirWaterSystems_Capacity_DataLegacy( IDataReader rdr ) :
			base(rdr)
		{}

		#endregion

        #region Properties



		/// <summary>
        /// The underlying value from the Id column.
		/// </summary>
		[DisplayName("Id")]
		public virtual Int32 Id
		{
            // Each getter reads by ordinal, casting the Column enum member to its position. This
            // works only because the select list is built from the same enum in the same order, so
            // an enum member's index is also its column index in the reader.
            get { return GetNonNullableValue<Int32>( (int)Column.Id ); }
            // The setter is empty, so assignments are silently discarded; values come only from
            // the data reader passed to the constructor.
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Type column.
		/// </summary>
		[DisplayName("Type")]
		public virtual String Type
		{
            // A non-nullable string read; unlike Nozzle, this column is not mapped through the
            // null-returning helper.
            get { return GetStringValue( (int)Column.Type ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Option2 column.
		/// </summary>
		[DisplayName("Option2")]
		public virtual String Option2
		{
            get { return GetStringValue( (int)Column.Option2 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Nozzle column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("Nozzle")]
		public virtual String Nozzle
		{
            // Nozzle is read with the null-returning helper, so callers must handle null for this
            // column.
            get { return GetNullOrStringValue( (int)Column.Nozzle ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K1_2LC column.
		/// </summary>
		[DisplayName("K1_2LC")]
		public virtual Double K1_2LC
		{
            get { return GetNonNullableValue<Double>( (int)Column.K1_2LC ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K2_2LC column.
		/// </summary>
		[DisplayName("K2_2LC")]
		public virtual Double K2_2LC
		{
            get { return GetNonNullableValue<Double>( (int)Column.K2_2LC ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K1_2LH column.
		/// </summary>
		[DisplayName("K1_2LH")]
		public virtual Double K1_2LH
		{
            get { return GetNonNullableValue<Double>( (int)Column.K1_2LH ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K2_2LH column.
		/// </summary>
		[DisplayName("K2_2LH")]
		public virtual Double K2_2LH
		{
            get { return GetNonNullableValue<Double>( (int)Column.K2_2LH ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K1_4LC column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("K1_4LC")]
		public virtual Double? K1_4LC
		{
            // The four-pipe K coefficients are nullable while the two-pipe ones are not, so code
            // that uses the 4L values must check HasValue first.
            get { return GetNullableValue<Double>( (int)Column.K1_4LC ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K2_4LC column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("K2_4LC")]
		public virtual Double? K2_4LC
		{
            get { return GetNullableValue<Double>( (int)Column.K2_4LC ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K1_4LH column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("K1_4LH")]
		public virtual Double? K1_4LH
		{
            get { return GetNullableValue<Double>( (int)Column.K1_4LH ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K2_4LH column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("K2_4LH")]
		public virtual Double? K2_4LH
		{
            get { return GetNullableValue<Double>( (int)Column.K2_4LH ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K3factor_ADC column.
		/// </summary>
		[DisplayName("K3factor_ADC")]
		public virtual Double K3factor_ADC
		{
            get { return GetNonNullableValue<Double>( (int)Column.K3factor_ADC ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K3factor_CoveredFront column.
		/// </summary>
		[DisplayName("K3factor_CoveredFront")]
		public virtual Double K3factor_CoveredFront
		{
            get { return GetNonNullableValue<Double>( (int)Column.K3factor_CoveredFront ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K3factor_NN1 column.
		/// </summary>
		[DisplayName("K3factor_NN1")]
		public virtual Double K3factor_NN1
		{
            get { return GetNonNullableValue<Double>( (int)Column.K3factor_NN1 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K3factor_NN2 column.
		/// </summary>
		[DisplayName("K3factor_NN2")]
		public virtual Double K3factor_NN2
		{
            get { return GetNonNullableValue<Double>( (int)Column.K3factor_NN2 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A1_2L_cooling column.
		/// </summary>
		[DisplayName("A1_2L_cooling")]
		public virtual Double A1_2L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.A1_2L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A2_2L_cooling column.
		/// </summary>
		[DisplayName("A2_2L_cooling")]
		public virtual Double A2_2L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.A2_2L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the x0_2L_cooling column.
		/// </summary>
		[DisplayName("x0_2L_cooling")]
		public virtual Double x0_2L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.x0_2L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the P_2L_cooling column.
		/// </summary>
		[DisplayName("P_2L_cooling")]
		public virtual Double P_2L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.P_2L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A1_2L_heating column.
		/// </summary>
		[DisplayName("A1_2L_heating")]
		public virtual Double A1_2L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.A1_2L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A2_2L_heating column.
		/// </summary>
		[DisplayName("A2_2L_heating")]
		public virtual Double A2_2L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.A2_2L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the x0_2L_heating column.
		/// </summary>
		[DisplayName("x0_2L_heating")]
		public virtual Double x0_2L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.x0_2L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the P_2L_heating column.
		/// </summary>
		[DisplayName("P_2L_heating")]
		public virtual Double P_2L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.P_2L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A1_4L_cooling column.
		/// </summary>
		[DisplayName("A1_4L_cooling")]
		public virtual Double A1_4L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.A1_4L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A2_4L_cooling column.
		/// </summary>
		[DisplayName("A2_4L_cooling")]
		public virtual Double A2_4L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.A2_4L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the x0_4L_cooling column.
		/// </summary>
		[DisplayName("x0_4L_cooling")]
		public virtual Double x0_4L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.x0_4L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the P_4L_cooling column.
		/// </summary>
		[DisplayName("P_4L_cooling")]
		public virtual Double P_4L_cooling
		{
            get { return GetNonNullableValue<Double>( (int)Column.P_4L_cooling ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A1_4L_heating column.
		/// </summary>
		[DisplayName("A1_4L_heating")]
		public virtual Double A1_4L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.A1_4L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the A2_4L_heating column.
		/// </summary>
		[DisplayName("A2_4L_heating")]
		public virtual Double A2_4L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.A2_4L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the x0_4L_heating column.
		/// </summary>
		[DisplayName("x0_4L_heating")]
		public virtual Double x0_4L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.x0_4L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the P_4L_heating column.
		/// </summary>
		[DisplayName("P_4L_heating")]
		public virtual Double P_4L_heating
		{
            get { return GetNonNullableValue<Double>( (int)Column.P_4L_heating ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the NoOffTubes_Cooling_2Pipe column.
		/// </summary>
		[DisplayName("NoOffTubes_Cooling_2Pipe")]
		public virtual Int32 NoOffTubes_Cooling_2Pipe
		{
            get { return GetNonNullableValue<Int32>( (int)Column.NoOffTubes_Cooling_2Pipe ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the NoOffTubes_Heating_2Pipe column.
		/// </summary>
		[DisplayName("NoOffTubes_Heating_2Pipe")]
		public virtual Int32 NoOffTubes_Heating_2Pipe
		{
            get { return GetNonNullableValue<Int32>( (int)Column.NoOffTubes_Heating_2Pipe ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the NoOffTubes_Cooling_4Pipe column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("NoOffTubes_Cooling_4Pipe")]
		public virtual Int32? NoOffTubes_Cooling_4Pipe
		{
            // The four-pipe tube counts are nullable, unlike the two-pipe counts above, and need a
            // null check before use in arithmetic.
            get { return GetNullableValue<Int32>( (int)Column.NoOffTubes_Cooling_4Pipe ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the NoOffTubes_Heating_4Pipe column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("NoOffTubes_Heating_4Pipe")]
		public virtual Int32? NoOffTubes_Heating_4Pipe
		{
            get { return GetNullableValue<Int32>( (int)Column.NoOffTubes_Heating_4Pipe ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the FinnedWidthMm column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("FinnedWidthMm")]
		public virtual Double? FinnedWidthMm
		{
            // The finned geometry dimensions may be absent and come back as null rather than zero.
            get { return GetNullableValue<Double>( (int)Column.FinnedWidthMm ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the FinnedHeightMm column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("FinnedHeightMm")]
		public virtual Double? FinnedHeightMm
		{
            get { return GetNullableValue<Double>( (int)Column.FinnedHeightMm ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the DistanceFinnedNominalLenghtMm column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("DistanceFinnedNominalLenghtMm")]
		public virtual Double? DistanceFinnedNominalLenghtMm
		{
            get { return GetNullableValue<Double>( (int)Column.DistanceFinnedNominalLenghtMm ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the FPI column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("FPI")]
		public virtual Double? FPI
		{
            get { return GetNullableValue<Double>( (int)Column.FPI ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Geometry column.
		/// </summary>
		[DisplayName("Geometry")]
		public virtual String Geometry
		{
            get { return GetStringValue( (int)Column.Geometry ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the TubeInnerDiameterMm column.
		/// </summary>
		[DisplayName("TubeInnerDiameterMm")]
		public virtual Double TubeInnerDiameterMm
		{
            // The inner diameter is non-nullable, while the outer diameter below may be null.
            get { return GetNonNullableValue<Double>( (int)Column.TubeInnerDiameterMm ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the TubeOuterDiameterMm column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("TubeOuterDiameterMm")]
		public virtual Double? TubeOuterDiameterMm
		{
            get { return GetNullableValue<Double>( (int)Column.TubeOuterDiameterMm ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the RowSpacingMm column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("RowSpacingMm")]
		public virtual Double? RowSpacingMm
		{
            get { return GetNullableValue<Double>( (int)Column.RowSpacingMm ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the TubeSpacingMm column.
		/// </summary>
		[DisplayName("TubeSpacingMm")]
		public virtual Double TubeSpacingMm
		{
            get { return GetNonNullableValue<Double>( (int)Column.TubeSpacingMm ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the NoOffRows column.
		/// </summary>
		[DisplayName("NoOffRows")]
		public virtual Int32 NoOffRows
		{
            get { return GetNonNullableValue<Int32>( (int)Column.NoOffRows ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the NoOffCircuits column.
		/// </summary>
		[DisplayName("NoOffCircuits")]
		public virtual Int32 NoOffCircuits
		{
            get { return GetNonNullableValue<Int32>( (int)Column.NoOffCircuits ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the NoOffCoils column.
		/// </summary>
		[DisplayName("NoOffCoils")]
		public virtual Int32 NoOffCoils
		{
            get { return GetNonNullableValue<Int32>( (int)Column.NoOffCoils ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the ZetaBend column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("ZetaBend")]
		public virtual Double? ZetaBend
		{
            get { return GetNullableValue<Double>( (int)Column.ZetaBend ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the ZetaCool column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("ZetaCool")]
		public virtual Double? ZetaCool
		{
            get { return GetNullableValue<Double>( (int)Column.ZetaCool ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Zeta4L_heat column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("Zeta4L_heat")]
		public virtual Double? Zeta4L_heat
		{
            get { return GetNullableValue<Double>( (int)Column.Zeta4L_heat ); }
            set { }
		}
		#endregion

        #region Static Methods

		/// <summary>
		/// Retrieves a collection of AirWaterSystems_Capacity_DataLegacy objects.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Capacity_DataLegacy> GetList(DbConnection cn)
		{
			// This is the unfiltered query over every row of the table.
			var sql = AirWaterSystems_Capacity_DataLegacy.sql;

            // The collection is built from the SQL text and the open connection; the connection is
            // supplied and owned by the caller.
            return new DataCollection<AirWaterSystems_Capacity_DataLegacy>(sql, cn);
		}

		/// <summary>
		/// Retrieves a collection of AirWaterSystems_Capacity_DataLegacy objects.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Capacity_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
            // The condition's query text is appended directly after the table name, so ToQuery
            // must produce its own leading keyword and spacing for the statement to parse.
            var sql = AirWaterSystems_Capacity_DataLegacy.sql + whereCondition.ToQuery();

            return new DataCollection<AirWaterSystems_Capacity_DataLegacy>(sql, cn);
		}

		/// <summary>
		/// Loads a AirWaterSystems_Capacity_DataLegacy object from the database using the given key.
		/// </summary>
		internal static AirWaterSystems_Capacity_DataLegacy GetByKey(int id, DbConnection cn)
		{
			// First() throws when no row has this Id instead of returning null, so callers should
			// expect an exception for a missing key.
			return GetList(new AndCondition(new IWhereCondition[]{new EqualCondition(Column.Id, id)}), cn).First();
		}

        #endregion

        #region Data Structures

        /// <summary>
        /// The column list is taken from the Column enum names, so every enum member must match a
        /// real column name. Reordering or inserting members shifts the ordinals that every getter
        /// relies on. For example, Id is at 0 and Type at 1; a new member placed before Type would
        /// make Type read the wrong column.
        /// </summary>
        private static string sql = String.Format("select {0} from [AirWaterSystems_Capacity_Data]", string.Join(", ", Enum.GetNames(typeof(Column)))) ;

        /// <summary>
        /// Member order defines both the select list and the reader ordinals, so new columns should
        /// be appended at the end and names must match the table exactly.
        /// </summary>
        public enum Column
        {
			Id,
			Type,
			Option2,
			Nozzle,
			K1_2LC,
			K2_2LC,
			K1_2LH,
			K2_2LH,
			K1_4LC,
			K2_4LC,
			K1_4LH,
			K2_4LH,
			K3factor_ADC,
			K3factor_CoveredFront,
			K3factor_NN1,
			K3factor_NN2,
			A1_2L_cooling,
			A2_2L_cooling,
			x0_2L_cooling,
			P_2L_cooling,
			A1_2L_heating,
			A2_2L_heating,
			x0_2L_heating,
			P_2L_heating,
			A1_4L_cooling,
			A2_4L_cooling,
			x0_4L_cooling,
			P_4L_cooling,
			A1_4L_heating,
			A2_4L_heating,
			x0_4L_heating,
			P_4L_heating,
			NoOffTubes_Cooling_2Pipe,
			NoOffTubes_Heating_2Pipe,
			NoOffTubes_Cooling_4Pipe,
			NoOffTubes_Heating_4Pipe,
			FinnedWidthMm,
			FinnedHeightMm,
			DistanceFinnedNominalLenghtMm,
			FPI,
			Geometry,
			TubeInnerDiameterMm,
			TubeOuterDiameterMm,
			RowSpacingMm,
			TubeSpacingMm,
			NoOffRows,
			NoOffCircuits,
			NoOffCoils,
			ZetaBend,
			ZetaCool,
			Zeta4L_heat
        }

        #endregion
	}
}
