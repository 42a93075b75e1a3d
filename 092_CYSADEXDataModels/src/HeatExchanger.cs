/*
 * Declares an entity mapped to the HeatExchanger table that subclasses HeatExchangerLegacy and
 * overrides inherited properties to attach DisplayName attributes that repeat their names. A row
 * starts with Serie, MarketArea, the bool Valid and HXType, then holds value sets repeated for the
 * suffixes 2C, 4C, 2H and 4H, a block of geometry and zeta doubles, the text Formula, and
 * parameter sets repeated for the suffixes C and H, including further sets ending in 2100. Only
 * the CA group uses short, and everything after it is double except Formula and L1s.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  [Table("HeatExchanger")]
  public class HeatExchanger : HeatExchangerLegacy
  {
    /// <summary>
    /// Serie
    /// </summary>
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    [DisplayName("MarketArea")]
    public override string MarketArea { get; set; }

    /// <summary>
    /// Valid is a non-nullable bool, so each row reads as true or false, and a newly created object
    /// starts with false.
    /// </summary>
    [DisplayName("Valid")]
    public override bool Valid { get; set; }

    [DisplayName("HXType")]
    public override string HXType { get; set; }

    /// <summary>
    /// CA2C, CA4C, CA2H and CA4H are short, holding values from -32768 to 32767, unlike the double
    /// values that follow.
    /// </summary>
    [DisplayName("CA2C")]
    public override short CA2C { get; set; }

    [DisplayName("CA4C")]
    public override short CA4C { get; set; }

    [DisplayName("CA2H")]
    public override short CA2H { get; set; }

    [DisplayName("CA4H")]
    public override short CA4H { get; set; }

    /// <summary>
    /// Obsolete member.
    /// </summary>
    [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
    [DisplayName("L1s")]
    public override string L1s { get; set; }

    /// <summary>
    /// PC, CC, PZ and CZ repeat for each suffix, giving sixteen double properties; note this block
    /// runs 2C, 2H, 4C, 4H while the CA block above runs 2C, 4C, 2H, 4H, so code that picks a
    /// property by suffix must use the name and not the position.
    /// </summary>
    [DisplayName("PC2C")]
    public override double PC2C { get; set; }

    [DisplayName("CC2C")]
    public override double CC2C { get; set; }

    [DisplayName("PZ2C")]
    public override double PZ2C { get; set; }

    [DisplayName("CZ2C")]
    public override double CZ2C { get; set; }

    [DisplayName("PC2H")]
    public override double PC2H { get; set; }

    [DisplayName("CC2H")]
    public override double CC2H { get; set; }

    [DisplayName("PZ2H")]
    public override double PZ2H { get; set; }

    [DisplayName("CZ2H")]
    public override double CZ2H { get; set; }

    [DisplayName("PC4C")]
    public override double PC4C { get; set; }

    [DisplayName("CC4C")]
    public override double CC4C { get; set; }

    [DisplayName("PZ4C")]
    public override double PZ4C { get; set; }

    [DisplayName("CZ4C")]
    public override double CZ4C { get; set; }

    [DisplayName("PC4H")]
    public override double PC4H { get; set; }

    [DisplayName("CC4H")]
    public override double CC4H { get; set; }

    [DisplayName("PZ4H")]
    public override double PZ4H { get; set; }

    [DisplayName("CZ4H")]
    public override double CZ4H { get; set; }

    [DisplayName("Height")]
    public override double Height { get; set; }

    /// <summary>
    /// PipeLenght and Connectionlenght must be referenced with exactly this spelling in both the
    /// property and the DisplayName when matched by name.
    /// </summary>
    [DisplayName("PipeLenght")]
    public override double PipeLenght { get; set; }

    [DisplayName("PipeLenghtOffset")]
    public override double PipeLenghtOffset { get; set; }

    [DisplayName("PipeDiameterInside")]
    public override double PipeDiameterInside { get; set; }

    [DisplayName("Connectionlenght")]
    public override double Connectionlenght { get; set; }

    [DisplayName("ConnectionDiameterInside")]
    public override double ConnectionDiameterInside { get; set; }

    [DisplayName("FinDistance")]
    public override double FinDistance { get; set; }

    [DisplayName("CopperPipeDistanceT")]
    public override double CopperPipeDistanceT { get; set; }

    [DisplayName("DistanceX")]
    public override double DistanceX { get; set; }

    [DisplayName("DistanceY")]
    public override double DistanceY { get; set; }

    [DisplayName("ZetaPerBend")]
    public override double ZetaPerBend { get; set; }

    [DisplayName("ZetaPerConnection")]
    public override double ZetaPerConnection { get; set; }

    /// <summary>
    /// The four correction factors follow the 2C, 2H, 4C, 4H order of the PC to CZ block.
    /// </summary>
    [DisplayName("Correctionfactor2C")]
    public override double Correctionfactor2C { get; set; }

    [DisplayName("Correctionfactor2H")]
    public override double Correctionfactor2H { get; set; }

    [DisplayName("Correctionfactor4C")]
    public override double Correctionfactor4C { get; set; }

    [DisplayName("Correctionfactor4H")]
    public override double Correctionfactor4H { get; set; }

    /// <summary>
    /// Formula is plain text; nothing in this class parses or evaluates it.
    /// </summary>
    [DisplayName("Formula")]
    public override string Formula { get; set; }

    /// <summary>
    /// pC through t2C and pH through t2H form two sets of eight with the same prefixes, differing
    /// only in the trailing C or H, so a parameter added to one set needs a partner in the other.
    /// </summary>
    [DisplayName("pC")]
    public override double pC { get; set; }

    [DisplayName("x0C")]
    public override double x0C { get; set; }

    [DisplayName("y0C")]
    public override double y0C { get; set; }

    [DisplayName("A1C")]
    public override double A1C { get; set; }

    [DisplayName("A2C")]
    public override double A2C { get; set; }

    [DisplayName("A3C")]
    public override double A3C { get; set; }

    [DisplayName("t1C")]
    public override double t1C { get; set; }

    [DisplayName("t2C")]
    public override double t2C { get; set; }

    [DisplayName("pH")]
    public override double pH { get; set; }

    [DisplayName("x0H")]
    public override double x0H { get; set; }

    [DisplayName("y0H")]
    public override double y0H { get; set; }

    [DisplayName("A1H")]
    public override double A1H { get; set; }

    [DisplayName("A2H")]
    public override double A2H { get; set; }

    [DisplayName("A3H")]
    public override double A3H { get; set; }

    [DisplayName("t1H")]
    public override double t1H { get; set; }

    [DisplayName("t2H")]
    public override double t2H { get; set; }

    /// <summary>
    /// These four names begin with an underscore and use lower case, and the DisplayName keeps
    /// both, so a UI that shows display names shows them exactly as written.
    /// </summary>
    [DisplayName("_a2c")]
    public override double _a2c { get; set; }

    [DisplayName("_b2c")]
    public override double _b2c { get; set; }

    [DisplayName("_a2h")]
    public override double _a2h { get; set; }

    [DisplayName("_b2h")]
    public override double _b2h { get; set; }

    /// <summary>
    /// The 2100 sets hold four values each for C and H, fewer than the eight-value sets above.
    /// </summary>
    [DisplayName("A1C2100")]
    public override double A1C2100 { get; set; }

    [DisplayName("A2C2100")]
    public override double A2C2100 { get; set; }

    [DisplayName("X0C2100")]
    public override double X0C2100 { get; set; }

    [DisplayName("pC2100")]
    public override double pC2100 { get; set; }

    [DisplayName("A1H2100")]
    public override double A1H2100 { get; set; }

    [DisplayName("A2H2100")]
    public override double A2H2100 { get; set; }

    [DisplayName("X0H2100")]
    public override double X0H2100 { get; set; }

    [DisplayName("pH2100")]
    public override double pH2100 { get; set; }
  }
}
