/*
 * Maps the TJN_Korrekturwerte table onto its legacy model; no property is marked as a key, and all
 * five columns are non-nullable.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("TJN_Korrekturwerte")]
    public class TJN_Korrekturwerte : TJN_KorrekturwerteLegacy
    {
        [DisplayName("Groesse")]
        public override string Groesse { get; set; }

        [DisplayName("Variante")]
        public override int Variante { get; set; }

        [DisplayName("Neigungswinkel")]
        public override int Neigungswinkel { get; set; }

        [DisplayName("DPx")]
        public override double DPx { get; set; }

        [DisplayName("Lwa")]
        public override double Lwa { get; set; }
    }
}
