using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The class is named Dp but maps to the lower-case table dp and derives from dpLegacy. Keep
    /// the Table attribute if the class is renamed, because the mapping depends on it.
    /// FrontDesignRound, FrontDesignSquare and LAENGE are nullable, so a missing value stays null.
    /// All other numeric columns are required. FORMEL and Temp are short rather than int, so values
    /// outside the short range cannot be stored in them. ZETA_DA and SlotSpigotDiameter are
    /// strings, so matching on them is by exact text.
    /// </summary>
    [Table("dp")]
	public class Dp : dpLegacy
    {
        #region C# specific members

        #region Column values

        /// <summary>
        /// Id
        /// </summary>
        [DisplayName("Id")]
        public override int Id { get; set; }

        /// <summary>
        /// Serie
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        /// <summary>
        /// MarketArea
        /// </summary>
        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        /// <summary>
        /// Valid
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        /// <summary>
        /// SUPPLY_EXTRACT_AIR
        /// </summary>
        [DisplayName("SUPPLY_EXTRACT_AIR")]
        public override string SUPPLY_EXTRACT_AIR { get; set; }

        /// <summary>
        /// AeroDynamicKey
        /// </summary>
        [DisplayName("AeroDynamicKey")]
        public override string AeroDynamicKey { get; set; }

        /// <summary>
        /// HorizontalVertical
        /// </summary>
        [DisplayName("HorizontalVertical")]
        public override string HorizontalVertical { get; set; }

        /// <summary>
        /// FrontDesignRound
        /// </summary>
        [DisplayName("FrontDesignRound")]
        public override bool? FrontDesignRound { get; set; }

        /// <summary>
        /// FrontDesignSquare
        /// </summary>
        [DisplayName("FrontDesignSquare")]
        public override bool? FrontDesignSquare { get; set; }

        /// <summary>
        /// SlotSpigotDiameter
        /// </summary>
        [DisplayName("SlotSpigotDiameter")]
        public override string SlotSpigotDiameter { get; set; }

        /// <summary>
        /// Device
        /// </summary>
        [DisplayName("Device")]
        public override string Device { get; set; }

        /// <summary>
        /// ZETA_DA
        /// </summary>
        [DisplayName("ZETA_DA")]
        public override string ZETA_DA { get; set; }

        /// <summary>
        /// D
        /// </summary>
        [DisplayName("D")]
        public override double D { get; set; }

        /// <summary>
        /// LAENGE
        /// </summary>
        [DisplayName("LAENGE")]
        public override short? LAENGE { get; set; }

        /// <summary>
        /// A_EFF
        /// </summary>
        [DisplayName("A_EFF")]
        public override double A_EFF { get; set; }

        /// <summary>
        /// FORMEL
        /// </summary>
        [DisplayName("FORMEL")]
        public override short FORMEL { get; set; }

        /// <summary>
        /// ZETA
        /// </summary>
        [DisplayName("ZETA")]
        public override double ZETA { get; set; }

        /// <summary>
        /// DP_C1
        /// </summary>
        [DisplayName("DP_C1")]
        public override double DP_C1 { get; set; }

        /// <summary>
        /// DP_C2
        /// </summary>
        [DisplayName("DP_C2")]
        public override double DP_C2 { get; set; }

        /// <summary>
        /// DP_C3
        /// </summary>
        [DisplayName("DP_C3")]
        public override double DP_C3 { get; set; }

        /// <summary>
        /// LWA_C1
        /// </summary>
        [DisplayName("LWA_C1")]
        public override double LWA_C1 { get; set; }

        /// <summary>
        /// LWA_C2
        /// </summary>
        [DisplayName("LWA_C2")]
        public override double LWA_C2 { get; set; }

        /// <summary>
        /// LWA_C3
        /// </summary>
        [DisplayName("LWA_C3")]
        public override double LWA_C3 { get; set; }

        /// <summary>
        /// LWA_C4
        /// </summary>
        [DisplayName("LWA_C4")]
        public override double LWA_C4 { get; set; }

        /// <summary>
        /// NC_C1
        /// </summary>
        [DisplayName("NC_C1")]
        public override double NC_C1 { get; set; }

        /// <summary>
        /// NC_C2
        /// </summary>
        [DisplayName("NC_C2")]
        public override double NC_C2 { get; set; }

        /// <summary>
        /// NC_C3
        /// </summary>
        [DisplayName("NC_C3")]
        public override double NC_C3 { get; set; }

        /// <summary>
        /// NC_C4
        /// </summary>
        [DisplayName("NC_C4")]
        public override double NC_C4 { get; set; }

        /// <summary>
        /// KORR
        /// </summary>
        [DisplayName("KORR")]
        public override double KORR { get; set; }

        /// <summary>
        /// RELSPEC
        /// </summary>
        [DisplayName("RELSPEC")]
        public override string RELSPEC { get; set; }

        /// <summary>
        /// NREC
        /// </summary>
        [DisplayName("NREC")]
        public override double NREC { get; set; }

        /// <summary>
        /// temp
        /// </summary>
        [DisplayName("Temp")]
        public override short Temp { get; set; }

        #endregion

        #region TableLinks

        #endregion

        #endregion
    }
}
