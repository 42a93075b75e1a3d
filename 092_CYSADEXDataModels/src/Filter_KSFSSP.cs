/*
 * Maps one row of the Filter_KSFSSP table, overriding the inherited stored columns, including a
 * short Gehaeuse value. It adds NotMapped members that present the row through the shared Variant,
 * NominalSize, filter-dimension, Casing, Horizontal, Vertical and Weight members. Each derived
 * member reads a stored value or returns a constant, so it reflects the current column values and
 * is never persisted itself.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_KSFSSP")]
    public class Filter_KSFSSP : Filter_KSFSSPLegacy
    {
        [DisplayName("Variante")]
        public override string Variante { get; set; }

        [DisplayName("Breite")]
        public override int Breite { get; set; }

        [DisplayName("Hoehe")]
        public override int Hoehe { get; set; }

        [DisplayName("Tiefe")]
        public override int Tiefe { get; set; }

        /// <summary>
        /// Stored as short and read back through Casing as int.
        /// </summary>
        [DisplayName("Gehaeuse")]
        public override short Gehaeuse { get; set; }
        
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
            // Variant mirrors the stored Variante column, row by row.
            get => Variante;
        }

        [NotMapped]
        [DisplayName("NominalSize")]
        public override string NominalSize
        {
            // Example: 287, 592 and 600 give "287x592x600".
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
            // The short Gehaeuse widens to int, so any stored value, negative ones included,
            // passes through unchanged.
            get => Gehaeuse;
        }

        [NotMapped]
        [DisplayName("Horizontal")]
        public override double Horizontal
        {
            // No horizontal or vertical value is stored here, so both report 0.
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
