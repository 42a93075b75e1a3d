/*
 * Maps rows of the Accessory table, where each row ties a group to a parent order code and an
 * order code. It also holds an optional dependency on another group and a sort position.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Accessory")]
    public class Accessory : AccessoryLegacy
    {
        
        [Key]
        [DisplayName("GroupID")]
        public override int GroupID { get; set; }
        [DisplayName("ParentOrderCodeId")]
        public override int ParentOrderCodeId { get; set; }
        [DisplayName("ParentOrderCodeSeries")]
        public override string? ParentOrderCodeSeries { get; set; }
        [DisplayName("OrderCodeID")]
        public override int OrderCodeID { get; set; }
        [DisplayName("GroupName")]
        public override string GroupName { get; set; }
        [DisplayName("DependsOnGroup")]
        public override int? DependsOnGroup { get; set; }
        [DisplayName("SortOrder")]
        public override int SortOrder { get; set; }
        /// <summary>
        /// InitialQuantity is the only property declared new here rather than overriding the base
        /// class; it is nullable, so a row may leave it empty.
        /// </summary>
        [DisplayName("InitialQuantity")]
        public int? InitialQuantity { get; set; }

        public Accessory() : base()
        {
        }
    }
}
