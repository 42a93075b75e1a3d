/*
 * Maps each row of the RAL table onto an entity. It holds Number and Marketarea strings, two sets
 * of red/green/blue integers, and Alpha and GlossLevel doubles. All values pass through unchanged.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [RAL].</summary>
    [Table("RAL")]
    public class RAL : RALLegacy
    {
        [DisplayName("Number")]
        public override string Number { get; set; }

        [DisplayName("Marketarea")]
        public override string Marketarea { get; set; }

        /// <summary>
        /// Plain ints. Nothing here limits a channel to 0–255.
        /// </summary>
        [DisplayName("sRGB_R")]
        public override int sRGB_R { get; set; }

        [DisplayName("sRGB_G")]
        public override int sRGB_G { get; set; }

        [DisplayName("sRGB_B")]
        public override int sRGB_B { get; set; }

        /// <summary>
        /// A second, separate red/green/blue triple. It is stored independently of the sRGB values.
        /// </summary>
        [DisplayName("Triniton_R")]
        public override int Triniton_R { get; set; }

        [DisplayName("Triniton_G")]
        public override int Triniton_G { get; set; }

        [DisplayName("Triniton_B")]
        public override int Triniton_B { get; set; }

        /// <summary>
        /// Alpha and GlossLevel are doubles with no range check.
        /// </summary>
        [DisplayName("Alpha")]
        public override double Alpha { get; set; }

        [DisplayName("GlossLevel")]
        public override double GlossLevel { get; set; }

    }
}
