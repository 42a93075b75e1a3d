/*
 * Maps one row of the Filter_Units_Data table keyed by the integer Id, overriding the inherited
 * columns to attach display names. The one- and two-letter columns are nullable doubles, so any of
 * them may be absent in a row, and no values are derived.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_Units_Data")]
    public class Filter_Units_Data : Filter_Units_DataLegacy
    {
        [Key]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("Construction")]
        public override string Construction { get; set; }

        [DisplayName("B")]
        public override double? B { get; set; }

        [DisplayName("H")]
        public override double? H { get; set; }

        [DisplayName("T")]
        public override double? T { get; set; }

        [DisplayName("Bf")]
        public override double? Bf { get; set; }

        [DisplayName("Hf")]
        public override double? Hf { get; set; }

        [DisplayName("Tf")]
        public override double? Tf { get; set; }
    }
}
