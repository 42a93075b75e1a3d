/*
 * Maps rows of the ADDExt_AeroDynamicData table to an entity class with no logic. Each property
 * overrides a base-class property only to attach a DisplayName attribute whose text is the
 * property name. Values go in and out through plain auto-properties, and the class declares no
 * members of its own beyond these overrides and the parameterless constructor. That constructor
 * only forwards to the base constructor, so a data layer can create an empty instance and then
 * fill it.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The table name is given explicitly, so renaming the class does not change the table it maps
    /// to.
    /// </summary>
    [Table("ADDExt_AeroDynamicData")]
    public class ADDExt_AeroDynamicData : ADDExt_AeroDynamicDataLegacy
    {
        [DisplayName("Id")]
        public override int Id { get; set; }
        /// <summary>
        /// Valid is a non-nullable bool, so it always holds true or false and cannot hold null.
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }
        [DisplayName("Serie")]
        public override string Serie { get; set; }
        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }
        [DisplayName("Vmax")]
        public override double Vmax { get; set; }
        [DisplayName("LW")]
        public override double LW { get; set; }
        [DisplayName("V0")]
        public override double V0 { get; set; }
        [DisplayName("A0")]
        public override double A0 { get; set; }
        [DisplayName("h0_d0")]
        public override double h0_d0 { get; set; }
        [DisplayName("k")]
        public override double k { get; set; }
        [DisplayName("Angle")]
        public override int Angle { get; set; }
        [DisplayName("l0")]
        public override double l0 { get; set; }
        [DisplayName("m0")]
        public override double m0 { get; set; }
        [DisplayName("m1_korr")]
        public override double m1_korr { get; set; }
        [DisplayName("m2_korr")]
        public override double m2_korr { get; set; }
        [DisplayName("n0")]
        public override double n0 { get; set; }
        [DisplayName("n1_korr")]
        public override double n1_korr { get; set; }
        [DisplayName("n2_korr")]
        public override double n2_korr { get; set; }
        [DisplayName("Strahlkorr")]
        public override double Strahlkorr { get; set; }
        [DisplayName("DeltavNeg10")]
        public override double DeltavNeg10 { get; set; }
        [DisplayName("DeltavPos10")]
        public override double DeltavPos10 { get; set; }
        [DisplayName("V_korr")]
        public override double V_korr { get; set; }
        [DisplayName("H_korr")]
        public override double H_korr { get; set; }
        [DisplayName("f_Wand")]
        public override double f_Wand { get; set; }
        [DisplayName("f1_dp")]
        public override double f1_dp { get; set; }
        [DisplayName("f2_dp")]
        public override double f2_dp { get; set; }
        [DisplayName("Octave_63")]
        public override double Octave_63 { get; set; }
        [DisplayName("Octave_125")]
        public override double Octave_125 { get; set; }
        [DisplayName("Octave_250")]
        public override double Octave_250 { get; set; }
        [DisplayName("Octave_500")]
        public override double Octave_500 { get; set; }
        /// <summary>
        /// From 1000 Hz upward the octave properties are int, while the 63 to 500 bands are double,
        /// so these four upper bands cannot hold fractional values in this class.
        /// </summary>
        [DisplayName("Octave_1000")]
        public override int Octave_1000 { get; set; }
        [DisplayName("Octave_2000")]
        public override int Octave_2000 { get; set; }
        [DisplayName("Octave_4000")]
        public override int Octave_4000 { get; set; }
        [DisplayName("Octave_8000")]
        public override int Octave_8000 { get; set; }
        [DisplayName("f1_LW")]
        public override double f1_LW { get; set; }
        [DisplayName("f2_LW")]
        public override double f2_LW { get; set; }
        [DisplayName("d1")]
        public override double d1 { get; set; }
        [DisplayName("d2")]
        public override double d2 { get; set; }
        /// <summary>
        /// d3, d4 and d5 are nullable, unlike d1 and d2, so a row can leave them empty; code
        /// reading them has to handle null.
        /// </summary>
        [DisplayName("d3")]
        public override double? d3 { get; set; }
        [DisplayName("d4")]
        public override double? d4 { get; set; }
        [DisplayName("d5")]
        public override double? d5 { get; set; }
        [DisplayName("Standarddiameter")]
        public override double Standarddiameter { get; set; }
        [DisplayName("NominalVolumeflow")]
        public override double NominalVolumeflow { get; set; }
        [DisplayName("a")]
        public override double a { get; set; }
        /// <summary>
        /// VolumeFlowMax, VolumeFlowMin and VolumeFlowDef are independent auto-properties; nothing
        /// here checks that the default lies between the minimum and the maximum.
        /// </summary>
        [DisplayName("VolumeFlowMax")]
        public override double VolumeFlowMax { get; set; }
        [DisplayName("VolumeFlowMin")]
        public override double VolumeFlowMin { get; set; }
        [DisplayName("VolumeFlowDef")]
        public override double VolumeFlowDef { get; set; }
        [DisplayName("Parameter1")]
        public override string Parameter1 { get; set; }

        /// <summary>
        /// The constructor adds no initialisation of its own and only chains to the base
        /// constructor.
        /// </summary>
        public ADDExt_AeroDynamicData() : base()
        {
        }
    }
}
