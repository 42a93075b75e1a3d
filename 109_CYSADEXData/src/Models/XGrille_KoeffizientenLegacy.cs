/*
 * Maps XGrille_Koeffizienten rows to objects with an int XGrilleID and Koeffizient, a string
 * Material, and double Zuluft and Abluft values. Column order defines both the select list and
 * each getter's index. GetList loads all rows or the filtered ones, and GetByKey narrows by
 * XGrilleID and returns the first match it loads.
 */
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using System;
using System.Data.Common;
using System.Linq;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Data object for XGrille_Koeffizienten
	/// </summary>
	public class XGrille_KoeffizientenLegacy : DataCollectionItem
	{
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[XGrille_Koeffizienten]";
		
		/// <summary>
		/// XGrilleID is index 0 and Abluft is index 4. Reordering these members moves both the SQL
		/// column position and the getter index, so the two stay in step.
		/// </summary>
		public enum Column
		{
			XGrilleID,
			Koeffizient,
			Material,
			Zuluft,
			Abluft
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XGrille_KoeffizientenLegacy()
		: base()
		{
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XGrille_KoeffizientenLegacy(System.Data.IDataReader rdr)
		: base(rdr)
		{
		}

		[DisplayName("XGrilleID")]
		public virtual int XGrilleID
		{
			get	{ return GetNonNullableValue<int>((int)Column.XGrilleID); }
			set	{ }
		}
		
		[DisplayName("Koeffizient")]
		public virtual int Koeffizient
		{
			get	{ return GetNonNullableValue<int>((int)Column.Koeffizient); }
			set	{ }
		}
		
		[DisplayName("Material")]
		public virtual string Material
		{
			get	{ return GetStringValue((int)Column.Material); }
			set	{ }
		}
		
		[DisplayName("Zuluft")]
		public virtual double Zuluft
		{
			get	{ return GetNonNullableValue<double>((int)Column.Zuluft); }
			set	{ }
		}
		
		[DisplayName("Abluft")]
		public virtual double Abluft
		{
			get	{ return GetNonNullableValue<double>((int)Column.Abluft); }
			set	{ }
		}
		
		#region SQL data access routines

		internal static DataCollection<XGrille_KoeffizientenLegacy> GetList( DbConnection cn)
		{
			return new DataCollection<XGrille_KoeffizientenLegacy>( sql, cn);
		}

		internal static DataCollection<XGrille_KoeffizientenLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// Follows the same rule as the unfiltered query: the condition supplies its own
			// separator text after the table name.
			return new DataCollection<XGrille_KoeffizientenLegacy>( sql + whereCondition.ToQuery(), cn);
		}
		
		internal static XGrille_KoeffizientenLegacy GetByKey(int xGrilleID, DbConnection cn)
		{
			// First throws InvalidOperationException when no row has this XGrilleID. If several
			// rows share it, only the first one loaded is returned.
			return (from item in GetList(new AndCondition(new IWhereCondition[]{
				new EqualCondition(Column.XGrilleID, xGrilleID)}.ToArray()), cn)
			select item).First();
		}
		
		#endregion
	}
}
