/*
 * Maps one row of the Wizard_AeroDynamicData_FULL table to an entity whose members each override a
 * same-named, same-typed member of Wizard_AeroDynamicData_FULLLegacy, adding only data-annotation
 * attributes. The Table attribute fixes the table name for an attribute-aware mapper such as
 * Entity Framework, and Key marks the primary key. Each DisplayName repeats its property name, so
 * UI or grid code that reads DisplayName shows the raw column name. Because the members are
 * overrides, code holding a Legacy reference reads and writes these same auto-properties. The
 * class has no methods and enforces no rule linking one value to another.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The table name is given explicitly, so renaming the class does not change which table is
    /// read or written.
    /// </summary>
    [Table("Wizard_AeroDynamicData_FULL")]
    public class Wizard_AeroDynamicData_FULL : Wizard_AeroDynamicData_FULLLegacy
    {
        /// <summary>
        /// ID is the only member marked Key in this class. As an int key, Entity Framework by
        /// convention expects the database to generate it on insert unless configured otherwise, so
        /// a row built in code normally keeps 0 here until it is saved.
        /// </summary>
        [Key]
        [DisplayName("ID")]
        public override int ID { get; set; }

        /// <summary>
        /// Valid and DEFAULTTYPE are plain bools, so an instance that never sets them holds false,
        /// and the mapped columns are treated as required rather than nullable.
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        [DisplayName("AWSLength")]
        public override string AWSLength { get; set; }

        [DisplayName("NozzleType")]
        public override string NozzleType { get; set; }

        [DisplayName("DEFAULTTYPE")]
        public override bool DEFAULTTYPE { get; set; }

        [DisplayName("SIZE")]
        public override string SIZE { get; set; }

        /// <summary>
        /// DTYP, TMIN and TMAX are non-nullable doubles, so a row built in code without them keeps
        /// 0, not null. Nothing here checks that TMIN is at most TMAX.
        /// </summary>
        [DisplayName("DTYP")]
        public override double DTYP { get; set; }

        [DisplayName("TMIN")]
        public override double TMIN { get; set; }

        [DisplayName("TMAX")]
        public override double TMAX { get; set; }

        /// <summary>
        /// Every numeric member from here to the end of the class is nullable, so an absent value
        /// stays null rather than 0 and readers must test HasValue before use. For example, a fresh
        /// instance has DTYP 0 but MaxDB_S null, and MaxDB_S.Value would throw
        /// InvalidOperationException.
        /// </summary>
        [DisplayName("MaxDB_S")]
        public override int? MaxDB_S { get; set; }

        [DisplayName("MaxDB_E")]
        public override int? MaxDB_E { get; set; }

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

        [DisplayName("VL_BEST_X")]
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

        /// <summary>
        /// VH1_VARIANTEN, DP_EXTRACTAIR and DP_SUPPLYAIR are int? among double? neighbours, so
        /// copying a fractional value into them needs an explicit cast that drops the fraction: 2.9
        /// becomes 2.
        /// </summary>
        [DisplayName("VH1_VARIANTEN")]
        public override int? VH1_VARIANTEN { get; set; }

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

        [DisplayName("DP_EXTRACTAIR")]
        public override int? DP_EXTRACTAIR { get; set; }

        [DisplayName("DP_SUPPLYAIR")]
        public override int? DP_SUPPLYAIR { get; set; }

        [DisplayName("XK_C1")]
        public override double? XK_C1 { get; set; }

        [DisplayName("XK_C2")]
        public override double? XK_C2 { get; set; }

        /// <summary>
        /// V_MIN_Old and V_MAX_Old are separate columns from V_MIN, V_MAX_S and V_MAX_E, so writing
        /// one set leaves the other unchanged.
        /// </summary>
        [DisplayName("V_MIN_Old")]
        public override double? V_MIN_Old { get; set; }

        [DisplayName("V_MAX_Old")]
        public override double? V_MAX_Old { get; set; }
    }
}
