/*
 * Maps one row of the table named H1 onto overrides of Airdiffuser_H1Legacy, each labelled by a
 * DisplayName equal to its name. Serie, MarketArea and Valid come first, then H1_MIN, M1_MAX and
 * ANZAHL. These are followed by a run from H1 to H15, in which H3 to H6 are non-nullable and the
 * rest are double?.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The [Table] name H1 differs from the class name, so the mapping depends on this attribute
    /// rather than on the class name.
    /// </summary>
    [Table("H1")]
    public class Airdiffuser_H1 : Airdiffuser_H1Legacy
    {
        /// <summary>
        /// Id has no [Key] attribute here, unlike the Id members of the aerodynamic, acoustic and
        /// capacity classes.
        /// </summary>
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("H1_MIN")]
        public override double H1_MIN { get; set; }

        [DisplayName("M1_MAX")]
        public override double M1_MAX { get; set; }

        [DisplayName("ANZAHL")]
        public override double ANZAHL { get; set; }

        [DisplayName("H1")]
        public override double? H1 { get; set; }

        [DisplayName("H2")]
        public override double? H2 { get; set; }

        [DisplayName("H3")]
        public override double H3 { get; set; }

        [DisplayName("H4")]
        public override double H4 { get; set; }

        [DisplayName("H5")]
        public override double H5 { get; set; }

        [DisplayName("H6")]
        public override double H6 { get; set; }

        [DisplayName("H7")]
        public override double? H7 { get; set; }

        [DisplayName("H8")]
        public override double? H8 { get; set; }

        [DisplayName("H9")]
        public override double? H9 { get; set; }

        [DisplayName("H10")]
        public override double? H10 { get; set; }

        [DisplayName("H11")]
        public override double? H11 { get; set; }

        [DisplayName("H12")]
        public override double? H12 { get; set; }

        [DisplayName("H13")]
        public override double? H13 { get; set; }

        [DisplayName("H14")]
        public override double? H14 { get; set; }

        [DisplayName("H15")]
        public override double? H15 { get; set; }

    }
}
