/*
 * Defines four row classes that expose database table rows as typed properties on top of
 * DataCollectionItem. Each class builds its select statement from the names of its Column enum, so
 * the enum order fixes both the column list and the index that each getter reads. Rows are loaded
 * by constructing a DataCollection from a SQL string and a connection, and GetList can append a
 * where condition's query text. The weight class also has lookups that format their filters into
 * SQL text, doubling single quotes in string values. Every property setter is empty, so an
 * assignment has no effect on the row.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.Utils;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// One row of the FireDamper_Gewicht table. The static lookups return either a single row,
    /// null, or a whole collection, depending on whether the filter is meant to be unique.
    /// </summary>
    public class FireDamper_GewichtLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
		#region SQL
		/// <summary>
		/// The select list is built from the Column names in declaration order, so each enum name
		/// must match a column of the table, and the position of a member is the index its property
		/// reads.
		/// </summary>
		private static string sql = String.Format("select {0} from [dbo].[FireDamper_Gewicht]", 
			String.Join(", ", Enum.GetNames(typeof(Column))));
		/// <summary>
		/// Placeholders 1 to 3 take a whole comparison fragment such as "= 400" or "is Null", not a
		/// bare value. SQL's "= NULL" never matches a row, so a missing size has to be written as
		/// "is Null".
		/// </summary>
		private static string sqlBySize { get { return sql + @" where serie = '{0}' and durchmesser {1} and hoehe {2} and breite {3}"; } }
		/// <summary>
		/// The string placeholders are wrapped in quotes here, so the caller must pass values with
		/// their quotes already escaped. The diameter goes in unquoted as a number.
		/// </summary>
		private static string sqlByDiameterAndConfig { get { return sql + @" where serie = '{0}' and durchmesser = {1} and OCOption = '{2}'"; } }
		private static string sqlBySizeAndConfig { get { return sql + @" where serie = '{0}' and hoehe = {1} and breite = {2} and OCOption = '{3}'"; } }
		/// <summary>
		/// Both bounds are inclusive (&gt;= and &lt;=), so a row that lies exactly on either edge
		/// of the height or width window is included.
		/// </summary>
		private static string sqlByRanges { get { return sql + @" where serie = '{0}' and hoehe >= {1} and hoehe <= {2} and breite >= {3} and breite <= {4}"; } }
		private static string sqlByRangesAndConfig { get { return sql + @" where serie = '{0}' and hoehe >= {1} and hoehe <= {2} and breite >= {3} and breite <= {4} and OCOption = '{5}'"; } }

		#endregion
		#region Columns

		/// <summary>
		/// Ordinals run from Serie = 0 to OCOption = 6 and match the indices used by the getters
		/// below.
		/// </summary>
		public enum Column
		{
			Serie = 0,
			Durchmesser,
			Hoehe,
			Breite,
			Gewicht,
			ReduziertesGewicht,
			OCOption,
		};
		#endregion
		#region Lookups        	
			/// <summary>
			/// Looks up one weight by series and exact sizes, where a null size matches a NULL
			/// column. For example, serie "S'1" with durchmesser null, hoehe 400 and breite 600
			/// produces "where serie = 'S''1' and durchmesser is Null and hoehe = 400 and breite =
			/// 600". The method returns null when no row matches and throws when more than one row
			/// matches.
			/// </summary>
			public static FireDamper_GewichtLegacy GetWeightBySize(string serie, int? durchmesser, int? hoehe, int? breite, DbConnection cn){
				// Each nullable size becomes the comparison text that sqlBySize expects, which is
				// "is Null" for null and "= n" otherwise.
				string durchmesserStr = (durchmesser==null) ? "is Null" : String.Format("= {0}", durchmesser);
				string hoeheStr = (hoehe==null) ? "is Null" : String.Format("= {0}", hoehe);
				string breiteStr = (breite==null) ? "is Null" : String.Format("= {0}", breite);
                
                var gewichtList = new CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy>(String.Format(FireDamper_GewichtLegacy.sqlBySize, EscapeSql(serie), durchmesserStr, hoeheStr, breiteStr), cn);

				// The duplicate check runs before the empty check. A caller therefore gets either
				// the single matching row, null, or a DataException, and never an arbitrary pick
				// among several rows.
				if (gewichtList.Count > 1){
					// GetValue renders each size as the same "is Null" or "= n" text that was used
					// in the query.
					throw new System.Data.DataException(String.Format("No Gewicht for {0}  with durchmesser {1} , hoehe {2} , breite {3} exists.", serie, GetValue(durchmesser), GetValue(hoehe), GetValue(breite)));
				}
				 if (gewichtList.Count == 0) {
                    return null;
                }
                return gewichtList.First();
            }
			/// <summary>
			/// The diameter and configuration overload. The config value is quote-escaped like
			/// serie, while durchmesser is formatted directly as a number. As in the size lookup,
			/// zero rows give null and more than one row gives a DataException.
			/// </summary>
			public static FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int? durchmesser, string config, DbConnection cn){
				
                var gewichtList = new CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy>(String.Format(FireDamper_GewichtLegacy.sqlByDiameterAndConfig, EscapeSql(serie), durchmesser, EscapeSql(config)), cn);

				if (gewichtList.Count > 1) {
					throw new System.Data.DataException(String.Format("No Gewicht for {0} with durchmesser {1} and config {2} exists.", serie, GetValue(durchmesser), config));
				}
				if (gewichtList.Count == 0) {
                    return null;
                }
                return gewichtList.First();
            }
			/// <summary>
			/// The height, width and configuration overload. Height and width are non-nullable
			/// here, so they always compare with "=". It keeps the same rule: null for no match, an
			/// exception for more than one match.
			/// </summary>
			public static FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int hoehe, int breite, string config, DbConnection cn){
				
                var gewichtList = new CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy>(String.Format(FireDamper_GewichtLegacy.sqlBySizeAndConfig, EscapeSql(serie), hoehe, breite, EscapeSql(config)), cn);

				if (gewichtList.Count > 1) {
					throw new System.Data.DataException(String.Format("No Gewicht for {0} with hoehe {1}, breite {2} and config {3} exists.", serie, hoehe, breite, config));
				}
				if (gewichtList.Count == 0) {
                    return null;
                }
                return gewichtList.First();
            }
			/// <summary>
			/// Returns every row of the series inside a window around the given size, with no
			/// uniqueness check, so the result can be empty. The window runs from hoehe -
			/// rangeMinHeight to hoehe + rangeMaxHeight. For example, hoehe 400 with rangeMinHeight
			/// 50 and rangeMaxHeight 100 covers heights 350 to 500. Width works the same way with
			/// its own two offsets.
			/// </summary>
			public static CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy> GetWeightsInRangeOfSize(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, DbConnection cn){
				
                return new CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy>(String.Format(FireDamper_GewichtLegacy.sqlByRanges, EscapeSql(serie), hoehe-rangeMinHeight, hoehe+rangeMaxHeight, breite-rangeMinWidht, breite+rangeMaxWidth), cn);

			}
			/// <summary>
			/// Works the same as GetWeightsInRangeOfSize but also requires an exact OCOption match.
			/// The config value is quote-escaped before it is placed in the sixth placeholder.
			/// </summary>
			public static CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy> GetWeightsInRangeOfSizeAndConfiguration(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, string config, DbConnection cn){
				
                return new CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy>(String.Format(FireDamper_GewichtLegacy.sqlByRangesAndConfig, EscapeSql(serie), hoehe-rangeMinHeight, hoehe+rangeMaxHeight, breite-rangeMinWidht, breite+rangeMaxWidth, EscapeSql(config)), cn);

			}

		#endregion
		/// <summary>
		/// Formats a nullable number as comparison text for the exception messages. For example,
		/// 400 gives "= 400" and null gives "is Null".
		/// </summary>
		private static string GetValue(int? wert){
			return (wert==null) ? "is Null" : "= "+ wert.Value.ToString();
		}

		/// <summary>
		/// Doubles every single quote so the value stays inside its SQL string literal; for
		/// example, O'C becomes O''C. A null value is returned unchanged.
		/// </summary>
		private static string EscapeSql(string wert){
			return (wert==null) ? null : wert.Replace("'", "''");
		}
	
        /// <summary>
        /// Parameterless constructor, hidden from editor completion by EditorBrowsableState.Never.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public FireDamper_GewichtLegacy()
            : base()
        {
        }

        /// <summary>
        /// Passes the reader to the base class. The property getters then read that row's values by
        /// column index.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public FireDamper_GewichtLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }

		#region Properties

        [System.ComponentModel.DisplayName("Serie")]		
        public virtual string Serie
        {
            // The index comes from the Column enum, so it lines up with the select list built from
            // the same enum. The empty setter discards any assigned value.
            get { return GetStringValue((int)Column.Serie); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Durchmesser")]		
        public virtual int? Durchmesser
        {
            // The size columns are nullable. This is the value that the "is Null" comparisons in
            // the lookups test against.
            get { return GetNullableValue<int>((int)Column.Durchmesser); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Hoehe")]		
        public virtual int? Hoehe
        {
            get { return GetNullableValue<int>((int)Column.Hoehe); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Breite")]		
        public virtual int? Breite
        {
            get { return GetNullableValue<int>((int)Column.Breite); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Gewicht")]		
        public virtual decimal Gewicht
        {
            // Gewicht is read as a non-nullable decimal, while ReduziertesGewicht just below is
            // nullable.
            get { return GetNonNullableValue<decimal>((int)Column.Gewicht); }
            set {}
        }  

        [System.ComponentModel.DisplayName("ReduziertesGewicht")]		
        public virtual decimal? ReduziertesGewicht
        {
            get { return GetNullableValue<decimal>((int)Column.ReduziertesGewicht); }
            set {}
        }  

        [System.ComponentModel.DisplayName("OCOption")]		
        public virtual string OCOption
        {
            get { return GetStringValue((int)Column.OCOption); }
            set {}
        }  
		#endregion

        /// <summary>
        /// Loads every row of the table with no filter.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy> GetList(DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition's ToQuery text is joined directly after the table name with nothing
        /// inserted between them, so the condition supplies all of the filter text itself.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<FireDamper_GewichtLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
   }
}

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// One row of the FireDamper_Koeff table: a series, a frequency and the coefficients K4 to K8.
    /// It has only the generic list loaders and no keyed lookup.
    /// </summary>
    public class FireDamper_KoeffLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
		#region SQL
		/// <summary>
		/// Like the weight table, this table is qualified with the dbo schema. The column list
		/// again comes from the enum names in declaration order.
		/// </summary>
		private static string sql = String.Format("select {0} from [dbo].[FireDamper_Koeff]", 
			String.Join(", ", Enum.GetNames(typeof(Column))));
		#endregion
		#region Columns

		/// <summary>
		/// Frequency and K4 to K8 are all read as non-nullable decimals at indices 1 to 6.
		/// </summary>
		public enum Column
		{
			Serie = 0,
			Frequency,
			K4,
			K5,
			K6,
			K7,
			K8,
		};
		#endregion

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public FireDamper_KoeffLegacy()
            : base()
        {
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public FireDamper_KoeffLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }

		#region Properties

        [System.ComponentModel.DisplayName("Serie")]		
        public virtual string Serie
        {
            // Serie is read with GetStringValue, which is the same helper the weight class uses
            // for its series column.
            get { return GetStringValue((int)Column.Serie); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Frequency")]		
        public virtual decimal Frequency
        {
            // Frequency and every coefficient are read as non-nullable decimals, so each of these
            // columns is expected to hold a value.
            get { return GetNonNullableValue<decimal>((int)Column.Frequency); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K4")]		
        public virtual decimal K4
        {
            get { return GetNonNullableValue<decimal>((int)Column.K4); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K5")]		
        public virtual decimal K5
        {
            get { return GetNonNullableValue<decimal>((int)Column.K5); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K6")]		
        public virtual decimal K6
        {
            get { return GetNonNullableValue<decimal>((int)Column.K6); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K7")]		
        public virtual decimal K7
        {
            get { return GetNonNullableValue<decimal>((int)Column.K7); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K8")]		
        public virtual decimal K8
        {
            get { return GetNonNullableValue<decimal>((int)Column.K8); }
            set {}
        }  
		#endregion

        /// <summary>
        /// Loads all coefficient rows without a filter.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<FireDamper_KoeffLegacy> GetList(DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<FireDamper_KoeffLegacy>(sql, cn);
        }

        /// <summary>
        /// Appends the condition's ToQuery text directly to the select statement, in the same way
        /// as the other GetList overloads.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<FireDamper_KoeffLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<FireDamper_KoeffLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
   }
}

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// One row of the FireSmokeProtection_Dampers_Aerodynamic_Data table: a type, an attachment and
    /// a mode with the coefficients K1 to K3, keyed by Id.
    /// </summary>
    public class FireSmokeProtection_Dampers_Aerodynamic_DataLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
		#region SQL
		/// <summary>
		/// This table name has no schema prefix, unlike the two FireDamper tables.
		/// </summary>
		private static string sql = String.Format("select {0} from [FireSmokeProtection_Dampers_Aerodynamic_Data]", 
			String.Join(", ", Enum.GetNames(typeof(Column))));
		#endregion
		#region Columns

		/// <summary>
		/// Id is last, at index 6.
		/// </summary>
		public enum Column
		{
			Type = 0,
			Attachment,
			Mode,
			K1,
			K2,
			K3,
			Id,
		};
		#endregion

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public FireSmokeProtection_Dampers_Aerodynamic_DataLegacy()
            : base()
        {
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public FireSmokeProtection_Dampers_Aerodynamic_DataLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }

		#region Properties

        [System.ComponentModel.DisplayName("Type")]		
        public virtual string Type
        {
            // Type uses GetStringValue, while Attachment and Mode below use GetNullOrStringValue.
            get { return GetStringValue((int)Column.Type); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Attachment")]		
        public virtual string Attachment
        {
            get { return GetNullOrStringValue((int)Column.Attachment); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Mode")]		
        public virtual string Mode
        {
            get { return GetNullOrStringValue((int)Column.Mode); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1")]		
        public virtual double? K1
        {
            // K1 to K3 are nullable doubles here, unlike the non-nullable decimal coefficients in
            // the Koeff class.
            get { return GetNullableValue<double>((int)Column.K1); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2")]		
        public virtual double? K2
        {
            get { return GetNullableValue<double>((int)Column.K2); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K3")]		
        public virtual double? K3
        {
            get { return GetNullableValue<double>((int)Column.K3); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Id")]		
        public virtual int Id
        {
            // Id is the last column at index 6. GetByKey filters on it.
            get { return GetNonNullableValue<int>((int)Column.Id); }
            set {}
        }  
		#endregion

        /// <summary>
        /// Loads all aerodynamic rows without a filter.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> GetList(DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy>(sql, cn);
        }

        /// <summary>
        /// Both GetByKey and external callers build their filtered queries through this overload.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
   /// <summary>
   /// Wraps a single EqualCondition on Id in an AndCondition and returns the first row of the
   /// result. Unlike the weight lookups, it has no count check and no null return for an empty
   /// result.
   /// </summary>
   internal static FireSmokeProtection_Dampers_Aerodynamic_DataLegacy GetByKey(int id, DbConnection cn)
   {   
       return GetList(new AndCondition(new List<IWhereCondition>() { 
			new EqualCondition(Column.Id, id)			}.ToArray()), cn).First();  
   }
    }
}

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// One row of the Grilles_Acoustic_Data table, keyed by Id. It holds descriptive text columns
    /// followed by paired K1/K2 coefficients for each octave band from 63 to 8k, plus LWA and other
    /// factors.
    /// </summary>
    public class Grilles_Acoustic_DataLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
		#region SQL
		/// <summary>
		/// This table name also has no schema prefix. The select list spans all 39 enum names.
		/// </summary>
		private static string sql = String.Format("select {0} from [Grilles_Acoustic_Data]", 
			String.Join(", ", Enum.GetNames(typeof(Column))));
		#endregion
		#region Columns

		/// <summary>
		/// There are 39 columns, from Id = 0 to Active = 38. Each getter index below matches one of
		/// these positions.
		/// </summary>
		public enum Column
		{
			Id = 0,
			Ordercode,
			Type,
			Version,
			RearAssembly,
			SupplyReturn,
			ThrottleDamper,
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
			K2_LWA,
			K3_LWA,
			K3,
			K4_vFR_Vgeo,
			K5,
			K6,
			K7,
			K8,
			DH,
			DL,
			Active,
		};
		#endregion

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public Grilles_Acoustic_DataLegacy()
            : base()
        {
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public Grilles_Acoustic_DataLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }

		#region Properties

        [System.ComponentModel.DisplayName("Id")]		
        public virtual int Id
        {
            // Id is at index 0 here, while the aerodynamic class places it last. Each class's enum
            // alone decides where each value sits.
            get { return GetNonNullableValue<int>((int)Column.Id); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Ordercode")]		
        public virtual string Ordercode
        {
            // Ordercode is the only text column read with GetNullOrStringValue. Type,
            // RearAssembly, SupplyReturn, ThrottleDamper and Category use GetStringValue.
            get { return GetNullOrStringValue((int)Column.Ordercode); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Type")]		
        public virtual string Type
        {
            get { return GetStringValue((int)Column.Type); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Version")]		
        public virtual int? Version
        {
            // Version is nullable, so a row may have no version value.
            get { return GetNullableValue<int>((int)Column.Version); }
            set {}
        }  

        [System.ComponentModel.DisplayName("RearAssembly")]		
        public virtual string RearAssembly
        {
            get { return GetStringValue((int)Column.RearAssembly); }
            set {}
        }  

        [System.ComponentModel.DisplayName("SupplyReturn")]		
        public virtual string SupplyReturn
        {
            get { return GetStringValue((int)Column.SupplyReturn); }
            set {}
        }  

        [System.ComponentModel.DisplayName("ThrottleDamper")]		
        public virtual string ThrottleDamper
        {
            get { return GetStringValue((int)Column.ThrottleDamper); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Category")]		
        public virtual string Category
        {
            get { return GetStringValue((int)Column.Category); }
            set {}
        }  

        [System.ComponentModel.DisplayName("OffsetDeltaL")]		
        public virtual double? OffsetDeltaL
        {
            // OffsetDeltaL and K2_DP are the only nullable doubles in this class. Every other
            // coefficient is read as a non-nullable double.
            get { return GetNullableValue<double>((int)Column.OffsetDeltaL); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_Dp")]		
        public virtual double K1_Dp
        {
            // K1_Dp is non-nullable even though its partner K2_DP is nullable.
            get { return GetNonNullableValue<double>((int)Column.K1_Dp); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_DP")]		
        public virtual double? K2_DP
        {
            get { return GetNullableValue<double>((int)Column.K2_DP); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_63")]		
        public virtual double K1_63
        {
            // The K1_/K2_ pairs from 63 to 8k follow one another, so each band's two values sit at
            // adjacent indices. For example, K1_63 is at 11 and K2_63 is at 12.
            get { return GetNonNullableValue<double>((int)Column.K1_63); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_63")]		
        public virtual double K2_63
        {
            get { return GetNonNullableValue<double>((int)Column.K2_63); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_125")]		
        public virtual double K1_125
        {
            get { return GetNonNullableValue<double>((int)Column.K1_125); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_125")]		
        public virtual double K2_125
        {
            get { return GetNonNullableValue<double>((int)Column.K2_125); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_250")]		
        public virtual double K1_250
        {
            get { return GetNonNullableValue<double>((int)Column.K1_250); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_250")]		
        public virtual double K2_250
        {
            get { return GetNonNullableValue<double>((int)Column.K2_250); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_500")]		
        public virtual double K1_500
        {
            get { return GetNonNullableValue<double>((int)Column.K1_500); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_500")]		
        public virtual double K2_500
        {
            get { return GetNonNullableValue<double>((int)Column.K2_500); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_1k")]		
        public virtual double K1_1k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_1k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_1k")]		
        public virtual double K2_1k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_1k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_2k")]		
        public virtual double K1_2k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_2k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_2k")]		
        public virtual double K2_2k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_2k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_4k")]		
        public virtual double K1_4k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_4k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_4k")]		
        public virtual double K2_4k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_4k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_8k")]		
        public virtual double K1_8k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_8k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_8k")]		
        public virtual double K2_8k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_8k); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K1_LWA")]		
        public virtual double K1_LWA
        {
            // K1_LWA, K2_LWA and K3_LWA come right after the octave bands, at indices 27 to 29.
            get { return GetNonNullableValue<double>((int)Column.K1_LWA); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K2_LWA")]		
        public virtual double K2_LWA
        {
            get { return GetNonNullableValue<double>((int)Column.K2_LWA); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K3_LWA")]		
        public virtual double K3_LWA
        {
            get { return GetNonNullableValue<double>((int)Column.K3_LWA); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K3")]		
        public virtual double K3
        {
            get { return GetNonNullableValue<double>((int)Column.K3); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K4_vFR_Vgeo")]		
        public virtual double K4_vFR_Vgeo
        {
            get { return GetNonNullableValue<double>((int)Column.K4_vFR_Vgeo); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K5")]		
        public virtual double K5
        {
            get { return GetNonNullableValue<double>((int)Column.K5); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K6")]		
        public virtual double K6
        {
            get { return GetNonNullableValue<double>((int)Column.K6); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K7")]		
        public virtual double K7
        {
            get { return GetNonNullableValue<double>((int)Column.K7); }
            set {}
        }  

        [System.ComponentModel.DisplayName("K8")]		
        public virtual double K8
        {
            get { return GetNonNullableValue<double>((int)Column.K8); }
            set {}
        }  

        [System.ComponentModel.DisplayName("DH")]		
        public virtual int DH
        {
            // DH, DL and Active are read as non-nullable ints at indices 36 to 38.
            get { return GetNonNullableValue<int>((int)Column.DH); }
            set {}
        }  

        [System.ComponentModel.DisplayName("DL")]		
        public virtual int DL
        {
            get { return GetNonNullableValue<int>((int)Column.DL); }
            set {}
        }  

        [System.ComponentModel.DisplayName("Active")]		
        public virtual int Active
        {
            // Active is exposed as a plain int. No query in this class filters on it.
            get { return GetNonNullableValue<int>((int)Column.Active); }
            set {}
        }  
		#endregion

        /// <summary>
        /// Loads every grille row without a filter. Nothing in this class restricts the result by
        /// Active.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<Grilles_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<Grilles_Acoustic_DataLegacy>(sql, cn);
        }

        /// <summary>
        /// Appends the condition's ToQuery text directly to the select statement, the same way as
        /// the other classes.
        /// </summary>
        internal static CYSADEX.Data.DataCollections.DataCollection<Grilles_Acoustic_DataLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            return new CYSADEX.Data.DataCollections.DataCollection<Grilles_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
   /// <summary>
   /// Matches rows on Id through a single-condition AndCondition and returns the first result. It
   /// has no count check, like the aerodynamic GetByKey.
   /// </summary>
   internal static Grilles_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
   {   
       return GetList(new AndCondition(new List<IWhereCondition>() { 
			new EqualCondition(Column.Id, id)			}.ToArray()), cn).First();  
   }
    }
}
