/*
 * Maps WebMarketArea rows, keyed by an int Id, each with a Name and a Region string. The
 * properties override members of WebMarketAreaLegacy and add only key and label attributes.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WebMarketArea")]
    public class WebMarketArea : WebMarketAreaLegacy
    {
        [Key]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("Name")]
        public override string Name { get; set; }

        [DisplayName("Region")]
        public override string Region { get; set; }
    }
}
