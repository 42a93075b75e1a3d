/*
 * Maps rows of the [dbo].[ADDExt_AeroDynamicData] table to objects, one per row. The select list
 * is built from the Column enum names, so each property reads its field by an ordinal that matches
 * that member's position in the enum. Loading goes through DataCollection, which receives the SQL
 * text and the connection. The reader-based constructor hands each record to the base class, and
 * the getters read values back through its Get helpers. The setters have empty bodies. GetByKey
 * narrows the table by Valid, Serie and MarketArea and returns the first matching row.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
namespace CYSADEX.Data.Models
{
	public class ADDExt_AeroDynamicDataLegacy : DataCollectionItem
	{
		/// <summary>
		/// Built once when the type is initialised. Enum.GetNames lists the members in value order,
		/// which is declaration order here, giving "select Id, Valid, Serie, ... VolumeFlowDef from
		/// ...". Renaming a member therefore changes the column name sent to the database.
		/// </summary>
		static private string sql = $@"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[ADDExt_AeroDynamicData]";
		/// <summary>
		/// Declaration order is what ties the query to the getters: Id is ordinal 0 and
		/// VolumeFlowDef is 46. Inserting or reordering a member shifts the select list but not the
		/// hard-coded ordinals in the properties. GetByKey also uses these members to name the
		/// columns it filters on.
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
		}

		#region Generated properties

		[EditorBrowsable(EditorBrowsableState.Never)]
		public ADDExt_AeroDynamicDataLegacy()
		{
		}

		/// <summary>
		/// Passes the reader to the base class; the properties below read the current record's
		/// values back by ordinal through the inherited helpers.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ADDExt_AeroDynamicDataLegacy(IDataReader rdr) : base(rdr)
		{
		}

		[DisplayName("Id")]
		public virtual int Id
		{
			// Ordinal 0 matches Column.Id, the first name in the select list; every getter follows
			// this pattern with its own enum position.
			get { return GetNonNullableValue<int>(0); }
			set { }
		}

		[DisplayName("Valid")]
		public virtual bool Valid
		{
			get { return GetNonNullableValue<bool>(1); }
			set { }
		}

		[DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetStringValue(2); }
			set { }
		}

		[DisplayName("MarketArea")]
		public virtual string MarketArea
		{
			get { return GetStringValue(3); }
			set { }
		}

		[DisplayName("Vmax")]
		public virtual double Vmax
		{
			get { return GetNonNullableValue<double>(4); }
			set { }
		}

		[DisplayName("LW")]
		public virtual double LW
		{
			get { return GetNonNullableValue<double>(5); }
			set { }
		}

		[DisplayName("V0")]
		public virtual double V0
		{
			get { return GetNonNullableValue<double>(6); }
			set { }
		}

		[DisplayName("A0")]
		public virtual double A0
		{
			get { return GetNonNullableValue<double>(7); }
			set { }
		}

		[DisplayName("h0_d0")]
		public virtual double h0_d0
		{
			get { return GetNonNullableValue<double>(8); }
			set { }
		}

		[DisplayName("k")]
		public virtual double k
		{
			get { return GetNonNullableValue<double>(9); }
			set { }
		}

		[DisplayName("Angle")]
		public virtual int Angle
		{
			// Angle is read as int while the neighbouring coefficients are read as double, so the
			// requested type has to match the column.
			get { return GetNonNullableValue<int>(10); }
			set { }
		}

		[DisplayName("l0")]
		public virtual double l0
		{
			get { return GetNonNullableValue<double>(11); }
			set { }
		}

		[DisplayName("m0")]
		public virtual double m0
		{
			get { return GetNonNullableValue<double>(12); }
			set { }
		}

		[DisplayName("m1_korr")]
		public virtual double m1_korr
		{
			get { return GetNonNullableValue<double>(13); }
			set { }
		}

		[DisplayName("m2_korr")]
		public virtual double m2_korr
		{
			get { return GetNonNullableValue<double>(14); }
			set { }
		}

		[DisplayName("n0")]
		public virtual double n0
		{
			get { return GetNonNullableValue<double>(15); }
			set { }
		}

		[DisplayName("n1_korr")]
		public virtual double n1_korr
		{
			get { return GetNonNullableValue<double>(16); }
			set { }
		}

		[DisplayName("n2_korr")]
		public virtual double n2_korr
		{
			get { return GetNonNullableValue<double>(17); }
			set { }
		}

		[DisplayName("Strahlkorr")]
		public virtual double Strahlkorr
		{
			get { return GetNonNullableValue<double>(18); }
			set { }
		}

		[DisplayName("DeltavNeg10")]
		public virtual double DeltavNeg10
		{
			get { return GetNonNullableValue<double>(19); }
			set { }
		}

		[DisplayName("DeltavPos10")]
		public virtual double DeltavPos10
		{
			get { return GetNonNullableValue<double>(20); }
			set { }
		}

		[DisplayName("V_korr")]
		public virtual double V_korr
		{
			get { return GetNonNullableValue<double>(21); }
			set { }
		}

		[DisplayName("H_korr")]
		public virtual double H_korr
		{
			get { return GetNonNullableValue<double>(22); }
			set { }
		}

		[DisplayName("f_Wand")]
		public virtual double f_Wand
		{
			get { return GetNonNullableValue<double>(23); }
			set { }
		}

		[DisplayName("f1_dp")]
		public virtual double f1_dp
		{
			get { return GetNonNullableValue<double>(24); }
			set { }
		}

		[DisplayName("f2_dp")]
		public virtual double f2_dp
		{
			get { return GetNonNullableValue<double>(25); }
			set { }
		}

		[DisplayName("Octave_63")]
		public virtual double Octave_63
		{
			get { return GetNonNullableValue<double>(26); }
			set { }
		}

		[DisplayName("Octave_125")]
		public virtual double Octave_125
		{
			get { return GetNonNullableValue<double>(27); }
			set { }
		}

		[DisplayName("Octave_250")]
		public virtual double Octave_250
		{
			get { return GetNonNullableValue<double>(28); }
			set { }
		}

		[DisplayName("Octave_500")]
		public virtual double Octave_500
		{
			get { return GetNonNullableValue<double>(29); }
			set { }
		}

		[DisplayName("Octave_1000")]
		public virtual int Octave_1000
		{
			// Octave_1000 through Octave_8000 (ordinals 30 to 33) are read as int, while Octave_63
			// through Octave_500 are read as double.
			get { return GetNonNullableValue<int>(30); }
			set { }
		}

		[DisplayName("Octave_2000")]
		public virtual int Octave_2000
		{
			get { return GetNonNullableValue<int>(31); }
			set { }
		}

		[DisplayName("Octave_4000")]
		public virtual int Octave_4000
		{
			get { return GetNonNullableValue<int>(32); }
			set { }
		}

		[DisplayName("Octave_8000")]
		public virtual int Octave_8000
		{
			get { return GetNonNullableValue<int>(33); }
			set { }
		}

		[DisplayName("f1_LW")]
		public virtual double f1_LW
		{
			get { return GetNonNullableValue<double>(34); }
			set { }
		}

		[DisplayName("f2_LW")]
		public virtual double f2_LW
		{
			get { return GetNonNullableValue<double>(35); }
			set { }
		}

		[DisplayName("d1")]
		public virtual double d1
		{
			get { return GetNonNullableValue<double>(36); }
			set { }
		}

		[DisplayName("d2")]
		public virtual double d2
		{
			get { return GetNonNullableValue<double>(37); }
			set { }
		}

		[DisplayName("d3")]
		public virtual double? d3
		{
			// Only d3, d4 and d5 use GetNullableValue and expose double?, so these three can come
			// back as null. Every other numeric property uses the non-nullable helper.
			get { return GetNullableValue<double>(38); }
			set { }
		}

		[DisplayName("d4")]
		public virtual double? d4
		{
			get { return GetNullableValue<double>(39); }
			set { }
		}

		[DisplayName("d5")]
		public virtual double? d5
		{
			get { return GetNullableValue<double>(40); }
			set { }
		}

		[DisplayName("Standarddiameter")]
		public virtual double Standarddiameter
		{
			get { return GetNonNullableValue<double>(41); }
			set { }
		}

		[DisplayName("NominalVolumeflow")]
		public virtual double NominalVolumeflow
		{
			get { return GetNonNullableValue<double>(42); }
			set { }
		}

		[DisplayName("a")]
		public virtual double a
		{
			get { return GetNonNullableValue<double>(43); }
			set { }
		}

		[DisplayName("VolumeFlowMax")]
		public virtual double VolumeFlowMax
		{
			get { return GetNonNullableValue<double>(44); }
			set { }
		}

		[DisplayName("VolumeFlowMin")]
		public virtual double VolumeFlowMin
		{
			get { return GetNonNullableValue<double>(45); }
			set { }
		}

		[DisplayName("VolumeFlowDef")]
		public virtual double VolumeFlowDef
		{
			get { return GetNonNullableValue<double>(46); }
			set { }
		}

		#endregion

		#region Internal Accesibility

		internal static DataCollection<ADDExt_AeroDynamicDataLegacy> GetList(DbConnection cn)
		{
			// No filter, so the collection holds every row of the table.
			return new DataCollection<ADDExt_AeroDynamicDataLegacy>($@"{sql}", cn);
		}

		internal static DataCollection<ADDExt_AeroDynamicDataLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended right after the table name with no separator added
			// here. Whatever ToQuery returns, including its keyword and leading spacing, becomes
			// the rest of the statement.
			return new DataCollection<ADDExt_AeroDynamicDataLegacy>($@"{sql}" + whereCondition.ToQuery(), cn);
		}

		internal static ADDExt_AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea, DbConnection cn)
		{
			// The three equality tests are combined with AND, so a row must match valid, serie and
			// marketArea together. Enumerable.First throws when no row matches; when several rows
			// match, the first one returned is used.
			return GetList(new AndCondition(new DataConditions.Interfaces.IWhereCondition[] { new EqualCondition(Column.Valid, valid), new EqualCondition(Column.Serie, serie), new EqualCondition(Column.MarketArea, marketArea), }), cn).First();
		}

		#endregion

	}
}
