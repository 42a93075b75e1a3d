/*
 * Maps rows of the AeroDynamicData table to an entity of parameters stored alongside Serie,
 * MarketArea and Size. Most of the values are nullable doubles grouped by prefix, such as VL_,
 * VH1_, DT_ and X_. Every member overrides a base-class property and adds a DisplayName equal to
 * its name. Five members are marked Obsolete with error set to true, so any code that names them
 * fails to compile. The System import is needed for that attribute.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Aerodynamische Prosparam-Werte.
    /// </summary>
    [Table("AeroDynamicData")]
    public class AeroDynamicData : AeroDynamicDataLegacy
    {
        /// <summary>
        /// primary key
        /// </summary>
        [DisplayName("Id")]
        public override int Id { get; set; }
        /// <summary>
        /// needed for "Not NULL"
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }
        [DisplayName("Serie")]
        public override string Serie { get; set; }
        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }
        /// <summary>
        /// With error: true, any use of AWSLength by name is a compile error, so the property can
        /// only be reached without naming it, for example by reflection.
        /// </summary>
        [DisplayName("AWSLength")] [Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
        public override string AWSLength { get; set; }
        [DisplayName("NozzleType")] [Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
        public override string NozzleType { get; set; }
        /// <summary>
        /// DefaultType is a non-nullable bool, unlike the DP_EXTRACTAIR and DP_SUPPLYAIR flags
        /// further down, so it always holds true or false.
        /// </summary>
        [DisplayName("DefaultType")]
        public override bool DefaultType { get; set; }
        [DisplayName("Size")]
        public override string Size { get; set; }
        /// <summary>
        /// DTYP, TMIN and TMAX cannot hold null, whereas every value from MaxDB_S to the end of the
        /// class is nullable and needs a null check before use.
        /// </summary>
        [DisplayName("DTYP")]
        public override double DTYP { get; set; }
        /// <summary>
        /// TMIN and TMAX are separate properties; nothing in this class ensures TMIN does not
        /// exceed TMAX.
        /// </summary>
        [DisplayName("TMIN")]
        public override double TMIN { get; set; }
        [DisplayName("TMAX")]
        public override double TMAX { get; set; }
        /// <summary>
        /// MaxDB_S and MaxDB_E are nullable shorts, so they cannot hold values outside -32768 to
        /// 32767; VH1_VARIANTEN uses the same type.
        /// </summary>
        [DisplayName("MaxDB_S")]
        public override short? MaxDB_S { get; set; }
        [DisplayName("MaxDB_E")]
        public override short? MaxDB_E { get; set; }
        [DisplayName("V_MAX_S")]
        public override double? V_MAX_S { get; set; }
        [DisplayName("V_MAX_E")]
        public override double? V_MAX_E { get; set; }
        [DisplayName("V_MIN")]
        public override double? V_MIN { get; set; }
        [DisplayName("V_Best")]
        public override double? V_Best { get; set; }
        [DisplayName("A_EFF")]
        public override double? A_EFF { get; set; }
        [DisplayName("VP_MIN")]
        public override double? VP_MIN { get; set; }
        [DisplayName("VL_SPEZ")]
        public override double? VL_SPEZ { get; set; }
        [DisplayName("XK")]
        public override double? XK { get; set; }
        [DisplayName("VL_MIN_L")]
        public override double? VL_MIN_L { get; set; }
        [DisplayName("VL_MAX_L")]
        public override double? VL_MAX_L { get; set; }
        /// <summary>
        /// VL_BEST_X is the only obsolete member of the VL_ group; its neighbours VL_MIN_A and
        /// VL_MAX_A are not marked obsolete.
        /// </summary>
        [DisplayName("VL_BEST_X")] [Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
        public override double? VL_BEST_X { get; set; }
        [DisplayName("VL_MIN_A")]
        public override double? VL_MIN_A { get; set; }
        [DisplayName("VL_MAX_A")]
        public override double? VL_MAX_A { get; set; }
        [DisplayName("VL_VEXP")]
        public override double? VL_VEXP { get; set; }
        [DisplayName("VL_C1")]
        public override double? VL_C1 { get; set; }
        [DisplayName("VL_C2")]
        public override double? VL_C2 { get; set; }
        [DisplayName("VL_AEXP")]
        public override double? VL_AEXP { get; set; }
        [DisplayName("VL_D1")]
        public override double? VL_D1 { get; set; }
        [DisplayName("VL_D2")]
        public override double? VL_D2 { get; set; }
        [DisplayName("VL_D3")]
        public override double? VL_D3 { get; set; }
        [DisplayName("VL_MAX_AB")]
        public override double? VL_MAX_AB { get; set; }
        [DisplayName("DT_C1")]
        public override double? DT_C1 { get; set; }
        [DisplayName("DT_C2")]
        public override double? DT_C2 { get; set; }
        [DisplayName("VH1_SPEZ")]
        public override double? VH1_SPEZ { get; set; }
        [DisplayName("VH1_RASTER")]
        public override double? VH1_RASTER { get; set; }
        [DisplayName("VH1_MIN_H1")]
        public override double? VH1_MIN_H1 { get; set; }
        [DisplayName("VH1_MAX_H1")]
        public override double? VH1_MAX_H1 { get; set; }
        [DisplayName("VH1_BEST_H1")]
        public override double? VH1_BEST_H1 { get; set; }
        [DisplayName("VH1_MIN_A")]
        public override double? VH1_MIN_A { get; set; }
        [DisplayName("VH1_MAX_A")]
        public override double? VH1_MAX_A { get; set; }
        [DisplayName("VH1_BEST_A")]
        public override double? VH1_BEST_A { get; set; }
        [DisplayName("VH1_BEST_B")]
        public override double? VH1_BEST_B { get; set; }
        [DisplayName("X_BEST")]
        public override double? X_BEST { get; set; }
        [DisplayName("X_MIN")]
        public override double? X_MIN { get; set; }
        [DisplayName("VEXPONENT")]
        public override double? VEXPONENT { get; set; }
        [DisplayName("VH1_VARIANTEN")]
        public override short? VH1_VARIANTEN { get; set; }
        [DisplayName("VH1_C1")]
        public override double? VH1_C1 { get; set; }
        [DisplayName("VH1_C2")]
        public override double? VH1_C2 { get; set; }
        [DisplayName("H1EXPONENT")]
        public override double? H1EXPONENT { get; set; }
        [DisplayName("H1_SPEZ")]
        public override double? H1_SPEZ { get; set; }
        [DisplayName("ET")]
        public override double? ET { get; set; }
        [DisplayName("DP_LWA_IND")]
        public override double? DP_LWA_IND { get; set; }
        /// <summary>
        /// DP_EXTRACTAIR and DP_SUPPLYAIR have three states, true, false and null; a test written
        /// as == true treats null the same as false.
        /// </summary>
        [DisplayName("DP_EXTRACTAIR")]
        public override bool? DP_EXTRACTAIR { get; set; }
        [DisplayName("DP_SUPPLYAIR")]
        public override bool? DP_SUPPLYAIR { get; set; }
        /// <summary>
        /// XK_C1 and XK_C2 are both obsolete with error, while XK above carries no Obsolete
        /// attribute.
        /// </summary>
        [DisplayName("XK_C1")] [Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
        public override double? XK_C1 { get; set; }
        [DisplayName("XK_C2")] [Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
        public override double? XK_C2 { get; set; }
        /// <summary>
        /// V_MIN_Old and V_MAX_Old are separate nullable columns; nothing here copies V_MIN or the
        /// V_MAX values into them.
        /// </summary>
        [DisplayName("V_MIN_Old")]
        public override double? V_MIN_Old { get; set; }
        [DisplayName("V_MAX_Old")]
        public override double? V_MAX_Old { get; set; }

        /// <summary>
        /// The constructor only chains to the base constructor.
        /// </summary>
        public AeroDynamicData() : base()
        {
        }
    }
}
