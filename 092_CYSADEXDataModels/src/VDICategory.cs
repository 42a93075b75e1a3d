/*
 * Maps rows of the VDICategory table onto an entity with an int key Id, an int PartId, an int
 * CategoryNumber and a string CategoryName. Every property overrides a VDICategoryLegacy member
 * with an auto-property and carries a DisplayName equal to its own name.
 */
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VDICategory")]
    #region Model
    public class VDICategory : VDICategoryLegacy
    {
        #region Members
        [Key]
        [DisplayName("Id")]
        public override int Id
        {
            get;
            set;
        }

        [DisplayName("PartId")]
        public override int PartId
        {
            get;
            set;
        }

        [DisplayName("CategoryNumber")]
        public override int CategoryNumber
        {
            get;
            set;
        }

        [DisplayName("CategoryName")]
        public override string CategoryName
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
