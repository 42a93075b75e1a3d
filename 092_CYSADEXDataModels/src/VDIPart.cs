/*
 * Maps the VDIPart table to an entity with an int key Id and a string PartName, both overriding
 * VDIPartLegacy members and labelled with their own names.
 */
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VDIPart")]
    #region Model
    public class VDIPart : VDIPartLegacy
    {
        #region Members
        [Key]
        [DisplayName("Id")]
        public override int Id
        {
            get;
            set;
        }

        [DisplayName("PartName")]
        public override string PartName
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
