/*
 * Maps one row of the Filter_UCA table and adds NotMapped members that present it through the
 * shared Variant, NominalSize, filter-dimension, Casing, Horizontal, Vertical and Weight members.
 * Unlike mappings that build NominalSize from three numbers, this one stores it as the Nenngroesse
 * text and passes it through. Its decimal horizontal, vertikal and Gewicht columns are converted
 * to double on each read.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_UCA")]
    public class Filter_UCA : Filter_UCALegacy
    {
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("Variante")]
        public override string Variante { get; set; }

        [DisplayName("Nenngroesse")]
        public override string Nenngroesse { get; set; }

        [DisplayName("horizontal")]
        public override decimal horizontal { get; set; }

        [DisplayName("vertikal")]
        public override decimal vertikal { get; set; }

        [DisplayName("Gewicht")] public override decimal Gewicht { get; set; }

        [NotMapped]
        [DisplayName("Variant")]
        public override string Variant
        {
            get => Variante;
        }

        [NotMapped]
        [DisplayName("NominalSize")]
        public override string NominalSize
        {
            // Returned as stored, so its format depends on the column contents, and it may be
            // null.
            get => Nenngroesse;
        }

        [NotMapped]
        [DisplayName("FilterWidth")]
        public override int FilterWidth
        {
            // No filter dimensions or casing are stored for this type, so these four members
            // report 0.
            get => 0;
        }

        [NotMapped]
        [DisplayName("FilterHeight")]
        public override int FilterHeight
        {
            get => 0;
        }

        [NotMapped]
        [DisplayName("FilterDepth")]
        public override int FilterDepth
        {
            get => 0;
        }

        [NotMapped]
        [DisplayName("Casing")]
        public override int Casing
        {
            get => 0;
        }

        [NotMapped]
        [DisplayName("Horizontal")]
        public override double Horizontal
        {
            // Decimal-to-double conversion can lose precision for values with many significant
            // digits.
            get => System.Convert.ToDouble(horizontal);
        }

        [NotMapped]
        [DisplayName("Vertical")]
        public override double Vertical
        {
            get => System.Convert.ToDouble(vertikal);
        }

        [NotMapped]
        [DisplayName("Weight")]
        public override double Weight
        {
            get => System.Convert.ToDouble(Gewicht);
        }
    }
}
