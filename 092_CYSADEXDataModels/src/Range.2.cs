/*
 * Maps each row of the Range table onto an entity. It holds bounds, a step size, an order code
 * option reference, a comment and a zero flag. Values are stored as given.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [Range].</summary>
    [Table("Range")]
    public class Range : RangeLegacy
    {
        /// <summary>
        /// Identity key generated by the database on insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("RangeID")]
        public override int RangeID { get; set; }

        [DisplayName("MinRangeValue")]
        public override double MinRangeValue { get; set; }

        /// <summary>
        /// Min, max and step are independent doubles. No check here keeps the minimum below the
        /// maximum or the step above zero.
        /// </summary>
        [DisplayName("MaxRangeValue")]
        public override double MaxRangeValue { get; set; }

        [DisplayName("StepSize")]
        public override double StepSize { get; set; }

        [DisplayName("OrderCodeOptionID")]
        public override int OrderCodeOptionID { get; set; }

        /// <summary>
        /// Object form of the option that OrderCodeOptionID refers to. Keep the two consistent when
        /// changing either one.
        /// </summary>
        public OrderCodeOption OrderCodeOption { get; set; }

        [DisplayName("Comment")]
        public override string Comment { get; set; }

        /// <summary>
        /// Stored flag. No code here applies it to the bounds.
        /// </summary>
        [DisplayName("ZeroAllowed")]
        public override bool ZeroAllowed { get; set; }

    }
}
