/*
 * Maps one row of the Filter_KSF table onto the inherited base type, overriding its stored columns
 * with display names. It also adds computed, NotMapped members that present the row through the
 * shared Variant, NominalSize, filter-dimension, Casing, Horizontal, Vertical and Weight members.
 * The computed members only read the stored ones, so they stay in step with whatever values the
 * row holds, and none of them is written back.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_KSF")]
    public class Filter_KSF : Filter_KSFLegacy
    {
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
            // Fixed text rather than a column, so every row of this type reports the same variant.
            get => "KSF";
        }

        [NotMapped]
        [DisplayName("NominalSize")]
        public override string NominalSize
        {
            // Joins the three stored dimensions with 'x', so 592, 592 and 300 give "592x592x300";
            // a row whose values were never set yields "0x0x0".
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
        [DisplayName("Horizontal")]
        public override double Horizontal
        {
            // This type stores no horizontal, vertical or casing value, so these three members
            // report 0.
            get => 0;
        }

        [NotMapped]
        [DisplayName("Vertical")]
        public override double Vertical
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
        [DisplayName("Weight")]
        public override double Weight
        {
            // The integer Gewicht widens to double without loss.
            get => Gewicht;
        }
    }
}
