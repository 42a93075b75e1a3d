using Rules = global::CYSADEX.Data.Extended.RulesExtended;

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
	/// Read-only row of the Rules table; every setter is empty, so assigned values are discarded
	/// and the getters always read what the reader loaded.
	/// </summary>
	public class RulesLegacy : DataCollectionItem
	{
		/// <summary>
		/// Force sql generation in code generator fails with view Rules -> RulesLegacy fix
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[Rules]", string.Join(", ", Enum.GetNames(typeof(Column))));

		/// <summary>
		/// Member names are the selected column names and their values are the reader ordinals, so
		/// order and values must match the select list built from Enum.GetNames.
		/// </summary>
		public enum Column
		{
			RuleID = 0,
			OrdercodeID = 1,
			/// <summary>
			/// Named Rules to match the database column; the property exposing it is RulesText.
			/// </summary>
			Rules = 2,
			Comment = 3,
			RuleSetName = 4,
		}

        public string RuleSetDisplayName
        {
            get
            {
                // A null or empty RuleSetName shows as "(Default Rule Set)", so rows without a set
                // group together under one label.
                return string.IsNullOrEmpty(this.RuleSetName) ? "(Default Rule Set)" : this.RuleSetName;
            }
        }
		#region properties
		/// <summary>Läser och ställer in RuleID</summary>
		[DisplayName("RuleID")]
		public virtual int RuleID
		{
			get { return GetNonNullableValue<int>((int)Column.RuleID); }
			set {  }
		}
		/// <summary>Läser och ställer in OrdercodeID</summary>
		[DisplayName("OrdercodeID")]
		public virtual int OrdercodeID
		{
			get { return GetNonNullableValue<int>((int)Column.OrdercodeID); }
			set {  }
		}
		/// <summary>Läser och ställer in Rules_Text</summary>
		[DisplayName("RulesText")]
		public virtual string RulesText
		{
			get { return GetStringValue((int)Column.Rules); }
			set {  }
		}
		/// <summary>Läser och ställer in Comment</summary>
		[DisplayName("Comment")]
		public virtual string Comment
		{
			get { return GetNullOrStringValue((int)Column.Comment); }
			set {  }
		}
        /// <summary>Läser och ställer in Name of RuleSet</summary>
        [DisplayName("RuleSetName")]
        public virtual string RuleSetName
        {
            get { return GetNullOrStringValue((int)Column.RuleSetName); }
            set { }
        }

        #region Constructor
        /// <summary>
		/// Constructor, should normally not be used.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public RulesLegacy()
		{
		}

		/// <summary>Constructor, creates instance with values from the given SqlDataReader.</summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public RulesLegacy (IDataReader rdr) : base(rdr)
		{
		}
		#endregion
		#endregion

		#region collection methods
		/// <summary>
		/// Loads every row of the table with no filter.
		/// </summary>
		internal static DataCollection<RulesLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<RulesLegacy>(sql, cn);
		}
		/// <summary>
		/// The condition text is appended directly after the table name, so ToQuery must supply its
		/// own leading where keyword and spacing.
		/// </summary>
		internal static DataCollection<RulesLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<RulesLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static RulesLegacy GetByKey(int ruleID, DbConnection cn)
		{
			// First throws when no row has this RuleID; callers that may miss should use GetList
			// instead.
			return GetList(new AndCondition( new EqualCondition(Column.RuleID, ruleID)), cn).First();
		}
		#endregion
	}
}
