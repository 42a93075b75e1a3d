/*
 * Maps the SmokeDamper_TechnicalData table onto its legacy model, one overridden property per
 * column with a DisplayName of the same name. No property here carries a Key attribute. Serie and
 * Usage are text, and the nine numeric values are all nullable doubles.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SmokeDamper_TechnicalData")]
    public class SmokeDamper_TechnicalData : SmokeDamper_TechnicalDataLegacy
    {
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("Usage")]
        public override string Usage { get; set; }

        /// <summary>
        /// K1 through K7 are nullable, so any coefficient may be missing, and readers must handle
        /// null.
        /// </summary>
        [DisplayName("K1")]
        public override double? K1 { get; set; }

        [DisplayName("K2")]
        public override double? K2 { get; set; }

        [DisplayName("K3")]
        public override double? K3 { get; set; }

        [DisplayName("K4")]
        public override double? K4 { get; set; }

        [DisplayName("K5")]
        public override double? K5 { get; set; }

        [DisplayName("K6")]
        public override double? K6 { get; set; }

        [DisplayName("K7")]
        public override double? K7 { get; set; }

        /// <summary>
        /// Names are kept exactly as the columns spell them.
        /// </summary>
        [DisplayName("H_Anschlagprofil")]
        public override double? H_Anschlagprofil { get; set; }

        [DisplayName("H_KlappenBlatt")]
        public override double? H_KlappenBlatt { get; set; }
    }
}
