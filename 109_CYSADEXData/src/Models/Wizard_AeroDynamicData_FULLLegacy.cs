/*
 * Exposes each row of the [dbo].[Wizard_AeroDynamicData_FULL] table as an object with 61 typed,
 * read-only properties whose values come from the DataCollectionItem base class. The Column enum
 * drives both sides of the mapping. Its member names, in order, become the SELECT list, and each
 * property getter passes its own member, cast to an int, to a base accessor. The two static
 * GetList overloads hand the prepared query, optionally extended by a condition, to a
 * DataCollection together with a DbConnection to build the list. No setter stores anything, so an
 * instance only reports what the base class holds.
 */
using System;

using System.Linq;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Data;
using System.Data.Common;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	public class Wizard_AeroDynamicData_FULLLegacy : DataCollectionItem
	{
		/// <summary>
		/// This parameterless constructor is hidden from IntelliSense by EditorBrowsable(Never) but
		/// stays public and callable. It adds nothing beyond the base constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Wizard_AeroDynamicData_FULLLegacy()
			: base()
		{
		}

		/// <summary>
		/// Passes the reader straight to the base class. The integer each getter later passes is
		/// the Column ordinal, which matches that column's position in the SELECT list built from
		/// the sql field.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Wizard_AeroDynamicData_FULLLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		/// <summary>
		/// Built once at type initialization. Enum.GetNames returns the names sorted by value,
		/// which here is declaration order from 0, joined with ", ". This gives "select ID, Valid,
		/// Serie, MarketArea, ..., V_MIN_Old, V_MAX_Old from [dbo].[Wizard_AeroDynamicData_FULL]".
		/// There is no ORDER BY, so row order is whatever the server returns.
		/// </summary>
		private static string sql = String.Format("select {0} from [dbo].[Wizard_AeroDynamicData_FULL]", String.Join(", ", Enum.GetNames(typeof(Column))));
		
		/// <summary>
		/// Members take implicit values 0 to 60, so ID is 0, Valid is 1, V_MIN_Old is 59 and
		/// V_MAX_Old is 60. Every name is pasted into the SQL text, so it must equal a real column
		/// name. Inserting or reordering members shifts the ordinal of every later member and the
		/// SELECT list together.
		/// </summary>
		public enum Column
		{
			ID,
			Valid,
			Serie,
			MarketArea,
			AWSLength,
			NozzleType,
			DEFAULTTYPE,  
			SIZE,
			DTYP,
			TMIN,
			TMAX,
			MaxDB_S,
			MaxDB_E,
			V_MAX_S,
			V_MAX_E,
			V_MIN,
			V_Best,
			A_EFF,
			VP_MIN,
			VL_SPEZ,
			XK,
			VL_MIN_L,
			VL_MAX_L,
			VL_BEST_X,
			VL_MIN_A,
			VL_MAX_A,
			VL_VEXP,
			VL_C1,
			VL_C2,
			VL_AEXP,
			VL_D1,
			VL_D2,
			VL_D3,
			VL_MAX_AB,
			DT_C1,
			DT_C2,
			VH1_SPEZ,
			VH1_RASTER,
			VH1_MIN_H1,
			VH1_MAX_H1,
			VH1_BEST_H1,
			VH1_MIN_A,
			VH1_MAX_A,
			VH1_BEST_A,
			VH1_BEST_B,
			X_BEST,
			X_MIN,
			VEXPONENT,
			VH1_VARIANTEN,
			VH1_C1,
			VH1_C2,
			H1EXPONENT,
			H1_SPEZ,
			ET,
			DP_LWA_IND,
			DP_EXTRACTAIR,
			DP_SUPPLYAIR,
			XK_C1,
			XK_C2,
			V_MIN_Old,
			V_MAX_Old
		}
		
		/// <summary>
		/// ID, Valid, DEFAULTTYPE, DTYP, TMIN and TMAX are the six properties read with
		/// GetNonNullableValue and typed as plain value types. All other numeric properties return
		/// nullable types, so callers need a null check only for those.
		/// </summary>
		[DisplayName("ID")]
		public virtual Int32 ID
		{
			get { return GetNonNullableValue<Int32>((Int32)(Column.ID)); } 
			// The empty setter lets assignment compile, but the value is discarded. The getter
			// keeps returning what the base accessor reports, and this applies to every property
			// in the class.
			set {}
		}
		[DisplayName("Valid")]
		public virtual bool Valid
		{
			get { return GetNonNullableValue<bool>((Int32)(Column.Valid)); } 
			set {}
		}
		[DisplayName("Serie")]
		public virtual string Serie
		{
			// Serie, MarketArea, AWSLength and SIZE are read with GetStringValue, while NozzleType
			// uses a different base method.
			get { return GetStringValue((Int32)(Column.Serie)); } 
			set {}
		}
		[DisplayName("MarketArea")]
		public virtual string MarketArea
		{
			get { return GetStringValue((Int32)(Column.MarketArea)); } 
			set {}
		}
		[DisplayName("AWSLength")]
		public virtual string AWSLength
		{
			get { return GetStringValue((Int32)(Column.AWSLength)); } 
			set {}
		}
		[DisplayName("NozzleType")]
		public virtual string NozzleType
		{
			// NozzleType is the only property read through GetNullOrStringValue instead of
			// GetStringValue. Keep that accessor if this property is edited or copied.
			get { return GetNullOrStringValue((Int32)(Column.NozzleType)); } 
			set {}
		}
		[DisplayName("DEFAULTTYPE")]
		public virtual bool DEFAULTTYPE
		{
			get { return GetNonNullableValue<bool>((Int32)(Column.DEFAULTTYPE)); } 
			set {}
		}
		[DisplayName("SIZE")]
		public virtual string SIZE
		{
			get { return GetStringValue((Int32)(Column.SIZE)); } 
			set {}
		}
		[DisplayName("DTYP")]
		public virtual double DTYP
		{
			// DTYP, TMIN and TMAX request double from GetNonNullableValue. The type argument here
			// has to agree with the property type, or the code will not compile.
			get { return GetNonNullableValue<double>((Int32)(Column.DTYP)); } 
			set {}
		}
		[DisplayName("TMIN")]
		public virtual double TMIN
		{
			get { return GetNonNullableValue<double>((Int32)(Column.TMIN)); } 
			set {}
		}
		[DisplayName("TMAX")]
		public virtual double TMAX
		{
			get { return GetNonNullableValue<double>((Int32)(Column.TMAX)); } 
			set {}
		}
		/// <summary>
		/// From here on every getter uses GetNullableValue. The type argument is Int32 for MaxDB_S,
		/// MaxDB_E, VH1_VARIANTEN, DP_EXTRACTAIR and DP_SUPPLYAIR, and double for all the rest.
		/// </summary>
		[DisplayName("MaxDB_S")]
		public virtual Int32? MaxDB_S
		{
			get { return GetNullableValue<Int32>((Int32)(Column.MaxDB_S)); } 
			set {}
		}
		[DisplayName("MaxDB_E")]
		public virtual Int32? MaxDB_E
		{
			get { return GetNullableValue<Int32>((Int32)(Column.MaxDB_E)); } 
			set {}
		}
		[DisplayName("V_MAX_S")]
		public virtual double? V_MAX_S
		{
			get { return GetNullableValue<double>((Int32)(Column.V_MAX_S)); } 
			set {}
		}
		[DisplayName("V_MAX_E")]
		public virtual double? V_MAX_E
		{
			get { return GetNullableValue<double>((Int32)(Column.V_MAX_E)); } 
			set {}
		}
		[DisplayName("V_MIN")]
		public virtual double? V_MIN
		{
			get { return GetNullableValue<double>((Int32)(Column.V_MIN)); } 
			set {}
		}
		[DisplayName("V_Best")]
		public virtual double? V_Best
		{
			get { return GetNullableValue<double>((Int32)(Column.V_Best)); } 
			set {}
		}
		[DisplayName("A_EFF")]
		public virtual double? A_EFF
		{
			get { return GetNullableValue<double>((Int32)(Column.A_EFF)); } 
			set {}
		}
		[DisplayName("VP_MIN")]
		public virtual double? VP_MIN
		{
			get { return GetNullableValue<double>((Int32)(Column.VP_MIN)); } 
			set {}
		}
		[DisplayName("VL_SPEZ")]
		public virtual double? VL_SPEZ
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_SPEZ)); } 
			set {}
		}
		[DisplayName("XK")]
		public virtual double? XK
		{
			get { return GetNullableValue<double>((Int32)(Column.XK)); } 
			set {}
		}
		[DisplayName("VL_MIN_L")]
		public virtual double? VL_MIN_L
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_MIN_L)); } 
			set {}
		}
		[DisplayName("VL_MAX_L")]
		public virtual double? VL_MAX_L
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_MAX_L)); } 
			set {}
		}
		[DisplayName("VL_BEST_X")]
		public virtual double? VL_BEST_X
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_BEST_X)); } 
			set {}
		}
		[DisplayName("VL_MIN_A")]
		public virtual double? VL_MIN_A
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_MIN_A)); } 
			set {}
		}
		[DisplayName("VL_MAX_A")]
		public virtual double? VL_MAX_A
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_MAX_A)); } 
			set {}
		}
		[DisplayName("VL_VEXP")]
		public virtual double? VL_VEXP
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_VEXP)); } 
			set {}
		}
		[DisplayName("VL_C1")]
		public virtual double? VL_C1
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_C1)); } 
			set {}
		}
		[DisplayName("VL_C2")]
		public virtual double? VL_C2
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_C2)); } 
			set {}
		}
		[DisplayName("VL_AEXP")]
		public virtual double? VL_AEXP
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_AEXP)); } 
			set {}
		}
		[DisplayName("VL_D1")]
		public virtual double? VL_D1
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_D1)); } 
			set {}
		}
		[DisplayName("VL_D2")]
		public virtual double? VL_D2
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_D2)); } 
			set {}
		}
		[DisplayName("VL_D3")]
		public virtual double? VL_D3
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_D3)); } 
			set {}
		}
		[DisplayName("VL_MAX_AB")]
		public virtual double? VL_MAX_AB
		{
			get { return GetNullableValue<double>((Int32)(Column.VL_MAX_AB)); } 
			set {}
		}
		[DisplayName("DT_C1")]
		public virtual double? DT_C1
		{
			get { return GetNullableValue<double>((Int32)(Column.DT_C1)); } 
			set {}
		}
		[DisplayName("DT_C2")]
		public virtual double? DT_C2
		{
			get { return GetNullableValue<double>((Int32)(Column.DT_C2)); } 
			set {}
		}
		[DisplayName("VH1_SPEZ")]
		public virtual double? VH1_SPEZ
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_SPEZ)); } 
			set {}
		}
		[DisplayName("VH1_RASTER")]
		public virtual double? VH1_RASTER
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_RASTER)); } 
			set {}
		}
		[DisplayName("VH1_MIN_H1")]
		public virtual double? VH1_MIN_H1
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_MIN_H1)); } 
			set {}
		}
		[DisplayName("VH1_MAX_H1")]
		public virtual double? VH1_MAX_H1
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_MAX_H1)); } 
			set {}
		}
		[DisplayName("VH1_BEST_H1")]
		public virtual double? VH1_BEST_H1
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_BEST_H1)); } 
			set {}
		}
		[DisplayName("VH1_MIN_A")]
		public virtual double? VH1_MIN_A
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_MIN_A)); } 
			set {}
		}
		[DisplayName("VH1_MAX_A")]
		public virtual double? VH1_MAX_A
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_MAX_A)); } 
			set {}
		}
		[DisplayName("VH1_BEST_A")]
		public virtual double? VH1_BEST_A
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_BEST_A)); } 
			set {}
		}
		[DisplayName("VH1_BEST_B")]
		public virtual double? VH1_BEST_B
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_BEST_B)); } 
			set {}
		}
		[DisplayName("X_BEST")]
		public virtual double? X_BEST
		{
			get { return GetNullableValue<double>((Int32)(Column.X_BEST)); } 
			set {}
		}
		[DisplayName("X_MIN")]
		public virtual double? X_MIN
		{
			get { return GetNullableValue<double>((Int32)(Column.X_MIN)); } 
			set {}
		}
		[DisplayName("VEXPONENT")]
		public virtual double? VEXPONENT
		{
			get { return GetNullableValue<double>((Int32)(Column.VEXPONENT)); } 
			set {}
		}
		/// <summary>
		/// VH1_VARIANTEN is an integer property among the VH1 doubles, so its getter requests Int32
		/// rather than double.
		/// </summary>
		[DisplayName("VH1_VARIANTEN")]
		public virtual Int32? VH1_VARIANTEN
		{
			get { return GetNullableValue<Int32>((Int32)(Column.VH1_VARIANTEN)); } 
			set {}
		}
		[DisplayName("VH1_C1")]
		public virtual double? VH1_C1
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_C1)); } 
			set {}
		}
		[DisplayName("VH1_C2")]
		public virtual double? VH1_C2
		{
			get { return GetNullableValue<double>((Int32)(Column.VH1_C2)); } 
			set {}
		}
		[DisplayName("H1EXPONENT")]
		public virtual double? H1EXPONENT
		{
			get { return GetNullableValue<double>((Int32)(Column.H1EXPONENT)); } 
			set {}
		}
		[DisplayName("H1_SPEZ")]
		public virtual double? H1_SPEZ
		{
			get { return GetNullableValue<double>((Int32)(Column.H1_SPEZ)); } 
			set {}
		}
		[DisplayName("ET")]
		public virtual double? ET
		{
			get { return GetNullableValue<double>((Int32)(Column.ET)); } 
			set {}
		}
		[DisplayName("DP_LWA_IND")]
		public virtual double? DP_LWA_IND
		{
			get { return GetNullableValue<double>((Int32)(Column.DP_LWA_IND)); } 
			set {}
		}
		/// <summary>
		/// DP_EXTRACTAIR and DP_SUPPLYAIR request Int32, while their neighbour DP_LWA_IND requests
		/// double.
		/// </summary>
		[DisplayName("DP_EXTRACTAIR")]
		public virtual Int32? DP_EXTRACTAIR
		{
			get { return GetNullableValue<Int32>((Int32)(Column.DP_EXTRACTAIR)); } 
			set {}
		}
		[DisplayName("DP_SUPPLYAIR")]
		public virtual Int32? DP_SUPPLYAIR
		{
			get { return GetNullableValue<Int32>((Int32)(Column.DP_SUPPLYAIR)); } 
			set {}
		}
		[DisplayName("XK_C1")]
		public virtual double? XK_C1
		{
			get { return GetNullableValue<double>((Int32)(Column.XK_C1)); } 
			set {}
		}
		[DisplayName("XK_C2")]
		public virtual double? XK_C2
		{
			get { return GetNullableValue<double>((Int32)(Column.XK_C2)); } 
			set {}
		}
		/// <summary>
		/// V_MIN_Old and V_MAX_Old are the last two enum members, so they are also the last two
		/// columns of the SELECT, at positions 59 and 60.
		/// </summary>
		[DisplayName("V_MIN_Old")]
		public virtual double? V_MIN_Old
		{
			get { return GetNullableValue<double>((Int32)(Column.V_MIN_Old)); } 
			set {}
		}
		[DisplayName("V_MAX_Old")]
		public virtual double? V_MAX_Old
		{
			get { return GetNullableValue<double>((Int32)(Column.V_MAX_Old)); } 
			set {}
		}

		
		/// <summary>
		/// The query carries no filter, so the collection covers every row of the table. Opening,
		/// using and closing the connection is left to DataCollection.
		/// </summary>
		internal static DataCollection<Wizard_AeroDynamicData_FULLLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<Wizard_AeroDynamicData_FULLLegacy>(sql, cn);
		}

		/// <summary>
		/// The condition text is appended straight after the table name with nothing in between, so
		/// that text itself must supply the leading space and keyword. For example, if ToQuery
		/// returned " where Valid = 1", the command would end "...[Wizard_AeroDynamicData_FULL]
		/// where Valid = 1". A null whereCondition throws NullReferenceException before any
		/// collection is created.
		/// </summary>
		internal static DataCollection<Wizard_AeroDynamicData_FULLLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<Wizard_AeroDynamicData_FULLLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		
    }
}
