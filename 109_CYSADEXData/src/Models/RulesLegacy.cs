/*
 * Reads the Rules table into items whose properties cannot be changed. Each item carries a rule's
 * text, comment and rule set name for an OrdercodeID. The Column enum supplies both the select
 * list and the field positions the getters read, and GetByKey filters on RuleID and takes the
 * first row. RuleSetDisplayName is computed from RuleSetName rather than selected, so it adds
 * nothing to the query.
 */
using System;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.ComponentModel;
using static System.String;

using CYSADEX.Data.Utils;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Represents Rules.
	/// </summary>
	public class RulesLegacy : DataCollectionItem
	{
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RulesLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RulesLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			RuleID = 0,
			OrdercodeID = 1,
			Rules = 2,
			Comment = 3,
			RuleSetName = 4,			
		}

		public string RuleSetDisplayName
		{
			get
			{
				// Both null and empty RuleSetName map to "(Default Rule Set)". Any other value,
				// including whitespace, is returned unchanged.
				if (String.IsNullOrEmpty(RuleSetName))
				{
					return "(Default Rule Set)";
				}
				else
				{
					return RuleSetName;
				}				
			}
		}
		/// <summary>
		/// Expands to "select RuleID, OrdercodeID, Rules, Comment, RuleSetName from [dbo].[Rules]".
		/// </summary>
		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Rules]";
                                     
		internal static DataCollection<RulesLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<RulesLegacy>(sql, cn);
		}

		internal static DataCollection<RulesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<RulesLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		/// <summary>
		/// First() throws when no rule has this RuleID.
		/// </summary>
		internal static RulesLegacy GetByKey(Int32 ruleID, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.RuleID, ruleID),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("RuleID")]
		public virtual Int32 RuleID
		{
			get { return GetNonNullableValue<Int32>((int)Column.RuleID); }
			set { }
		}
                
		[DisplayName("OrdercodeID")]
		public virtual Int32 OrdercodeID
		{
			get { return GetNonNullableValue<Int32>((int)Column.OrdercodeID); }
			set { }
		}
                
		/// <summary>
		/// Exposed as RulesText but reads the Rules column at position 2, because the enum member,
		/// not the property name, decides which field is read.
		/// </summary>
		[DisplayName("RulesText")]
		public virtual String RulesText
		{
			get { return GetStringValue((int)Column.Rules); }
			set { }
		}
                
		[DisplayName("Comment")]
		public virtual String Comment
		{
			get { return GetNullOrStringValue((int)Column.Comment); }
			set { }
		}
                
		[DisplayName("RuleSetName")]
		public virtual String RuleSetName
		{
			get { return GetNullOrStringValue((int)Column.RuleSetName); }
			set { }
		}
	}
}
