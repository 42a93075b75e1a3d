/*
 * Maps rows of the dbo.AWSExt_DID614_AcousticData table onto read-only DataCollectionItem objects.
 * The Column enum ties both ends together. Its names, in value order, become the select list in
 * sql, and its values are the ordinals each property getter passes to the base class accessors, so
 * a column's position in the query and its index in the getter agree. GetList hands that select,
 * optionally followed by a condition's query text, to a DataCollection, and GetByKey narrows it to
 * one OrderCode. Every setter is empty, so the objects only expose what was loaded.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;
using System.ComponentModel;
using CYSADEX.Core.Caching;
using System.Linq;
using System.Collections.Generic;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// One instance stands for one row of the acoustic table; values are read through the inherited
	/// accessors by column ordinal, and the class holds no state of its own beyond the shared sql
	/// text.
	/// </summary>
	public class AWSExt_DID614_AcousticDataLegacy : DataCollectionItem 
	{ 
		/// <summary>
		/// Each member name must equal a table column name, and values must run 0, 1, 2 … without
		/// gaps, because sql lists Enum.GetNames (ordered by value) and the getters read by
		/// (int)Column. For example, S_LD = 66 is the 67th name in the select, so ordinal 66 of the
		/// reader is S_LD. Adding a column means appending a name with the next value (67) and a
		/// matching property; renumbering or renaming a member shifts or breaks the query.
		/// </summary>
		public enum Column
		{
			OrderCode = 0,
			Serie = 1, 
			Nominal_Length = 2, 
			Supply_Return = 3, 
			Front = 4, 
			Spigot_Quantity = 5, 
			Spigot_Size = 6, 
			Spigot_Orientation = 7, 
			Nozzle_Type = 8, 
			Nozzle_Size = 9, 
			Nozzle_Quantity = 10, 
			ANozzleGeo = 11, 
			Category = 12, 
			Offset_DeltaL = 13, 
			No1_K1_dP = 14, 
			No1_K2_dP = 15, 
			/// <summary>
			/// K1 and K2 alternate for each of the eight suffixes 0063 to 8000, so members 16 to 31
			/// form eight K1/K2 pairs.
			/// </summary>
			No3_No5_K1_0063 = 16, 
			No3_No5_K2_0063 = 17, 
			No3_No5_K1_0125 = 18, 
			No3_No5_K2_0125 = 19, 
			No3_No5_K1_0250 = 20, 
			No3_No5_K2_0250 = 21, 
			No3_No5_K1_0500 = 22, 
			No3_No5_K2_0500 = 23, 
			No3_No5_K1_1000 = 24, 
			No3_No5_K2_1000 = 25, 
			No3_No5_K1_2000 = 26, 
			No3_No5_K2_2000 = 27, 
			No3_No5_K1_4000 = 28, 
			No3_No5_K2_4000 = 29, 
			No3_No5_K1_8000 = 30, 
			No3_No5_K2_8000 = 31, 
			No2_K1_LWA = 32, 
			No2_K2_LWA = 33, 
			/// <summary>
			/// The DLDER and DLDSR groups each repeat the same eight suffixes: first all
			/// without_lining (34 to 49), then all with_lining (50 to 65).
			/// </summary>
			DLDER_0063_without_lining = 34, 
			DLDER_0125_without_lining = 35, 
			DLDER_0250_without_lining = 36, 
			DLDER_0500_without_lining = 37, 
			DLDER_1000_without_lining = 38, 
			DLDER_2000_without_lining = 39, 
			DLDER_4000_without_lining = 40, 
			DLDER_8000_without_lining = 41, 
			DLDSR_0063_without_lining = 42, 
			DLDSR_0125_without_lining = 43, 
			DLDSR_0250_without_lining = 44, 
			DLDSR_0500_without_lining = 45, 
			DLDSR_1000_without_lining = 46, 
			DLDSR_2000_without_lining = 47, 
			DLDSR_4000_without_lining = 48, 
			DLDSR_8000_without_lining = 49, 
			DLDER_0063_with_lining = 50, 
			DLDER_0125_with_lining = 51, 
			DLDER_0250_with_lining = 52, 
			DLDER_0500_with_lining = 53, 
			DLDER_1000_with_lining = 54, 
			DLDER_2000_with_lining = 55, 
			DLDER_4000_with_lining = 56, 
			DLDER_8000_with_lining = 57, 
			DLDSR_0063_with_lining = 58, 
			DLDSR_0125_with_lining = 59, 
			DLDSR_0250_with_lining = 60, 
			DLDSR_0500_with_lining = 61, 
			DLDSR_1000_with_lining = 62, 
			DLDSR_2000_with_lining = 63, 
			DLDSR_4000_with_lining = 64, 
			DLDSR_8000_with_lining = 65, 
			S_LD = 66
		}

		#region static members

		/// <summary>
		/// Unfiltered form: the query text and connection go straight to DataCollection. No
		/// ordering clause is added, so row order is whatever the database returns.
		/// </summary>
		internal static DataCollection<AWSExt_DID614_AcousticDataLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<AWSExt_DID614_AcousticDataLegacy>(sql, cn);
		}

		/// <summary>
		/// The condition's ToQuery text is appended directly after the table name with no space or
		/// keyword added, so that text has to carry its own leading separator and WHERE. A null
		/// condition throws NullReferenceException before any query is built.
		/// </summary>
		internal static DataCollection<AWSExt_DID614_AcousticDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<AWSExt_DID614_AcousticDataLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// Wraps a single EqualCondition on OrderCode in an AndCondition and reuses the filtered
		/// GetList. Only the first row returned is kept, so duplicate order codes are not reported.
		/// If no row matches, LINQ's First throws InvalidOperationException instead of returning
		/// null.
		/// </summary>
		internal static AWSExt_DID614_AcousticDataLegacy GetByKey(string orderCode, DbConnection cn)
		{			
			return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.OrderCode, orderCode) }.ToArray()), cn).First();
		}		
		#endregion

		#region constructors

		/// <summary>
		/// Hidden from IntelliSense by EditorBrowsable; does not pass a reader to the base class.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AWSExt_DID614_AcousticDataLegacy() { }

		/// <summary>
		/// Passes the reader to the DataCollectionItem base. The getters read values by Column
		/// ordinal, so the reader's columns must follow the sql select order.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AWSExt_DID614_AcousticDataLegacy(IDataReader rdr):base(rdr) { }

		#endregion		
		/// <summary>
		/// Built once when the type initializes, before any static method runs, so its place after
		/// GetList does not matter. It expands to "select OrderCode, Serie, …, S_LD from" the
		/// table, with names joined by ", " and left unbracketed.
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[AWSExt_DID614_AcousticData]", string.Join(", ", Enum.GetNames(typeof(Column))));
		
		#region public properties

		/// <summary>
		/// OrderCode, the key used by GetByKey, is read with GetStringValue, while the other text
		/// columns use GetNullOrStringValue. The empty setter discards any assignment, so the
		/// getter keeps returning the loaded value; the same holds for every property here.
		/// </summary>
		[DisplayName("OrderCode")]
		public virtual string OrderCode
		{
			get { return GetStringValue((int)Column.OrderCode); }
			set { }
		}

		[DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetNullOrStringValue((int)Column.Serie); }
			set { }
		}

		[DisplayName("Nominal_Length")]
		public virtual string Nominal_Length
		{
			get { return GetNullOrStringValue((int)Column.Nominal_Length); }
			set { }
		}

		[DisplayName("Supply_Return")]
		public virtual string Supply_Return
		{
			get { return GetNullOrStringValue((int)Column.Supply_Return); }
			set { }
		}

		[DisplayName("Front")]
		public virtual string Front
		{
			get { return GetNullOrStringValue((int)Column.Front); }
			set { }
		}

		/// <summary>
		/// Spigot_Quantity and Spigot_Size come back as int?, while Nozzle_Quantity and Nozzle_Size
		/// are read as strings.
		/// </summary>
		[DisplayName("Spigot_Quantity")]
		public virtual  int?  Spigot_Quantity
		{
			get { return GetNullableValue<int>((int)Column.Spigot_Quantity); }
			set { }
		}

		[DisplayName("Spigot_Size")]
		public virtual  int?  Spigot_Size
		{
			get { return GetNullableValue<int>((int)Column.Spigot_Size); }
			set { }
		}

		[DisplayName("Spigot_Orientation")]
		public virtual string Spigot_Orientation
		{
			get { return GetNullOrStringValue((int)Column.Spigot_Orientation); }
			set { }
		}

		[DisplayName("Nozzle_Type")]
		public virtual string Nozzle_Type
		{
			get { return GetNullOrStringValue((int)Column.Nozzle_Type); }
			set { }
		}

		[DisplayName("Nozzle_Size")]
		public virtual string Nozzle_Size
		{
			get { return GetNullOrStringValue((int)Column.Nozzle_Size); }
			set { }
		}

		[DisplayName("Nozzle_Quantity")]
		public virtual string Nozzle_Quantity
		{
			get { return GetNullOrStringValue((int)Column.Nozzle_Quantity); }
			set { }
		}

		/// <summary>
		/// From here down to S_LD, the numeric columns are read as double?, apart from Category,
		/// which is int?.
		/// </summary>
		[DisplayName("ANozzleGeo")]
		public virtual  double?  ANozzleGeo
		{
			get { return GetNullableValue<double>((int)Column.ANozzleGeo); }
			set { }
		}

		[DisplayName("Category")]
		public virtual  int?  Category
		{
			get { return GetNullableValue<int>((int)Column.Category); }
			set { }
		}

		[DisplayName("Offset_DeltaL")]
		public virtual  double?  Offset_DeltaL
		{
			get { return GetNullableValue<double>((int)Column.Offset_DeltaL); }
			set { }
		}

		[DisplayName("No1_K1_dP")]
		public virtual  double?  No1_K1_dP
		{
			get { return GetNullableValue<double>((int)Column.No1_K1_dP); }
			set { }
		}

		[DisplayName("No1_K2_dP")]
		public virtual  double?  No1_K2_dP
		{
			get { return GetNullableValue<double>((int)Column.No1_K2_dP); }
			set { }
		}

		/// <summary>
		/// Properties mirror the enum order, but each getter casts its own Column member.
		/// Reordering properties is harmless, but pointing a getter at a different member reads
		/// another column.
		/// </summary>
		[DisplayName("No3_No5_K1_0063")]
		public virtual  double?  No3_No5_K1_0063
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_0063); }
			set { }
		}

		[DisplayName("No3_No5_K2_0063")]
		public virtual  double?  No3_No5_K2_0063
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_0063); }
			set { }
		}

		[DisplayName("No3_No5_K1_0125")]
		public virtual  double?  No3_No5_K1_0125
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_0125); }
			set { }
		}

		[DisplayName("No3_No5_K2_0125")]
		public virtual  double?  No3_No5_K2_0125
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_0125); }
			set { }
		}

		[DisplayName("No3_No5_K1_0250")]
		public virtual  double?  No3_No5_K1_0250
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_0250); }
			set { }
		}

		[DisplayName("No3_No5_K2_0250")]
		public virtual  double?  No3_No5_K2_0250
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_0250); }
			set { }
		}

		[DisplayName("No3_No5_K1_0500")]
		public virtual  double?  No3_No5_K1_0500
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_0500); }
			set { }
		}

		[DisplayName("No3_No5_K2_0500")]
		public virtual  double?  No3_No5_K2_0500
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_0500); }
			set { }
		}

		[DisplayName("No3_No5_K1_1000")]
		public virtual  double?  No3_No5_K1_1000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_1000); }
			set { }
		}

		[DisplayName("No3_No5_K2_1000")]
		public virtual  double?  No3_No5_K2_1000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_1000); }
			set { }
		}

		[DisplayName("No3_No5_K1_2000")]
		public virtual  double?  No3_No5_K1_2000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_2000); }
			set { }
		}

		[DisplayName("No3_No5_K2_2000")]
		public virtual  double?  No3_No5_K2_2000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_2000); }
			set { }
		}

		[DisplayName("No3_No5_K1_4000")]
		public virtual  double?  No3_No5_K1_4000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_4000); }
			set { }
		}

		[DisplayName("No3_No5_K2_4000")]
		public virtual  double?  No3_No5_K2_4000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_4000); }
			set { }
		}

		[DisplayName("No3_No5_K1_8000")]
		public virtual  double?  No3_No5_K1_8000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K1_8000); }
			set { }
		}

		[DisplayName("No3_No5_K2_8000")]
		public virtual  double?  No3_No5_K2_8000
		{
			get { return GetNullableValue<double>((int)Column.No3_No5_K2_8000); }
			set { }
		}

		[DisplayName("No2_K1_LWA")]
		public virtual  double?  No2_K1_LWA
		{
			get { return GetNullableValue<double>((int)Column.No2_K1_LWA); }
			set { }
		}

		[DisplayName("No2_K2_LWA")]
		public virtual  double?  No2_K2_LWA
		{
			get { return GetNullableValue<double>((int)Column.No2_K2_LWA); }
			set { }
		}

		/// <summary>
		/// Sixteen without_lining columns, DLDER then DLDSR, each across the suffixes 0063 to 8000.
		/// The with_lining block further down repeats the same layout at ordinals 50 to 65.
		/// </summary>
		[DisplayName("DLDER_0063_without_lining")]
		public virtual  double?  DLDER_0063_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0063_without_lining); }
			set { }
		}

		[DisplayName("DLDER_0125_without_lining")]
		public virtual  double?  DLDER_0125_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0125_without_lining); }
			set { }
		}

		[DisplayName("DLDER_0250_without_lining")]
		public virtual  double?  DLDER_0250_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0250_without_lining); }
			set { }
		}

		[DisplayName("DLDER_0500_without_lining")]
		public virtual  double?  DLDER_0500_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0500_without_lining); }
			set { }
		}

		[DisplayName("DLDER_1000_without_lining")]
		public virtual  double?  DLDER_1000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_1000_without_lining); }
			set { }
		}

		[DisplayName("DLDER_2000_without_lining")]
		public virtual  double?  DLDER_2000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_2000_without_lining); }
			set { }
		}

		[DisplayName("DLDER_4000_without_lining")]
		public virtual  double?  DLDER_4000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_4000_without_lining); }
			set { }
		}

		[DisplayName("DLDER_8000_without_lining")]
		public virtual  double?  DLDER_8000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_8000_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_0063_without_lining")]
		public virtual  double?  DLDSR_0063_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0063_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_0125_without_lining")]
		public virtual  double?  DLDSR_0125_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0125_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_0250_without_lining")]
		public virtual  double?  DLDSR_0250_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0250_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_0500_without_lining")]
		public virtual  double?  DLDSR_0500_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0500_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_1000_without_lining")]
		public virtual  double?  DLDSR_1000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_1000_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_2000_without_lining")]
		public virtual  double?  DLDSR_2000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_2000_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_4000_without_lining")]
		public virtual  double?  DLDSR_4000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_4000_without_lining); }
			set { }
		}

		[DisplayName("DLDSR_8000_without_lining")]
		public virtual  double?  DLDSR_8000_without_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_8000_without_lining); }
			set { }
		}

		[DisplayName("DLDER_0063_with_lining")]
		public virtual  double?  DLDER_0063_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0063_with_lining); }
			set { }
		}

		[DisplayName("DLDER_0125_with_lining")]
		public virtual  double?  DLDER_0125_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0125_with_lining); }
			set { }
		}

		[DisplayName("DLDER_0250_with_lining")]
		public virtual  double?  DLDER_0250_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0250_with_lining); }
			set { }
		}

		[DisplayName("DLDER_0500_with_lining")]
		public virtual  double?  DLDER_0500_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_0500_with_lining); }
			set { }
		}

		[DisplayName("DLDER_1000_with_lining")]
		public virtual  double?  DLDER_1000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_1000_with_lining); }
			set { }
		}

		[DisplayName("DLDER_2000_with_lining")]
		public virtual  double?  DLDER_2000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_2000_with_lining); }
			set { }
		}

		[DisplayName("DLDER_4000_with_lining")]
		public virtual  double?  DLDER_4000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_4000_with_lining); }
			set { }
		}

		[DisplayName("DLDER_8000_with_lining")]
		public virtual  double?  DLDER_8000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDER_8000_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_0063_with_lining")]
		public virtual  double?  DLDSR_0063_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0063_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_0125_with_lining")]
		public virtual  double?  DLDSR_0125_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0125_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_0250_with_lining")]
		public virtual  double?  DLDSR_0250_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0250_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_0500_with_lining")]
		public virtual  double?  DLDSR_0500_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_0500_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_1000_with_lining")]
		public virtual  double?  DLDSR_1000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_1000_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_2000_with_lining")]
		public virtual  double?  DLDSR_2000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_2000_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_4000_with_lining")]
		public virtual  double?  DLDSR_4000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_4000_with_lining); }
			set { }
		}

		[DisplayName("DLDSR_8000_with_lining")]
		public virtual  double?  DLDSR_8000_with_lining
		{
			get { return GetNullableValue<double>((int)Column.DLDSR_8000_with_lining); }
			set { }
		}

		/// <summary>
		/// S_LD is the last column at ordinal 66; a column added after it needs ordinal 67 in
		/// Column and a property here.
		/// </summary>
		[DisplayName("S_LD")]
		public virtual  double?  S_LD
		{
			get { return GetNullableValue<double>((int)Column.S_LD); }
			set { }
		}

		#endregion
	}
}
