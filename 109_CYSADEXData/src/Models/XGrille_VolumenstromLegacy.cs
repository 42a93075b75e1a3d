/*
 * Maps XGrille_Volumenstrom rows to objects with int L and H and double VMin and VMax, each read
 * by Column ordinal from the loaded row; the setters ignore assignments. Two static GetList
 * overloads build the query from the shared select text, with or without an appended condition,
 * and return a DataCollection over the given connection.
 */
using CYSADEX.Data.DataCollections;
using System;
using System.Data.Common;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Data object for XGrille_Volumenstrom
	/// </summary>
	public class XGrille_VolumenstromLegacy : DataCollectionItem
	{
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[XGrille_Volumenstrom]";
		
		/// <summary>
		/// Ordinals 0 to 3 set both the select-list order L, H, VMin, VMax and the getter indices.
		/// </summary>
		public enum Column
		{
			L,
			H,
			VMin,
			VMax
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XGrille_VolumenstromLegacy()
		: base()
		{
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XGrille_VolumenstromLegacy(System.Data.IDataReader rdr)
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
		
		[DisplayName("VMin")]
		public virtual double VMin
		{
			get	{ return GetNonNullableValue<double>((int)Column.VMin); }
			set	{ }
		}
		
		[DisplayName("VMax")]
		public virtual double VMax
		{
			get	{ return GetNonNullableValue<double>((int)Column.VMax); }
			set	{ }
		}
		
		#region SQL data access routines

		internal static DataCollection<XGrille_VolumenstromLegacy> GetList( DbConnection cn)
		{
			return new DataCollection<XGrille_VolumenstromLegacy>( sql, cn);
		}

		internal static DataCollection<XGrille_VolumenstromLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// There is no key lookup, so callers narrow the results by passing a condition here.
			return new DataCollection<XGrille_VolumenstromLegacy>( sql + whereCondition.ToQuery(), cn);
		}
		
		#endregion
	}
}
