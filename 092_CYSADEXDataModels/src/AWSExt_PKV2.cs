using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Heating and air-change correction factors for one series and beam width. Unlike the sound
    /// coefficients, these are plain double overrides mapped directly, with no single-precision
    /// storage step.
    /// </summary>
    [Table("AWSExt_PKV2")]
    public class AWSExt_PKV2 : AWSExt_PKV2Legacy
    { 
        /// <summary>
        /// Series Name
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        /// <summary>
        /// BeamWidth is a string, not a number. Lookups together with Serie must match its stored
        /// text exactly.
        /// </summary>
        [DisplayName("BeamWidth")]
        public override string BeamWidth { get; set; }

        /// <summary>
        /// Temperature regulation factor without trimmer
        /// </summary>
        [DisplayName("f1a")]
        public override double f1a { get; set; }

        /// <summary>
        /// Temperature regulation factor with trimmer
        /// </summary>
        [DisplayName("f1b")]
        public override double f1b { get; set; }

        /// <summary>
        /// return temperature difference correction factor for natural convection at first heating surface located between primary flow- and secondary flow
        /// </summary>
        [DisplayName("f2c")]
        public override double f2c { get; set; }

        /// <summary>
        /// return temperature difference correction factor for honeycomb panel surface
        /// </summary>
        [DisplayName("f2d")]
        public override double f2d { get; set; }

        /// <summary>
        /// return temperature difference correction factor for wall panel surface, covered with standard paint
        /// </summary>
        [DisplayName("f2e")]
        public override double f2e { get; set; }

        /// <summary>
        /// mounting height correction factor
        /// </summary>
        [DisplayName("f3m")]
        public override double f3m { get; set; }

        /// <summary>
        /// air change heat losses, type A1, openings on windward and lee side
        /// </summary>
        [DisplayName("f4A1")]
        public override double f4A1 { get; set; }

        /// <summary>
        /// air change heat losses, type A2, opening on the windward side, reduced by the air exchange on the leeward side
        /// </summary>
        [DisplayName("f4A2")]
        public override double f4A2 { get; set; }

        /// <summary>
        /// heating medium side pressure drop characteristic with 0% stop valve opening
        /// </summary>
        [DisplayName("f4Re0")]
        public override double f4Re0 { get; set; }

        /// <summary>
        /// heating medium side pressure drop characteristic with 10%, 30%, 50% or 70% stop valve opening
        /// </summary>
        [DisplayName("f4p")]
        public override double f4p { get; set; }
    }
}
