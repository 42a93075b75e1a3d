/*
 * Entity for table SmokeDamper_TechnicalData, holding Serie and Usage text plus nine Double?
 * columns from K1 through H_KlappenBlatt. No property in this class is marked as the key.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SmokeDamper_TechnicalData")]
    public class SmokeDamper_TechnicalData : SmokeDamper_TechnicalDataLegacy
    {
        [DisplayName("Serie")]
        public override String Serie { get; set; }
        [DisplayName("Usage")]
        public override String Usage { get; set; }
        /// <summary>
        /// Every numeric column from here to the end is nullable, so any of them may be missing for
        /// a given row.
        /// </summary>
        [DisplayName("K1")]
        public override Double? K1 { get; set; }
        [DisplayName("K2")]
        public override Double? K2 { get; set; }
        [DisplayName("K3")]
        public override Double? K3 { get; set; }
        [DisplayName("K4")]
        public override Double? K4 { get; set; }
        [DisplayName("K5")]
        public override Double? K5 { get; set; }
        [DisplayName("K6")]
        public override Double? K6 { get; set; }
        [DisplayName("K7")]
        public override Double? K7 { get; set; }
        [DisplayName("H_Anschlagprofil")]
        public override Double? H_Anschlagprofil { get; set; }
        [DisplayName("H_KlappenBlatt")]
        public override Double? H_KlappenBlatt { get; set; }
    }
}
