/*
 * Maps each row of the RALName table onto an entity holding a Sprache string, a Number string and
 * a Name string.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [RALName].</summary>
    [Table("RALName")]
    public class RALName : RALNameLegacy
    {
        [DisplayName("Sprache")]
        public override string Sprache { get; set; }

        /// <summary>
        /// Same property name and type as RAL.Number, though nothing here links the two classes.
        /// </summary>
        [DisplayName("Number")]
        public override string Number { get; set; }

        [DisplayName("Name")]
        public override string Name { get; set; }

    }
}
