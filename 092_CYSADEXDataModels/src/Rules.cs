/*
 * Maps the Rules table to an entity whose overridden properties carry Entity Framework key, column
 * and display-name attributes. RuleID is generated by the database on insert, and
 * RuleSetDisplayName is computed from RuleSetName on each read without being stored.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Rules")]
    public class Rules : RulesLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("RuleID")]
        public override Int32 RuleID { get; set; }
        [DisplayName("OrdercodeID")]
        public override Int32 OrdercodeID { get; set; }
        public OrderCode OrderCode { get; set; }
        /// <summary>
        /// The column is named Rules, but C# forbids a member named like its enclosing class, so
        /// the property is called RulesText and Column maps it back.
        /// </summary>
        [DisplayName("RulesText")]
        [Column("Rules")]
        public override String RulesText { get; set; }
        [DisplayName("Comment")]
        public override String Comment { get; set; }
        [DisplayName("RuleSetName")]
        public override String RuleSetName { get; set; }

        /// <summary>
        /// A null or empty RuleSetName yields "(Default Rule Set)", while a name such as "Sales" is
        /// returned unchanged; a name of only spaces counts as non-empty and is returned as it is.
        /// </summary>
        [NotMapped]
        public string RuleSetDisplayName
        {
            get
            {
                return String.IsNullOrEmpty(this.RuleSetName) ? "(Default Rule Set)" : this.RuleSetName;
            }
        }
    }
}
