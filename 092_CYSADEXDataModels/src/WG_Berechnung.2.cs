/*
 * Entity Framework Core mapping of the WG_Berechnung table. It overrides the base type's
 * properties to add a string key, Variante, and display names; the other five columns are
 * non-nullable doubles.
 */
using CYSADEX.Data;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WG_Berechnung")]
    public class WG_Berechnung : WG_BerechnungLegacy
    {
        [Key]
        [DisplayName("Variante")]
        public override string Variante { get; set; }


        /// <summary>
        /// Being plain doubles, a, b, K1, K2 and X start at 0 on a new instance, never null.
        /// </summary>
        [DisplayName("a")]
        public override double a { get; set; }


        [DisplayName("b")]
        public override double b { get; set; }


        [DisplayName("K1")]
        public override double K1 { get; set; }


        [DisplayName("K2")]
        public override double K2 { get; set; }


        [DisplayName("X")]
        public override double X { get; set; }



    }
}
