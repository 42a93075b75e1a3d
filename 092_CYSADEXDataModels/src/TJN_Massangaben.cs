/*
 * Maps the TJN_Massangaben table onto its legacy model: Serie and Groesse, three integer
 * dimensions and three non-nullable doubles. No property is marked as a key.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("TJN_Massangaben")]
    public class TJN_Massangaben : TJN_MassangabenLegacy
    {
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        /// <summary>
        /// Groesse is an int here, while TJN_Korrekturwerte stores a column of the same name as a
        /// string.
        /// </summary>
        [DisplayName("Groesse")]
        public override int Groesse { get; set; }

        [DisplayName("D5")]
        public override int D5 { get; set; }

        [DisplayName("D4")]
        public override int D4 { get; set; }

        [DisplayName("D3")]
        public override int D3 { get; set; }

        [DisplayName("Ageo")]
        public override double Ageo { get; set; }

        [DisplayName("Aeff")]
        public override double Aeff { get; set; }

        [DisplayName("dEff")]
        public override double dEff { get; set; }
    }
}
