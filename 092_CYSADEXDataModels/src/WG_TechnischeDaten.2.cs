/*
 * Entity Framework Core mapping of the WG_TechnischeDaten table: Variante plus three integer
 * columns, each override adding a display name.
 */
using Microsoft.EntityFrameworkCore;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WG_TechnischeDaten")]
    public class WG_TechnischeDaten : WG_TechnischeDatenLegacy
    {
        /// <summary>
        /// No [Key] attribute is declared in this class, unlike Variante in WG_Berechnung.
        /// </summary>
        [DisplayName("Variante")]
        public override string Variante { get; set; }


        [DisplayName("Hoehe")]
        public override int Hoehe { get; set; }


        [DisplayName("Breite")]
        public override int Breite { get; set; }


        [DisplayName("Gewicht")]
        public override int Gewicht { get; set; }

    }
}
