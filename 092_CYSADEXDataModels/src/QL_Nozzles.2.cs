/*
 * Maps each row of the QL_Nozzles table onto an entity keyed by a nozzle type string, holding two
 * doubles.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [QL_Nozzles].</summary>
    [Table("QL_Nozzles")]
    public class QL_Nozzles : QL_NozzlesLegacy
    {
        /// <summary>
        /// String primary key supplied by the caller, so each NozzleType value must be unique.
        /// </summary>
        [Key]
        [DisplayName("NozzleType")]
        public override string NozzleType { get; set; }

        [DisplayName("DurchlassQuerschnitt")]
        public override double DurchlassQuerschnitt { get; set; }

        [DisplayName("XDuese")]
        public override double XDuese { get; set; }

    }
}
