/*
 * Maps one row of the Filter_SIF table and adds NotMapped members that present it through the
 * shared Variant, NominalSize, filter-dimension, Casing, Horizontal, Vertical and Weight members.
 * The stored horizontal, vertikal and Gewicht columns are decimal, so the derived members convert
 * them to double on each read. Members with no matching column return constants.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_SIF")]
    public class Filter_SIF : Filter_SIFLegacy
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
        /// Lower-case stored columns; the capitalised Horizontal and Vertical below are their
        /// double views.
        /// </summary>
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
            // Example: 595, 595 and 292 give "595x595x292".
            get => $"{Breite}x{Hoehe}x{Tiefe}";
        }

        [NotMapped]
        [DisplayName("FilterWidth")]
        public override int FilterWidth
        {
            // This type stores no separate filter dimensions or casing, so these four members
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
            get => Convert.ToDouble(horizontal);
        }

        [NotMapped]
        [DisplayName("Vertical")]
        public override double Vertical
        {
            get => Convert.ToDouble(vertikal);
        }

        [NotMapped]
        [DisplayName("Weight")]
        public override double Weight
        {
            get => Convert.ToDouble(Gewicht);
        }
    }
}
