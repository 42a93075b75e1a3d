using Separator = global::CYSADEX.Data.Extended.SeparatorExtended;

namespace CYSADEX.Data.Models
{
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Data.Common;
	using System.Linq;
	using CYSADEX.Data.DataCollections;
	using CYSADEX.Data.DataConditions.Implementations;

	/// <summary>
	/// Read-only row of the Separator table; setters ignore assigned values.
	/// </summary>
	public class SeparatorLegacy : DataCollectionItem
	{
		/// <summary>
		/// Force sql generation in code generator fails with view Separator -> SeparatorLegacy fix
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[Separator]", string.Join(", ", Enum.GetNames(typeof(Column))));

		/// <summary>
		/// Values double as reader ordinals in the order Enum.GetNames lists them, so adding or
		/// reordering members changes the select list and the mapping together.
		/// </summary>
		public enum Column
		{
			/// <summary>Database column for property SeparatorID</summary>
			SeparatorID = 0,
			/// <summary>Database column for property SeparatorText</summary>
			Separator = 1,
		}

		#region properties
		/// <summary>Läser och ställer in SeparatorID</summary>
		[DisplayName("SeparatorID")]
		public virtual int SeparatorID
		{
			get { return GetNonNullableValue<int>((int)Column.SeparatorID); }
			set {  }
		}
		/// <summary>Läser och ställer in SeparatorText</summary>
		[DisplayName("SeparatorText")]
		public virtual string SeparatorText
		{
			// The column is named Separator while the property is SeparatorText.
			get { return GetStringValue((int)Column.Separator); }
			set {  }
		}
		#region Constructor
		/// <summary>
		/// Constructor, should normally not be used.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SeparatorLegacy()
		{
		}

		/// <summary>Constructor, creates instance with values from the given SqlDataReader.</summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SeparatorLegacy (IDataReader rdr) : base(rdr)
		{
		}
		#endregion
		#endregion

		#region collection methods
		internal static DataCollection<SeparatorLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SeparatorLegacy>(sql, cn);
		}
		internal static DataCollection<SeparatorLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition's query text is concatenated right after the from clause.
			return new DataCollection<SeparatorLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static SeparatorLegacy GetByKey(int separatorID, DbConnection cn)
		{
			// Throws through First if no separator has this ID.
			return GetList(new AndCondition( new EqualCondition(Column.SeparatorID, separatorID)), cn).First();
		}
		#endregion
	}
}
