/*
 * Maps rows of the AK_Nozzles table onto an entity whose properties all override members of
 * AK_NozzlesLegacy. Each property carries a DisplayName equal to its own name. No member here
 * carries [Key], and a, b and di are non-nullable doubles that cannot hold null.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("AK_Nozzles")]
    public class AK_Nozzles : AK_NozzlesLegacy
    {
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("State")]
        public override string State { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("a")]
        public override double a { get; set; }

        [DisplayName("b")]
        public override double b { get; set; }

        [DisplayName("di")]
        public override double di { get; set; }

    }
}
