/*
 * Declares an entity mapped to the FireDampers_Acoustic_Data table that subclasses
 * FireDampers_Acoustic_DataLegacy, overrides inherited properties to attach DisplayName attributes
 * and marks Id as the primary key. Rows hold text and size columns, a K1/K2 pair for each of Dp,
 * 63 to 8k and LWA, and eight nullable factors. Many names match FireDampers_Data but the types
 * differ, so values need converting when moved between the two.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  [Table("FireDampers_Acoustic_Data")]
  public class FireDampers_Acoustic_Data : FireDampers_Acoustic_DataLegacy
  {
    #region Overrides of FireDampers_Acoustic_DataLegacy

    /// <summary>
    /// Id
    /// </summary>
    [Key]
    [DisplayName("Id")]
    public override int Id { get; set; }

    /// <summary>
    /// Type
    /// </summary>
    [DisplayName("Type")]
    public override string Type { get; set; }

    /// <summary>
    /// Size
    /// </summary>
    [DisplayName("Size")]
    public override string Size { get; set; }

    /// <summary>
    /// DorH is an int here, whereas FireDampers_Data declares its DorH as string.
    /// </summary>
    [DisplayName("DorH")]
    public override int DorH { get; set; }

    [DisplayName("B")]
    public override int? B { get; set; }

    /// <summary>
    /// Length is a non-nullable int here; FireDampers_Data stores its Length as string.
    /// </summary>
    [DisplayName("Length")]
    public override int Length { get; set; }

    [DisplayName("ZetaOpen")]
    public override double ZetaOpen { get; set; }

    /// <summary>
    /// CircularOrSquare is free text, in contrast to the bool Circular of FireDampers_Data, so any
    /// code mapping between them must translate the string.
    /// </summary>
    [DisplayName("CircularOrSquare")]
    public override string CircularOrSquare { get; set; }

    [DisplayName("ASize")]
    public override double ASize { get; set; }

    [DisplayName("Damper_h")]
    public override int Damper_h { get; set; }

    [DisplayName("AFree")]
    public override double AFree { get; set; }

    [DisplayName("InstallationType")]
    public override string InstallationType { get; set; }

    [DisplayName("SmokeDetector")]
    public override string SmokeDetector { get; set; }

    /// <summary>
    /// OffsetDeltaL is an int here, while the OffsetDL of FireDampers_Data is a string.
    /// </summary>
    [DisplayName("OffsetDeltaL")]
    public override int OffsetDeltaL { get; set; }

    [DisplayName("K1_Dp")]
    public override double K1_Dp { get; set; }

    /// <summary>
    /// K2_DP is an int while its partner K1_Dp and every later K1/K2 property is double, so it
    /// holds whole numbers only.
    /// </summary>
    [DisplayName("K2_DP")]
    public override int K2_DP { get; set; }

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
    /// From here to the end every property is double?, so these eight columns may be null, whereas
    /// FireDampers_Data declares X_End_Sup, X_End_Ret, K_End_Sup, K_End_Ret, D_factor_X_SmokeDet_DP
    /// and D_addon_SmokeDet_LWA_K as non-nullable double.
    /// </summary>
    [DisplayName("FactorX_End_Sup")]
    public override double? FactorX_End_Sup { get; set; }

    [DisplayName("FactorX_End_Ret")]
    public override double? FactorX_End_Ret { get; set; }

    [DisplayName("FactorX_2_Grilles")]
    public override double? FactorX_2_Grilles { get; set; }

    [DisplayName("LWAAddOnK_End_Sup")]
    public override double? LWAAddOnK_End_Sup { get; set; }

    [DisplayName("LWAAddOnK_End_Ret")]
    public override double? LWAAddOnK_End_Ret { get; set; }

    [DisplayName("LWAAddOnK_2_Grilles")]
    public override double? LWAAddOnK_2_Grilles { get; set; }

    [DisplayName("DeltaFactorX_SD_DP")]
    public override double? DeltaFactorX_SD_DP { get; set; }

    [DisplayName("DeltaAddOn_SD_LWA_K")]
    public override double? DeltaAddOn_SD_LWA_K { get; set; }

    #endregion
  }
}
