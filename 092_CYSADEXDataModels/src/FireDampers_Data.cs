/*
 * Declares an entity mapped to the FireDampers_Data table that subclasses FireDampers_DataLegacy
 * and overrides inherited properties to attach DisplayName attributes matching their names.
 * Dimension columns such as DorH and Length are kept as strings, while the K1/K2 pairs for Dp, 63
 * to 8k and LWA and the X_ and K_ terms are doubles. Its column set parallels
 * FireDampers_Acoustic_Data, though names and types differ in places.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  [Table("FireDampers_Data")]
  public class FireDampers_Data : FireDampers_DataLegacy
  {
    /// <summary>
    /// Serie
    /// </summary>
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    /// <summary>
    /// Size
    /// </summary>
    [DisplayName("Size")]
    public override string Size { get; set; }

    /// <summary>
    /// DorH, Length and OffsetDL are strings, so any numeric use needs parsing, and empty or
    /// non-numeric text has to be handled by whoever converts it.
    /// </summary>
    [DisplayName("DorH")]
    public override string DorH { get; set; }

    [DisplayName("B")]
    public override string B { get; set; }

    [DisplayName("Length")]
    public override string Length { get; set; }

    [DisplayName("ZetaOpen")]
    public override double ZetaOpen { get; set; }

    /// <summary>
    /// Circular holds only true or false, where FireDampers_Acoustic_Data stores the string
    /// CircularOrSquare.
    /// </summary>
    [DisplayName("Circular")]
    public override bool Circular { get; set; }

    [DisplayName("Asize")]
    public override double Asize { get; set; }

    /// <summary>
    /// Damper_h is double? and so may be null, while Asize and Afree around it always hold a value.
    /// </summary>
    [DisplayName("Damper_h")]
    public override double? Damper_h { get; set; }

    [DisplayName("Afree")]
    public override double Afree { get; set; }

    [DisplayName("Lipseal")]
    public override string Lipseal { get; set; }

    [DisplayName("NN")]
    public override string NN { get; set; }

    [DisplayName("OffsetDL")]
    public override string OffsetDL { get; set; }

    [DisplayName("K1Dp")]
    public override double K1Dp { get; set; }

    [DisplayName("K2Dp")]
    public override double K2Dp { get; set; }

    [DisplayName("K1_63")]
    public override double K1_63 { get; set; }

    [DisplayName("K2_63")]
    public override double K2_63 { get; set; }

    [DisplayName("K1_125")]
    public override double K1_125 { get; set; }

    [DisplayName("K2_125")]
    public override double K2_125 { get; set; }

    [DisplayName("K1_250")]
    public override double K1_250 { get; set; }

    [DisplayName("K2_250")]
    public override double K2_250 { get; set; }

    [DisplayName("K1_500")]
    public override double K1_500 { get; set; }

    [DisplayName("K2_500")]
    public override double K2_500 { get; set; }

    [DisplayName("K1_1k")]
    public override double K1_1k { get; set; }

    [DisplayName("K2_1k")]
    public override double K2_1k { get; set; }

    [DisplayName("K1_2k")]
    public override double K1_2k { get; set; }

    [DisplayName("K2_2k")]
    public override double K2_2k { get; set; }

    [DisplayName("K1_4k")]
    public override double K1_4k { get; set; }

    [DisplayName("K2_4k")]
    public override double K2_4k { get; set; }

    [DisplayName("K1_8k")]
    public override double K1_8k { get; set; }

    [DisplayName("K2_8k")]
    public override double K2_8k { get; set; }

    [DisplayName("K1_LWA")]
    public override double K1_LWA { get; set; }

    [DisplayName("K2_LWA")]
    public override double K2_LWA { get; set; }

    /// <summary>
    /// X_End_Sup and X_End_Ret are non-nullable while X_2Grilles below is double?; the same split
    /// holds for K_End_Sup, K_End_Ret and K_T2Grilles.
    /// </summary>
    [DisplayName("X_End_Sup")]
    public override double X_End_Sup { get; set; }

    [DisplayName("X_End_Ret")]
    public override double X_End_Ret { get; set; }

    [DisplayName("X_2Grilles")]
    public override double? X_2Grilles { get; set; }

    [DisplayName("K_End_Sup")]
    public override double K_End_Sup { get; set; }

    [DisplayName("K_End_Ret")]
    public override double K_End_Ret { get; set; }

    [DisplayName("K_T2Grilles")]
    public override double? K_T2Grilles { get; set; }

    /// <summary>
    /// The last two properties are non-nullable doubles, whereas FireDampers_Acoustic_Data declares
    /// DeltaFactorX_SD_DP and DeltaAddOn_SD_LWA_K as double?.
    /// </summary>
    [DisplayName("D_factor_X_SmokeDet_DP")]
    public override double D_factor_X_SmokeDet_DP { get; set; }

    [DisplayName("D_addon_SmokeDet_LWA_K")]
    public override double D_addon_SmokeDet_LWA_K { get; set; }
  }
}
