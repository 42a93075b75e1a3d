/*
 * Maps XGrille_Wurfweite rows to objects that expose int L and H and double WurfweiteMin and
 * WurfweiteMax. Each getter reads the row at its Column ordinal, and each setter discards the
 * value. Rows are loaded only through the two static GetList methods, which return a
 * DataCollection for the given connection.
 */
using CYSADEX.Data.DataCollections;
using System;
using System.Data.Common;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Data object for XGrille_Wurfweite
	/// </summary>
	public class XGrille_WurfweiteLegacy : DataCollectionItem
	{
		/// <summary>
		/// The select list comes from the enum names, so the table must have columns named exactly
		/// L, H, WurfweiteMin and WurfweiteMax.
		/// </summary>
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[XGrille_Wurfweite]";
		
		public enum Column
		{
			L,
			H,
			WurfweiteMin,
			WurfweiteMax
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XGrille_WurfweiteLegacy()
		: base()
		{
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XGrille_WurfweiteLegacy(System.Data.IDataReader rdr)
		: base(rdr)
		{
		}

		[DisplayName("L")]
		public virtual int L
		{
			get	{ return GetNonNullableValue<int>((int)Column.L); }
			set	{ }
		}
		
		[DisplayName("H")]
		public virtual int H
		{
			get	{ return GetNonNullableValue<int>((int)Column.H); }
			set	{ }
		}
		
		[DisplayName("WurfweiteMin")]
		public virtual double WurfweiteMin
		{
			get	{ return GetNonNullableValue<double>((int)Column.WurfweiteMin); }
			set	{ }
		}
		
		[DisplayName("WurfweiteMax")]
		public virtual double WurfweiteMax
		{
			get	{ return GetNonNullableValue<double>((int)Column.WurfweiteMax); }
			set	{ }
		}
		
		#region SQL data access routines

		internal static DataCollection<XGrille_WurfweiteLegacy> GetList( DbConnection cn)
		{
			return new DataCollection<XGrille_WurfweiteLegacy>( sql, cn);
		}

		internal static DataCollection<XGrille_WurfweiteLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// A null condition throws on ToQuery, and a condition's text is appended with no
			// separator.
			return new DataCollection<XGrille_WurfweiteLegacy>( sql + whereCondition.ToQuery(), cn);
		}
		
		#endregion
	}
}
