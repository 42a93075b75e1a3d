/*
 * Maps each row of the dbo.ADDExt_AeroDynamicData table to a read-only object whose properties
 * fetch values by position through the base DataCollectionItem. The nested Column enum drives both
 * sides. Its member names, joined in declaration order, form the select list in sql, and each
 * getter casts its Column member to int to read the value at that same position. GetList runs sql
 * over the given connection, optionally followed by a condition's query text. GetByKey narrows the
 * result to one row by Valid, Serie and MarketArea.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Every setter is empty, so assigning any property has no effect and values come only from the
	/// loaded row. The getters are virtual, so a subclass can override them.
	/// </summary>
	public class ADDExt_AeroDynamicDataLegacy : DataCollectionItem
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ADDExt_AeroDynamicDataLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public ADDExt_AeroDynamicDataLegacy(IDataReader rdr): base(rdr)
		{
		}

		[DisplayName("Id")]
		public virtual int Id
		{
			// Column.Id is the first enum member, so this reads position 0, which is also the
			// first name in the select list built by sql.
			get { return GetNonNullableValue<int>((int) Column.Id); }
			
			set {}	
		}
		[DisplayName("Valid")]
		public virtual bool Valid
		{
			get { return GetNonNullableValue<bool>((int) Column.Valid); }
			
			set {}	
		}
		[DisplayName("Serie")]
		public virtual string Serie
		{
			// Text columns are read through GetStringValue rather than the generic reader used for
			// numbers and flags.
			get { return GetStringValue((int) Column.Serie); }
			
			set {}	
		}
		[DisplayName("MarketArea")]
		public virtual string MarketArea
		{
			get { return GetStringValue((int) Column.MarketArea); }
			
			set {}	
		}
		[DisplayName("Vmax")]
		public virtual double Vmax
		{
			get { return GetNonNullableValue<double>((int) Column.Vmax); }
			
			set {}	
		}
		[DisplayName("LW")]
		public virtual double LW
		{
			get { return GetNonNullableValue<double>((int) Column.LW); }
			
			set {}	
		}
		[DisplayName("V0")]
		public virtual double V0
		{
			get { return GetNonNullableValue<double>((int) Column.V0); }
			
			set {}	
		}
		[DisplayName("A0")]
		public virtual double A0
		{
			get { return GetNonNullableValue<double>((int) Column.A0); }
			
			set {}	
		}
		[DisplayName("h0_d0")]
		public virtual double h0_d0
		{
			get { return GetNonNullableValue<double>((int) Column.h0_d0); }
			
			set {}	
		}
		[DisplayName("k")]
		public virtual double k
		{
			get { return GetNonNullableValue<double>((int) Column.k); }
			
			set {}	
		}
		[DisplayName("Angle")]
		public virtual int Angle
		{
			// Angle is read as int, unlike the double-typed coefficients around it. The type
			// argument has to stay in step with the property type.
			get { return GetNonNullableValue<int>((int) Column.Angle); }
			
			set {}	
		}
		[DisplayName("l0")]
		public virtual double l0
		{
			get { return GetNonNullableValue<double>((int) Column.l0); }
			
			set {}	
		}
		[DisplayName("m0")]
		public virtual double m0
		{
			get { return GetNonNullableValue<double>((int) Column.m0); }
			
			set {}	
		}
		[DisplayName("m1_korr")]
		public virtual double m1_korr
		{
			get { return GetNonNullableValue<double>((int) Column.m1_korr); }
			
			set {}	
		}
		[DisplayName("m2_korr")]
		public virtual double m2_korr
		{
			get { return GetNonNullableValue<double>((int) Column.m2_korr); }
			
			set {}	
		}
		[DisplayName("n0")]
		public virtual double n0
		{
			get { return GetNonNullableValue<double>((int) Column.n0); }
			
			set {}	
		}
		[DisplayName("n1_korr")]
		public virtual double n1_korr
		{
			get { return GetNonNullableValue<double>((int) Column.n1_korr); }
			
			set {}	
		}
		[DisplayName("n2_korr")]
		public virtual double n2_korr
		{
			get { return GetNonNullableValue<double>((int) Column.n2_korr); }
			
			set {}	
		}
		[DisplayName("Strahlkorr")]
		public virtual double Strahlkorr
		{
			get { return GetNonNullableValue<double>((int) Column.Strahlkorr); }
			
			set {}	
		}
		[DisplayName("DeltavNeg10")]
		public virtual double DeltavNeg10
		{
			get { return GetNonNullableValue<double>((int) Column.DeltavNeg10); }
			
			set {}	
		}
		[DisplayName("DeltavPos10")]
		public virtual double DeltavPos10
		{
			get { return GetNonNullableValue<double>((int) Column.DeltavPos10); }
			
			set {}	
		}
		[DisplayName("V_korr")]
		public virtual double V_korr
		{
			get { return GetNonNullableValue<double>((int) Column.V_korr); }
			
			set {}	
		}
		[DisplayName("H_korr")]
		public virtual double H_korr
		{
			get { return GetNonNullableValue<double>((int) Column.H_korr); }
			
			set {}	
		}
		[DisplayName("f_Wand")]
		public virtual double f_Wand
		{
			get { return GetNonNullableValue<double>((int) Column.f_Wand); }
			
			set {}	
		}
		[DisplayName("f1_dp")]
		public virtual double f1_dp
		{
			get { return GetNonNullableValue<double>((int) Column.f1_dp); }
			
			set {}	
		}
		[DisplayName("f2_dp")]
		public virtual double f2_dp
		{
			get { return GetNonNullableValue<double>((int) Column.f2_dp); }
			
			set {}	
		}
		[DisplayName("Octave_63")]
		public virtual double Octave_63
		{
			get { return GetNonNullableValue<double>((int) Column.Octave_63); }
			
			set {}	
		}
		[DisplayName("Octave_125")]
		public virtual double Octave_125
		{
			get { return GetNonNullableValue<double>((int) Column.Octave_125); }
			
			set {}	
		}
		[DisplayName("Octave_250")]
		public virtual double Octave_250
		{
			get { return GetNonNullableValue<double>((int) Column.Octave_250); }
			
			set {}	
		}
		[DisplayName("Octave_500")]
		public virtual double Octave_500
		{
			get { return GetNonNullableValue<double>((int) Column.Octave_500); }
			
			set {}	
		}
		[DisplayName("Octave_1000")]
		public virtual int Octave_1000
		{
			// Octave_1000 to Octave_8000 are read as int while the lower bands are read as double.
			// Changing a property's type also means changing the type argument passed to the base
			// reader.
			get { return GetNonNullableValue<int>((int) Column.Octave_1000); }
			
			set {}	
		}
		[DisplayName("Octave_2000")]
		public virtual int Octave_2000
		{
			get { return GetNonNullableValue<int>((int) Column.Octave_2000); }
			
			set {}	
		}
		[DisplayName("Octave_4000")]
		public virtual int Octave_4000
		{
			get { return GetNonNullableValue<int>((int) Column.Octave_4000); }
			
			set {}	
		}
		[DisplayName("Octave_8000")]
		public virtual int Octave_8000
		{
			get { return GetNonNullableValue<int>((int) Column.Octave_8000); }
			
			set {}	
		}
		[DisplayName("f1_LW")]
		public virtual double f1_LW
		{
			get { return GetNonNullableValue<double>((int) Column.f1_LW); }
			
			set {}	
		}
		[DisplayName("f2_LW")]
		public virtual double f2_LW
		{
			get { return GetNonNullableValue<double>((int) Column.f2_LW); }
			
			set {}	
		}
		[DisplayName("d1")]
		public virtual double d1
		{
			get { return GetNonNullableValue<double>((int) Column.d1); }
			
			set {}	
		}
		[DisplayName("d2")]
		public virtual double d2
		{
			get { return GetNonNullableValue<double>((int) Column.d2); }
			
			set {}	
		}
		[DisplayName("d3")]
		public virtual double? d3
		{
			// d3, d4 and d5 are the only numeric properties typed double? and read through
			// GetNullableValue, so callers have to check HasValue before using them.
			get { return GetNullableValue<double>((int) Column.d3); }
			
			set {}	
		}
		[DisplayName("d4")]
		public virtual double? d4
		{
			get { return GetNullableValue<double>((int) Column.d4); }
			
			set {}	
		}
		[DisplayName("d5")]
		public virtual double? d5
		{
			get { return GetNullableValue<double>((int) Column.d5); }
			
			set {}	
		}
		[DisplayName("Standarddiameter")]
		public virtual double Standarddiameter
		{
			get { return GetNonNullableValue<double>((int) Column.Standarddiameter); }
			
			set {}	
		}
		[DisplayName("NominalVolumeflow")]
		public virtual double NominalVolumeflow
		{
			get { return GetNonNullableValue<double>((int) Column.NominalVolumeflow); }
			
			set {}	
		}
		[DisplayName("a")]
		public virtual double a
		{
			get { return GetNonNullableValue<double>((int) Column.a); }
			
			set {}	
		}
		[DisplayName("VolumeFlowMax")]
		public virtual double VolumeFlowMax
		{
			get { return GetNonNullableValue<double>((int) Column.VolumeFlowMax); }
			
			set {}	
		}
		[DisplayName("VolumeFlowMin")]
		public virtual double VolumeFlowMin
		{
			get { return GetNonNullableValue<double>((int) Column.VolumeFlowMin); }
			
			set {}	
		}
		[DisplayName("VolumeFlowDef")]
		public virtual double VolumeFlowDef
		{
			get { return GetNonNullableValue<double>((int) Column.VolumeFlowDef); }
			
			set {}	
		}
		[DisplayName("Parameter1")]
		public virtual string Parameter1
		{
			// Parameter1 maps to the last Column member, so it reads the last position in the
			// select list.
			get { return GetStringValue((int) Column.Parameter1); }
			
			set {}	
		}
		
		/// <summary>
		/// Ordinals are the index each getter passes to the base class, and the names are the
		/// selected column names. Both come from this one declaration, so reordering members keeps
		/// them aligned. Renaming or adding a member, however, changes the query and needs a
		/// matching column in the table.
		/// </summary>
		public enum Column
		{
			Id,
			Valid,
			Serie,
			MarketArea,
			Vmax,
			LW,
			V0,
			A0,
			h0_d0,
			k,
			Angle,
			l0,
			m0,
			m1_korr,
			m2_korr,
			n0,
			n1_korr,
			n2_korr,
			Strahlkorr,
			DeltavNeg10,
			DeltavPos10,
			V_korr,
			H_korr,
			f_Wand,
			f1_dp,
			f2_dp,
			Octave_63,
			Octave_125,
			Octave_250,
			Octave_500,
			Octave_1000,
			Octave_2000,
			Octave_4000,
			Octave_8000,
			f1_LW,
			f2_LW,
			d1,
			d2,
			d3,
			d4,
			d5,
			Standarddiameter,
			NominalVolumeflow,
			a,
			VolumeFlowMax,
			VolumeFlowMin,
			VolumeFlowDef,
			Parameter1,
		}

		/// <summary>
		/// Returns every row of the table, with no filter and no ordering.
		/// </summary>
		internal static DataCollection<ADDExt_AeroDynamicDataLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<ADDExt_AeroDynamicDataLegacy>(sql, cn);
		}

		/// <summary>
		/// The condition's ToQuery text is appended to sql with no separator, so that text has to
		/// supply its own leading space and keyword.
		/// </summary>
		internal static DataCollection<ADDExt_AeroDynamicDataLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<ADDExt_AeroDynamicDataLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// Passes the three EqualCondition objects to an AndCondition and lets GetList append its
		/// query text. First throws InvalidOperationException when no row matches, and only the
		/// first row is returned when several match.
		/// </summary>
		internal static ADDExt_AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea, DbConnection cn)
		{
			return GetList(new AndCondition(new IWhereCondition[]
				{
					new EqualCondition(Column.Valid, valid),
					new EqualCondition(Column.Serie, serie),
					new EqualCondition(Column.MarketArea, marketArea),
				}),cn).First();
		}

		/// <summary>
		/// Built once, when the type is first used. With the enum above it expands to "select Id,
		/// Valid, Serie, ..., Parameter1 from [dbo].[ADDExt_AeroDynamicData]".
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[ADDExt_AeroDynamicData]", string.Join(", ", Enum.GetNames(typeof (Column))));
	}
}
