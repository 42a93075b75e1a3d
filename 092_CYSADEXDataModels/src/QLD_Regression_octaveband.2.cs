/*
 * Maps each row of the QLD_Regression_octaveband table onto an entity keyed by an integer
 * frequency. Each row carries four double coefficients: mS, nS, mD and nD.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [QLD_Regression_octaveband].</summary>
    [Table("QLD_Regression_octaveband")]
    public class QLD_Regression_octaveband : QLD_Regression_octavebandLegacy
    {
        /// <summary>
        /// The key is not database-generated. The caller supplies each frequency, and a frequency
        /// can appear in only one row.
        /// </summary>
        [Key]
        [DisplayName("frequency")]
        public override int frequency { get; set; }

        [DisplayName("mS")]
        public override double mS { get; set; }

        [DisplayName("nS")]
        public override double nS { get; set; }

        [DisplayName("mD")]
        public override double mD { get; set; }

        [DisplayName("nD")]
        public override double nD { get; set; }

    }
}
