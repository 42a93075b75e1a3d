/*
 * Maps each row of the QLD_AeroDynamicsData table onto an entity whose properties override base
 * class members with display-label attributes. A row begins with a Valid flag and identifying
 * strings, then lists dimensional doubles. After those come ten quantities, each stored as a _MIN,
 * _MAX and _DEF triple. Everything is a plain auto-property, so no relation between values is
 * enforced here.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [QLD_AeroDynamicsData].</summary>
    [Table("QLD_AeroDynamicsData")]
    public class QLD_AeroDynamicsData : QLD_AeroDynamicsDataLegacy
    {
        /// <summary>
        /// Value generated by the database when the row is inserted.
        /// </summary>
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        /// <summary>
        /// Stored boolean. Nothing in this class filters rows by it.
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("Inlet_type")]
        public override string Inlet_type { get; set; }

        /// <summary>
        /// Spelled MarketArea here but Marketarea on RAL, so code matching these properties by name
        /// must respect the difference.
        /// </summary>
        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        /// <summary>
        /// B- and H-prefixed doubles come in pairs: BTeilung/HTeilung, BRand_LB/HRand_LB and
        /// BRand_DB/HRand_DB.
        /// </summary>
        [DisplayName("BTeilung")]
        public override double BTeilung { get; set; }

        [DisplayName("HTeilung")]
        public override double HTeilung { get; set; }

        [DisplayName("BRand_LB")]
        public override double BRand_LB { get; set; }

        [DisplayName("HRand_LB")]
        public override double HRand_LB { get; set; }

        [DisplayName("BRand_DB")]
        public override double BRand_DB { get; set; }

        [DisplayName("HRand_DB")]
        public override double HRand_DB { get; set; }

        [DisplayName("LB_Dist")]
        public override double LB_Dist { get; set; }

        [DisplayName("LB_FreeCrossSec")]
        public override double LB_FreeCrossSec { get; set; }

        [DisplayName("ExpLWSpigot")]
        public override double ExpLWSpigot { get; set; }

        /// <summary>
        /// WidthDistSpigot and DepthDistSpigot are the only nullable properties in this class, so
        /// readers must handle a missing value for them.
        /// </summary>
        [DisplayName("WidthDistSpigot")]
        public override double? WidthDistSpigot { get; set; }

        [DisplayName("DepthDistSpigot")]
        public override double? DepthDistSpigot { get; set; }

        /// <summary>
        /// Start of the MIN/MAX/DEF triples, which run through TR. Each part is an independent
        /// double. A row holding V_MIN 50, V_MAX 300 and V_DEF 400 would load unchanged, because no
        /// check here keeps DEF inside the range.
        /// </summary>
        [DisplayName("V_MIN")]
        public override double V_MIN { get; set; }

        [DisplayName("V_MAX")]
        public override double V_MAX { get; set; }

        [DisplayName("V_DEF")]
        public override double V_DEF { get; set; }

        [DisplayName("VRoom_MIN")]
        public override double VRoom_MIN { get; set; }

        [DisplayName("VRoom_MAX")]
        public override double VRoom_MAX { get; set; }

        [DisplayName("VRoom_DEF")]
        public override double VRoom_DEF { get; set; }

        [DisplayName("TZL_MIN")]
        public override double TZL_MIN { get; set; }

        [DisplayName("TZL_MAX")]
        public override double TZL_MAX { get; set; }

        [DisplayName("TZL_DEF")]
        public override double TZL_DEF { get; set; }

        [DisplayName("TAL_MIN")]
        public override double TAL_MIN { get; set; }

        [DisplayName("TAL_MAX")]
        public override double TAL_MAX { get; set; }

        [DisplayName("TAL_DEF")]
        public override double TAL_DEF { get; set; }

        [DisplayName("q_MIN")]
        public override double q_MIN { get; set; }

        [DisplayName("q_MAX")]
        public override double q_MAX { get; set; }

        [DisplayName("q_DEF")]
        public override double q_DEF { get; set; }

        /// <summary>
        /// Lowercase prefixes such as trtb and q are kept as they stand in the column names.
        /// </summary>
        [DisplayName("trtb_MIN")]
        public override double trtb_MIN { get; set; }

        [DisplayName("trtb_MAX")]
        public override double trtb_MAX { get; set; }

        [DisplayName("trtb_DEF")]
        public override double trtb_DEF { get; set; }

        [DisplayName("RoomSide1_MIN")]
        public override double RoomSide1_MIN { get; set; }

        [DisplayName("RoomSide1_MAX")]
        public override double RoomSide1_MAX { get; set; }

        [DisplayName("RoomSide1_DEF")]
        public override double RoomSide1_DEF { get; set; }

        [DisplayName("RoomSide2_MIN")]
        public override double RoomSide2_MIN { get; set; }

        [DisplayName("RoomSide2_MAX")]
        public override double RoomSide2_MAX { get; set; }

        [DisplayName("RoomSide2_DEF")]
        public override double RoomSide2_DEF { get; set; }

        [DisplayName("RoomHeight_MIN")]
        public override double RoomHeight_MIN { get; set; }

        [DisplayName("RoomHeight_MAX")]
        public override double RoomHeight_MAX { get; set; }

        [DisplayName("RoomHeight_DEF")]
        public override double RoomHeight_DEF { get; set; }

        /// <summary>
        /// TR is the last of the ten triples.
        /// </summary>
        [DisplayName("TR_MIN")]
        public override double TR_MIN { get; set; }

        [DisplayName("TR_MAX")]
        public override double TR_MAX { get; set; }

        [DisplayName("TR_DEF")]
        public override double TR_DEF { get; set; }

    }
}
