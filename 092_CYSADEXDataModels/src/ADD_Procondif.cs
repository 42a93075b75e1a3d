/*
 * Maps rows of the ADD_Procondif table to an entity made only of stored values. These are the
 * coefficients C01 to C14, f-prefixed factors and their reference values, pressure and sound-power
 * factors, eight octave-band values, and diameters. Every member overrides a base-class property
 * and carries a DisplayName equal to its own name. The class computes nothing, and its
 * parameterless constructor only forwards to the base constructor.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Normenkonforme Berechnung
    /// </summary>
    [Table("ADD_Procondif")]
    public class ADD_Procondif : ADD_ProcondifLegacy
    {
        [DisplayName("Valid")]
        public override bool Valid { get; set; }
        [DisplayName("Serie")]
        public override string Serie { get; set; }
        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }
        [DisplayName("Size")]
        public override string Size { get; set; }
        [DisplayName("B")]
        public override double B { get; set; }
        /// <summary>
        /// C01 through C12 are declared in sequence, while C13 and C14 appear further down after
        /// Id; all fourteen are non-nullable doubles.
        /// </summary>
        [DisplayName("C01")]
        public override double C01 { get; set; }
        [DisplayName("C02")]
        public override double C02 { get; set; }
        [DisplayName("C03")]
        public override double C03 { get; set; }
        [DisplayName("C04")]
        public override double C04 { get; set; }
        [DisplayName("C05")]
        public override double C05 { get; set; }
        [DisplayName("C06")]
        public override double C06 { get; set; }
        [DisplayName("C07")]
        public override double C07 { get; set; }
        [DisplayName("C08")]
        public override double C08 { get; set; }
        [DisplayName("C09")]
        public override double C09 { get; set; }
        [DisplayName("C10")]
        public override double C10 { get; set; }
        [DisplayName("C11")]
        public override double C11 { get; set; }
        [DisplayName("C12")]
        public override double C12 { get; set; }
        [DisplayName("f01")]
        public override double f01 { get; set; }
        [DisplayName("f02")]
        public override double f02 { get; set; }
        [DisplayName("f03")]
        public override double f03 { get; set; }
        [DisplayName("f04")]
        public override double f04 { get; set; }
        /// <summary>
        /// V_0, Dt_0 and hD_0 are each followed by an f-prefixed partner (fV, fdt, fhD); the class
        /// stores each of them as an independent double and does not relate them to one another.
        /// </summary>
        [DisplayName("tx_0")]
        public override double tx_0 { get; set; }
        [DisplayName("V_0")]
        public override double V_0 { get; set; }
        [DisplayName("fV")]
        public override double fV { get; set; }
        [DisplayName("Dt_0")]
        public override double Dt_0 { get; set; }
        [DisplayName("fdt")]
        public override double fdt { get; set; }
        [DisplayName("hD_0")]
        public override double hD_0 { get; set; }
        [DisplayName("fhD")]
        public override double fhD { get; set; }
        [DisplayName("f1_dp")]
        public override double f1_dp { get; set; }
        [DisplayName("f2_dp")]
        public override double f2_dp { get; set; }
        /// <summary>
        /// All eight octave properties here are double, unlike ADDExt_AeroDynamicData, where the
        /// bands from 1000 Hz up are int.
        /// </summary>
        [DisplayName("Octave_63")]
        public override double Octave_63 { get; set; }
        [DisplayName("Octave_125")]
        public override double Octave_125 { get; set; }
        [DisplayName("Octave_250")]
        public override double Octave_250 { get; set; }
        [DisplayName("Octave_500")]
        public override double Octave_500 { get; set; }
        [DisplayName("Octave_1000")]
        public override double Octave_1000 { get; set; }
        [DisplayName("Octave_2000")]
        public override double Octave_2000 { get; set; }
        [DisplayName("Octave_4000")]
        public override double Octave_4000 { get; set; }
        [DisplayName("Octave_8000")]
        public override double Octave_8000 { get; set; }
        [DisplayName("f1_LW")]
        public override double f1_LW { get; set; }
        [DisplayName("f2_LW")]
        public override double f2_LW { get; set; }
        /// <summary>
        /// diameter1 and diameter2 are non-nullable doubles, so they cannot hold null and a missing
        /// diameter has to be stored as a number.
        /// </summary>
        [DisplayName("diameter1")]
        public override double diameter1 { get; set; }
        [DisplayName("diameter2")]
        public override double diameter2 { get; set; }
        [DisplayName("Standarddiameter")]
        public override double Standarddiameter { get; set; }
        [DisplayName("NominalVolumeflow")]
        public override double NominalVolumeflow { get; set; }
        /// <summary>
        /// Id is declared after the data columns and carries no [Key] attribute in this class.
        /// </summary>
        [DisplayName("Id")]
        public override int Id { get; set; }
        [DisplayName("C13")]
        public override double C13 { get; set; }
        [DisplayName("C14")]
        public override double C14 { get; set; }
        /// <summary>
        /// Text is a plain string with no length or required annotation, so nothing in this class
        /// limits what it holds.
        /// </summary>
        [DisplayName("Text")]
        public override string Text { get; set; }
        
        /// <summary>
        /// The constructor only chains to the base constructor and sets nothing itself.
        /// </summary>
        public ADD_Procondif() : base()
        {
        }
    }
}
