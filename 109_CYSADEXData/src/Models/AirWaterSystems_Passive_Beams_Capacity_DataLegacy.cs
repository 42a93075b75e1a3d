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
	/// Represents a row in the AirWaterSystems_Passive_Beams_Capacity_Data table.
	/// </summary>
	public class AirWaterSystems_Passive_Beams_Capacity_DataLegacy : DataCollectionItem
	{
        #region Constructors

		/// <summary>
		/// Initilializes a new instace of the AirWaterSystems_Passive_Beams_Capacity_DataLegacy class.
		/// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public AirWaterSystems_Passive_Beams_Capacity_DataLegacy()
		{}
			
		/// <summary>
		/// Initilializes a new instace of the AirWaterSystems_Passive_Beams_Capacity_DataLegacy class with a data reader instance.
		/// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public AirWaterSystems_Passive_Beams_Capacity_DataLegacy( IDataReader rdr ) :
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
            // holds only while the select list is generated from this same enum in the same order.
            get { return GetNonNullableValue<Int32>( (int)Column.Id ); }
            // The setter is empty, so assignments are discarded; values come only from the data
            // reader.
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Type column.
		/// </summary>
		[DisplayName("Type")]
		public virtual String Type
		{
            get { return GetStringValue( (int)Column.Type ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Size column.
		/// </summary>
		[DisplayName("Size")]
		public virtual String Size
		{
            get { return GetStringValue( (int)Column.Size ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Coil column.
		/// </summary>
		[DisplayName("Coil")]
		public virtual String Coil
		{
            get { return GetStringValue( (int)Column.Coil ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K1 column.
		/// </summary>
		[DisplayName("K1")]
		public virtual Double K1
		{
            // All K coefficients in this table are non-nullable, so a DBNull in any of them is not
            // turned into null the way the nullable geometry columns are.
            get { return GetNonNullableValue<Double>( (int)Column.K1 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K2 column.
		/// </summary>
		[DisplayName("K2")]
		public virtual Double K2
		{
            get { return GetNonNullableValue<Double>( (int)Column.K2 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K3 column.
		/// </summary>
		[DisplayName("K3")]
		public virtual Double K3
		{
            get { return GetNonNullableValue<Double>( (int)Column.K3 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K4 column.
		/// </summary>
		[DisplayName("K4")]
		public virtual Double K4
		{
            get { return GetNonNullableValue<Double>( (int)Column.K4 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K5 column.
		/// </summary>
		[DisplayName("K5")]
		public virtual Double K5
		{
            get { return GetNonNullableValue<Double>( (int)Column.K5 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K6 column.
		/// </summary>
		[DisplayName("K6")]
		public virtual Double K6
		{
            get { return GetNonNullableValue<Double>( (int)Column.K6 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K7 column.
		/// </summary>
		[DisplayName("K7")]
		public virtual Double K7
		{
            get { return GetNonNullableValue<Double>( (int)Column.K7 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K8 column.
		/// </summary>
		[DisplayName("K8")]
		public virtual Double K8
		{
            get { return GetNonNullableValue<Double>( (int)Column.K8 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K9 column.
		/// </summary>
		[DisplayName("K9")]
		public virtual Double K9
		{
            get { return GetNonNullableValue<Double>( (int)Column.K9 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K10 column.
		/// </summary>
		[DisplayName("K10")]
		public virtual Double K10
		{
            get { return GetNonNullableValue<Double>( (int)Column.K10 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K11 column.
		/// </summary>
		[DisplayName("K11")]
		public virtual Double K11
		{
            get { return GetNonNullableValue<Double>( (int)Column.K11 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K12 column.
		/// </summary>
		[DisplayName("K12")]
		public virtual Double K12
		{
            get { return GetNonNullableValue<Double>( (int)Column.K12 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K13 column.
		/// </summary>
		[DisplayName("K13")]
		public virtual Double K13
		{
            get { return GetNonNullableValue<Double>( (int)Column.K13 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K14 column.
		/// </summary>
		[DisplayName("K14")]
		public virtual Double K14
		{
            get { return GetNonNullableValue<Double>( (int)Column.K14 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K15 column.
		/// </summary>
		[DisplayName("K15")]
		public virtual Double K15
		{
            get { return GetNonNullableValue<Double>( (int)Column.K15 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K16 column.
		/// </summary>
		[DisplayName("K16")]
		public virtual Double K16
		{
            get { return GetNonNullableValue<Double>( (int)Column.K16 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K17 column.
		/// </summary>
		[DisplayName("K17")]
		public virtual Double K17
		{
            get { return GetNonNullableValue<Double>( (int)Column.K17 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K18_1 column.
		/// </summary>
		[DisplayName("K18_1")]
		public virtual Double K18_1
		{
            get { return GetNonNullableValue<Double>( (int)Column.K18_1 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K18_2 column.
		/// </summary>
		[DisplayName("K18_2")]
		public virtual Double K18_2
		{
            get { return GetNonNullableValue<Double>( (int)Column.K18_2 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K18_3 column.
		/// </summary>
		[DisplayName("K18_3")]
		public virtual Double K18_3
		{
            get { return GetNonNullableValue<Double>( (int)Column.K18_3 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K18_4 column.
		/// </summary>
		[DisplayName("K18_4")]
		public virtual Double K18_4
		{
            get { return GetNonNullableValue<Double>( (int)Column.K18_4 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K19 column.
		/// </summary>
		[DisplayName("K19")]
		public virtual Double K19
		{
            get { return GetNonNullableValue<Double>( (int)Column.K19 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K20 column.
		/// </summary>
		[DisplayName("K20")]
		public virtual Double K20
		{
            get { return GetNonNullableValue<Double>( (int)Column.K20 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K21 column.
		/// </summary>
		[DisplayName("K21")]
		public virtual Double K21
		{
            get { return GetNonNullableValue<Double>( (int)Column.K21 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K22 column.
		/// </summary>
		[DisplayName("K22")]
		public virtual Double K22
		{
            get { return GetNonNullableValue<Double>( (int)Column.K22 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the K23 column.
		/// </summary>
		[DisplayName("K23")]
		public virtual Double K23
		{
            get { return GetNonNullableValue<Double>( (int)Column.K23 ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the FinnedHeightMm column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("FinnedHeightMm")]
		public virtual Double? FinnedHeightMm
		{
            // Unlike the other table, this one has no FinnedWidthMm column; the finned dimensions
            // that are present may be null.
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
        /// The underlying value from the ZetaSpecific column, or null if the value is DBNull.
		/// </summary>
		[DisplayName("ZetaSpecific")]
		public virtual Double? ZetaSpecific
		{
            get { return GetNullableValue<Double>( (int)Column.ZetaSpecific ); }
            set { }
		}
		#endregion

        #region Static Methods

		/// <summary>
		/// Retrieves a collection of AirWaterSystems_Passive_Beams_Capacity_DataLegacy objects.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Passive_Beams_Capacity_DataLegacy> GetList(DbConnection cn)
		{
			// This is the unfiltered query over every row of the table.
			var sql = AirWaterSystems_Passive_Beams_Capacity_DataLegacy.sql;

            // The connection is supplied and owned by the caller.
            return new DataCollection<AirWaterSystems_Passive_Beams_Capacity_DataLegacy>(sql, cn);
		}

		/// <summary>
		/// Retrieves a collection of AirWaterSystems_Passive_Beams_Capacity_DataLegacy objects.
		/// </summary>
		internal static DataCollection<AirWaterSystems_Passive_Beams_Capacity_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
            // The condition's query text is appended directly after the table name, so it must
            // carry its own leading keyword and spacing.
            var sql = AirWaterSystems_Passive_Beams_Capacity_DataLegacy.sql + whereCondition.ToQuery();

            return new DataCollection<AirWaterSystems_Passive_Beams_Capacity_DataLegacy>(sql, cn);
		}

		/// <summary>
		/// Loads a AirWaterSystems_Passive_Beams_Capacity_DataLegacy object from the database using the given key.
		/// </summary>
		internal static AirWaterSystems_Passive_Beams_Capacity_DataLegacy GetByKey(int id, DbConnection cn)
		{
			// First() throws when no row has this Id rather than returning null.
			return GetList(new AndCondition(new IWhereCondition[]{new EqualCondition(Column.Id, id)}), cn).First();
		}

        #endregion

        #region Data Structures

        /// <summary>
        /// The select list comes from the Column enum names. Any reordering or insertion shifts the
        /// ordinals used by every getter; for example, K18_1 sits at 21 and K19 at 25.
        /// </summary>
        private static string sql = String.Format("select {0} from [AirWaterSystems_Passive_Beams_Capacity_Data]", string.Join(", ", Enum.GetNames(typeof(Column)))) ;

        /// <summary>
        /// Member order defines both the selected columns and the reader ordinals, so new columns
        /// should be appended at the end with names that exactly match the table.
        /// </summary>
        public enum Column
        {
			Id,
			Type,
			Size,
			Coil,
			K1,
			K2,
			K3,
			K4,
			K5,
			K6,
			K7,
			K8,
			K9,
			K10,
			K11,
			K12,
			K13,
			K14,
			K15,
			K16,
			K17,
			K18_1,
			K18_2,
			K18_3,
			K18_4,
			K19,
			K20,
			K21,
			K22,
			K23,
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
			ZetaSpecific
        }

        #endregion
	}
}
