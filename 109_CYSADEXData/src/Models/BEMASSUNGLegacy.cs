/*
 * Maps rows of the [dbo].[BEMASSUNG] table onto read-only objects. A static select is built from
 * the Column enum names, GetList appends a condition's query text to it, and every getter reads by
 * the ordinal of its enum member. Id, Serie, MarketArea and Valid are read with
 * GetNonNullableValue or GetStringValue. Every other column is read as double? through
 * GetNullableValue or as text through GetNullOrStringValue. Get looks up a row by market area and
 * series, and GetByKey by Id, series, market area and the valid flag.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;
using System.Collections.Generic;

using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
	public class BEMASSUNGLegacy : DataCollectionItem
	{
		#region Getters
		/// <summary>
		/// Matches market area and series exactly and returns the first row, or null if none
		/// matches. Valid is not filtered, so a row whose Valid is false can come back. With
		/// several matches, the order of the unsorted select decides which one is returned.
		/// </summary>
		public static new BEMASSUNGLegacy Get(string marketArea, string serie, DbConnection cn)
		{
			return GetList(new AndCondition(
				 new EqualCondition(BEMASSUNGLegacy.Column.MarketArea, marketArea),
				 new EqualCondition(BEMASSUNGLegacy.Column.Serie, serie)
					), cn).FirstOrDefault();	
		}
		
		/// <summary>
		/// Hidden from editor completion; the reader overload passes the reader to the base class.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public BEMASSUNGLegacy() : base() { }
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public BEMASSUNGLegacy(IDataReader rdr) : base(rdr) { }
		#endregion
		
		#region Properties
		/// <summary>
		/// Getters read at the ordinal of the matching Column member, such as 0 for Id and 3 for
		/// Valid. The empty setters drop any assignment, so values cannot be changed through these
		/// properties.
		/// </summary>
		[DisplayName("Id")]
		public virtual int Id
		{
			get { return GetNonNullableValue<int>((int)Column.Id); }
			set { }
		}
		[DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetStringValue((int)Column.Serie); }
			set { }
		}
		[DisplayName("MarketArea")]
		public virtual string MarketArea
		{
			get { return GetStringValue((int)Column.MarketArea); }
			set { }
		}
		[DisplayName("Valid")]
		public virtual bool Valid
		{
			get { return GetNonNullableValue<bool>((int)Column.Valid); }
			set { }
		}
		/// <summary>
		/// From here on the value columns are typed double?, so callers must handle a null result,
		/// unlike the non-nullable key columns above.
		/// </summary>
		[DisplayName("A0")]
		public virtual double? A0
		{
			get { return GetNullableValue<double>((int)Column.A0); }
			set { }
		}
		/// <summary>
		/// Obsolete with error set to true, so any source that reads or writes b fails to compile.
		/// Column.b remains in the enum, so column b is still selected at ordinal 5, with B0 at 6.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("b")]
		public virtual double? b
		{
			get { return GetNullableValue<double>((int)Column.b); }
			set { }
		}
		[DisplayName("B0")]
		public virtual double? B0
		{
			get { return GetNullableValue<double>((int)Column.B0); }
			set { }
		}
		[DisplayName("B1")]
		public virtual double? B1
		{
			get { return GetNullableValue<double>((int)Column.B1); }
			set { }
		}
		[DisplayName("B2")]
		public virtual double? B2
		{
			get { return GetNullableValue<double>((int)Column.B2); }
			set { }
		}
		[DisplayName("C0")]
		public virtual double? C0
		{
			get { return GetNullableValue<double>((int)Column.C0); }
			set { }
		}
		[DisplayName("D0")]
		public virtual double? D0
		{
			get { return GetNullableValue<double>((int)Column.D0); }
			set { }
		}
		[DisplayName("D1")]
		public virtual double? D1
		{
			get { return GetNullableValue<double>((int)Column.D1); }
			set { }
		}
		[DisplayName("D2")]
		public virtual double? D2
		{
			get { return GetNullableValue<double>((int)Column.D2); }
			set { }
		}
		[DisplayName("D3")]
		public virtual double? D3
		{
			get { return GetNullableValue<double>((int)Column.D3); }
			set { }
		}
		[DisplayName("D4")]
		public virtual double? D4
		{
			get { return GetNullableValue<double>((int)Column.D4); }
			set { }
		}
		[DisplayName("D5")]
		public virtual double? D5
		{
			get { return GetNullableValue<double>((int)Column.D5); }
			set { }
		}
		[DisplayName("E1")]
		public virtual double? E1
		{
			get { return GetNullableValue<double>((int)Column.E1); }
			set { }
		}
		[DisplayName("F1")]
		public virtual double? F1
		{
			get { return GetNullableValue<double>((int)Column.F1); }
			set { }
		}
		[DisplayName("G0")]
		public virtual double? G0
		{
			get { return GetNullableValue<double>((int)Column.G0); }
			set { }
		}
		[DisplayName("H0")]
		public virtual double? H0
		{
			get { return GetNullableValue<double>((int)Column.H0); }
			set { }
		}
		[DisplayName("H1")]
		public virtual double? H1
		{
			get { return GetNullableValue<double>((int)Column.H1); }
			set { }
		}
		[DisplayName("H2")]
		public virtual double? H2
		{
			get { return GetNullableValue<double>((int)Column.H2); }
			set { }
		}
		[DisplayName("H3")]
		public virtual double? H3
		{
			get { return GetNullableValue<double>((int)Column.H3); }
			set { }
		}
		[DisplayName("H4")]
		public virtual double? H4
		{
			get { return GetNullableValue<double>((int)Column.H4); }
			set { }
		}
		[DisplayName("H5")]
		public virtual double? H5
		{
			get { return GetNullableValue<double>((int)Column.H5); }
			set { }
		}
		[DisplayName("H6")]
		public virtual double? H6
		{
			get { return GetNullableValue<double>((int)Column.H6); }
			set { }
		}
		[DisplayName("H7")]
		public virtual double? H7
		{
			get { return GetNullableValue<double>((int)Column.H7); }
			set { }
		}
		[DisplayName("H8")]
		public virtual double? H8
		{
			get { return GetNullableValue<double>((int)Column.H8); }
			set { }
		}
		[DisplayName("K0")]
		public virtual double? K0
		{
			get { return GetNullableValue<double>((int)Column.K0); }
			set { }
		}
		[DisplayName("K1")]
		public virtual double? K1
		{
			get { return GetNullableValue<double>((int)Column.K1); }
			set { }
		}
		[DisplayName("K2")]
		public virtual double? K2
		{
			get { return GetNullableValue<double>((int)Column.K2); }
			set { }
		}
		[DisplayName("K3")]
		public virtual double? K3
		{
			get { return GetNullableValue<double>((int)Column.K3); }
			set { }
		}
		[DisplayName("K4")]
		public virtual double? K4
		{
			get { return GetNullableValue<double>((int)Column.K4); }
			set { }
		}
		[DisplayName("L0")]
		public virtual double? L0
		{
			get { return GetNullableValue<double>((int)Column.L0); }
			set { }
		}
		[DisplayName("L1")]
		public virtual double? L1
		{
			get { return GetNullableValue<double>((int)Column.L1); }
			set { }
		}
		[DisplayName("L2")]
		public virtual double? L2
		{
			get { return GetNullableValue<double>((int)Column.L2); }
			set { }
		}
		[DisplayName("L3")]
		public virtual double? L3
		{
			get { return GetNullableValue<double>((int)Column.L3); }
			set { }
		}
		[DisplayName("P0")]
		public virtual double? P0
		{
			get { return GetNullableValue<double>((int)Column.P0); }
			set { }
		}
		[DisplayName("Q0")]
		public virtual double? Q0
		{
			get { return GetNullableValue<double>((int)Column.Q0); }
			set { }
		}
		[DisplayName("Q1")]
		public virtual double? Q1
		{
			get { return GetNullableValue<double>((int)Column.Q1); }
			set { }
		}
		[DisplayName("Q2")]
		public virtual double? Q2
		{
			get { return GetNullableValue<double>((int)Column.Q2); }
			set { }
		}
		[DisplayName("Q3")]
		public virtual double? Q3
		{
			get { return GetNullableValue<double>((int)Column.Q3); }
			set { }
		}
		[DisplayName("Q4")]
		public virtual double? Q4
		{
			get { return GetNullableValue<double>((int)Column.Q4); }
			set { }
		}
		[DisplayName("R0")]
		public virtual double? R0
		{
			get { return GetNullableValue<double>((int)Column.R0); }
			set { }
		}
		[DisplayName("R1")]
		public virtual double? R1
		{
			get { return GetNullableValue<double>((int)Column.R1); }
			set { }
		}
		[DisplayName("R2")]
		public virtual double? R2
		{
			get { return GetNullableValue<double>((int)Column.R2); }
			set { }
		}
		[DisplayName("R3")]
		public virtual double? R3
		{
			get { return GetNullableValue<double>((int)Column.R3); }
			set { }
		}
		[DisplayName("S1")]
		public virtual double? S1
		{
			get { return GetNullableValue<double>((int)Column.S1); }
			set { }
		}
		[DisplayName("S2")]
		public virtual double? S2
		{
			get { return GetNullableValue<double>((int)Column.S2); }
			set { }
		}
		[DisplayName("S3")]
		public virtual double? S3
		{
			get { return GetNullableValue<double>((int)Column.S3); }
			set { }
		}
		/// <summary>
		/// T, Z, Z0 and KOMMENTAR are the only text value columns. They go through
		/// GetNullOrStringValue, a different getter from the GetStringValue used for Serie and
		/// MarketArea.
		/// </summary>
		[DisplayName("T")]
		public virtual string T
		{
			get { return GetNullOrStringValue((int)Column.T); }
			set { }
		}
		[DisplayName("T1")]
		public virtual double? T1
		{
			get { return GetNullableValue<double>((int)Column.T1); }
			set { }
		}
		[DisplayName("T2")]
		public virtual double? T2
		{
			get { return GetNullableValue<double>((int)Column.T2); }
			set { }
		}
		[DisplayName("U1")]
		public virtual double? U1
		{
			get { return GetNullableValue<double>((int)Column.U1); }
			set { }
		}
		[DisplayName("U2")]
		public virtual double? U2
		{
			get { return GetNullableValue<double>((int)Column.U2); }
			set { }
		}
		[DisplayName("U3")]
		public virtual double? U3
		{
			get { return GetNullableValue<double>((int)Column.U3); }
			set { }
		}
		[DisplayName("U4")]
		public virtual double? U4
		{
			get { return GetNullableValue<double>((int)Column.U4); }
			set { }
		}
		[DisplayName("U5")]
		public virtual double? U5
		{
			get { return GetNullableValue<double>((int)Column.U5); }
			set { }
		}
		[DisplayName("U6")]
		public virtual double? U6
		{
			get { return GetNullableValue<double>((int)Column.U6); }
			set { }
		}
		[DisplayName("V0")]
		public virtual double? V0
		{
			get { return GetNullableValue<double>((int)Column.V0); }
			set { }
		}
		[DisplayName("W0")]
		public virtual double? W0
		{
			get { return GetNullableValue<double>((int)Column.W0); }
			set { }
		}
		[DisplayName("Y0")]
		public virtual double? Y0
		{
			get { return GetNullableValue<double>((int)Column.Y0); }
			set { }
		}
		[DisplayName("Z")]
		public virtual string Z
		{
			get { return GetNullOrStringValue((int)Column.Z); }
			set { }
		}
		[DisplayName("Z0")]
		public virtual string Z0
		{
			get { return GetNullOrStringValue((int)Column.Z0); }
			set { }
		}
		/// <summary>
		/// KOM is numeric although KOMMENTAR after it is text; they sit at ordinals 64 and 65, the
		/// last two in the select.
		/// </summary>
		[DisplayName("KOM")]
		public virtual double? KOM
		{
			get { return GetNullableValue<double>((int)Column.KOM); }
			set { }
		}
		[DisplayName("KOMMENTAR")]
		public virtual string KOMMENTAR
		{
			get { return GetNullOrStringValue((int)Column.KOMMENTAR); }
			set { }
		}
		#endregion

		#region Internal methods
		/// <summary>
		/// The query has no where clause, so every row of the table is loaded.
		/// </summary>
		internal static DataCollection<BEMASSUNGLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<BEMASSUNGLegacy>(sql, cn);
		}
		
		/// <summary>
		/// ToQuery's text is appended straight after the table name with nothing inserted between
		/// them. Passing a null condition throws NullReferenceException before any query runs.
		/// </summary>
		internal static DataCollection<BEMASSUNGLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<BEMASSUNGLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Uses First, so if no row matches all four values, LINQ throws InvalidOperationException
		/// rather than returning null as Get does. Unlike Get, it also filters on Valid, so
		/// valid=false finds only a row flagged false.
		/// </summary>
		internal static BEMASSUNGLegacy GetByKey(int id, string serie, string marketArea, bool valid, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition>() { 
						new EqualCondition(BEMASSUNGLegacy.Column.Id, id),
						new EqualCondition(BEMASSUNGLegacy.Column.Serie, serie),
						new EqualCondition(BEMASSUNGLegacy.Column.MarketArea, marketArea),
						new EqualCondition(BEMASSUNGLegacy.Column.Valid, valid)
					}.ToArray()), cn).First();
		}
		#endregion

		#region Table details
		/// <summary>
		/// Column names go into the select in enum order, which gives the getter ordinals 0 to
		/// 65.
		/// </summary>
		private static string sql = 
			string.Format("select {0} from [dbo].[BEMASSUNG]", string.Join(", ", Enum.GetNames(typeof(BEMASSUNGLegacy.Column))));
		
		/// <summary>
		/// Each name is emitted as a selected column and used as a condition column, so each must
		/// exist in the table. The getters read ordinal (int)member, which equals the select
		/// position only while values stay implicit and contiguous from 0. Enum.GetNames orders by
		/// value, so an explicit value out of sequence would move that column in the select while
		/// its getter kept reading the number it was given.
		/// </summary>
		public enum Column
		{
			Id,
			Serie,
			MarketArea,
			Valid,
			A0,
			/// <summary>
			/// Still referenced by the obsolete property b. Removing it would drop column b from
			/// the select and shift B0 from 6 to 5 along with every later member, and the getters
			/// would follow because they use the same enum.
			/// </summary>
			b,
			B0,
			B1,
			B2,
			C0,
			D0,
			D1,
			D2,
			D3,
			D4,
			D5,
			E1,
			F1,
			G0,
			H0,
			H1,
			H2,
			H3,
			H4,
			H5,
			H6,
			H7,
			H8,
			K0,
			K1,
			K2,
			K3,
			K4,
			L0,
			L1,
			L2,
			L3,
			P0,
			Q0,
			Q1,
			Q2,
			Q3,
			Q4,
			R0,
			R1,
			R2,
			R3,
			S1,
			S2,
			S3,
			T,
			T1,
			T2,
			U1,
			U2,
			U3,
			U4,
			U5,
			U6,
			V0,
			W0,
			Y0,
			Z,
			Z0,
			KOM,
			/// <summary>
			/// Final member at ordinal 65, matching the range stated for the select; appending
			/// after it keeps earlier ordinals fixed.
			/// </summary>
			KOMMENTAR
		}
		#endregion
	}
}
