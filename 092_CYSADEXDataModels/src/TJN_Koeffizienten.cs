/*
 * Maps the TJN_Koeffizienten table onto its legacy model: an integer Id declared here as the key,
 * plus eight coefficients K1 to K8 as non-nullable doubles.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("TJN_Koeffizienten")]
    public class TJN_Koeffizienten : TJN_KoeffizientenLegacy
    {
        /// <summary>
        /// New in this class rather than an override; it has Key but no DatabaseGenerated
        /// attribute.
        /// </summary>
        [Key]
        [DisplayName("Id")]
        public int Id { get; set; }

        /// <summary>
        /// K1 through K8 cannot be null, so a missing value reads as 0.
        /// </summary>
        [DisplayName("K1")]
        public override double K1 { get; set; }

        [DisplayName("K2")]
        public override double K2 { get; set; }

        [DisplayName("K3")]
        public override double K3 { get; set; }

        [DisplayName("K4")]
        public override double K4 { get; set; }

        [DisplayName("K5")]
        public override double K5 { get; set; }

        [DisplayName("K6")]
        public override double K6 { get; set; }

        [DisplayName("K7")]
        public override double K7 { get; set; }

        [DisplayName("K8")]
        public override double K8 { get; set; }
    }
}
