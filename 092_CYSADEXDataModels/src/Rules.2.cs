/*
 * Maps each row of the Rules table onto an entity tied to an order code. It adds one unmapped
 * property that supplies a label for the rule set.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [Rules].</summary>
    [Table("Rules")]
    public class Rules : RulesLegacy
    {
        /// <summary>
        /// Identity key assigned by the database on insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("RuleID")]
        public override int RuleID { get; set; }

        [DisplayName("OrdercodeID")]
        public override int OrdercodeID { get; set; }

        public OrderCode OrderCode { get; set; }

        /// <summary>
        /// C# forbids a member with the same name as its enclosing type. The property is therefore
        /// called RulesText and mapped to the column Rules.
        /// </summary>
        [DisplayName("RulesText")]
        [Column("Rules")]
        public override string RulesText { get; set; }

        [DisplayName("Comment")]
        public override string Comment { get; set; }

        [DisplayName("RuleSetName")]
        public override string RuleSetName { get; set; }

        /// <summary>
        /// Computed on read and never stored. A null or "" RuleSetName gives "(Default Rule Set)",
        /// while "  " or "A" is returned unchanged.
        /// </summary>
        [NotMapped]
        public string RuleSetDisplayName
        {
            get
            {
                return string.IsNullOrEmpty(this.RuleSetName) ? "(Default Rule Set)" : this.RuleSetName;
            }
        }
    }
}
