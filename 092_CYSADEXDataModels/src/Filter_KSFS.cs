/*
 * Maps one row of the Filter_KSFS table, overriding the inherited stored columns and deriving
 * NotMapped members that expose the row through the shared Variant, NominalSize, filter-dimension,
 * Casing, Horizontal, Vertical and Weight members. Unlike a fixed-variant mapping, the variant
 * here comes from the stored Variante column, so it can differ per row. The derived members only
 * read stored values and are not saved.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_KSFS")]
    public class Filter_KSFS : Filter_KSFSLegacy
    {
        [DisplayName("Variante")]
        public override string Variante { get; set; }

        [DisplayName("Breite")]
        public override int Breite { get; set; }

        [DisplayName("Hoehe")]
        public override int Hoehe { get; set; }

        [DisplayName("Tiefe")]
        public override int Tiefe { get; set; }

        [DisplayName("FilterBreite")]
        public override int FilterBreite { get; set; }

        [DisplayName("FilterHoehe")]
        public override int FilterHoehe { get; set; }

        [DisplayName("FilterTiefe")]
        public override int FilterTiefe { get; set; }

        [DisplayName("Gewicht")]
        public override int Gewicht { get; set; }

        [NotMapped]
        [DisplayName("Variant")]
        public override string Variant
        {
            // Passes Variante through unchanged, so a null column gives a null Variant.
            get => Variante;
        }

        [NotMapped]
        [DisplayName("NominalSize")]
        public override string NominalSize
        {
            // Example: Breite 610, Hoehe 305 and Tiefe 150 give "610x305x150"; the text changes
            // whenever any of the three is set.
            get => $"{Breite}x{Hoehe}x{Tiefe}";
        }

        [NotMapped]
        [DisplayName("FilterWidth")]
        public override int FilterWidth
        {
            get => FilterBreite;
        }

        [NotMapped]
        [DisplayName("FilterHeight")]
        public override int FilterHeight
        {
            get => FilterHoehe;
        }

        [NotMapped]
        [DisplayName("FilterDepth")]
        public override int FilterDepth
        {
            get => FilterTiefe;
        }

        [NotMapped]
        [DisplayName("Casing")]
        public override int Casing
        {
            // No casing, horizontal or vertical value is stored for this type, so these three
            // members report 0.
            get => 0;
        }

        [NotMapped]
        [DisplayName("Horizontal")]
        public override double Horizontal
        {
            get => 0;
        }

        [NotMapped]
        [DisplayName("Vertical")]
        public override double Vertical
        {
            get => 0;
        }

        [NotMapped]
        [DisplayName("Weight")]
        public override double Weight
        {
            // Integer Gewicht widened to double.
            get => Gewicht;
        }
    }
}
