using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a multileafdampers_acoustic_data entity.
/// </summary>
[Table("MultileafDampers_Acoustic_Data")]
public class MultileafDampers_Acoustic_Data : MultileafDampers_Acoustic_DataLegacy
{
    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Id" />
    [Key]
    [DisplayName("Id")]
    public override int Id { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Type" />
    [DisplayName("Type")]
    public override string Type { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Variant" />
    [DisplayName("Variant")]
    public override string Variant { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Installation" />
    [DisplayName("Installation")]
    public override string Installation { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Hblade" />
    [DisplayName("Hblade")]
    public override int? Hblade { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Bmin" />
    [DisplayName("Bmin")]
    public override int? Bmin { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Bmax" />
    [DisplayName("Bmax")]
    public override int? Bmax { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Bsteps" />
    [DisplayName("Bsteps")]
    public override int? Bsteps { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Hmin" />
    [DisplayName("Hmin")]
    public override int? Hmin { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Hmax" />
    [DisplayName("Hmax")]
    public override int? Hmax { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.Hsteps" />
    [DisplayName("Hsteps")]
    public override int? Hsteps { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_Dp" />
    [DisplayName("K1_Dp")]
    public override double? K1_Dp { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_Dp" />
    [DisplayName("K2_Dp")]
    public override double? K2_Dp { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_Dp" />
    [DisplayName("K3_Dp")]
    public override double? K3_Dp { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K10" />
    [DisplayName("K10")]
    public override double? K10 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K11" />
    [DisplayName("K11")]
    public override double? K11 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_63" />
    [DisplayName("K1_63")]
    public override double? K1_63 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_63" />
    [DisplayName("K2_63")]
    public override double? K2_63 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_63" />
    [DisplayName("K3_63")]
    public override double? K3_63 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_63" />
    [DisplayName("K4_63")]
    public override double? K4_63 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_125" />
    [DisplayName("K1_125")]
    public override double? K1_125 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_125" />
    [DisplayName("K2_125")]
    public override double? K2_125 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_125" />
    [DisplayName("K3_125")]
    public override double? K3_125 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_125" />
    [DisplayName("K4_125")]
    public override double? K4_125 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_250" />
    [DisplayName("K1_250")]
    public override double? K1_250 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_250" />
    [DisplayName("K2_250")]
    public override double? K2_250 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_250" />
    [DisplayName("K3_250")]
    public override double? K3_250 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_250" />
    [DisplayName("K4_250")]
    public override double? K4_250 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_500" />
    [DisplayName("K1_500")]
    public override double? K1_500 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_500" />
    [DisplayName("K2_500")]
    public override double? K2_500 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_500" />
    [DisplayName("K3_500")]
    public override double? K3_500 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_500" />
    [DisplayName("K4_500")]
    public override double? K4_500 { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_1K" />
    [DisplayName("K1_1K")]
    public override double? K1_1K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_1K" />
    [DisplayName("K2_1K")]
    public override double? K2_1K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_1K" />
    [DisplayName("K3_1K")]
    public override double? K3_1K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_1K" />
    [DisplayName("K4_1K")]
    public override double? K4_1K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_2K" />
    [DisplayName("K1_2K")]
    public override double? K1_2K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_2K" />
    [DisplayName("K2_2K")]
    public override double? K2_2K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_2K" />
    [DisplayName("K3_2K")]
    public override double? K3_2K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_2K" />
    [DisplayName("K4_2K")]
    public override double? K4_2K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_4K" />
    [DisplayName("K1_4K")]
    public override double? K1_4K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_4K" />
    [DisplayName("K2_4K")]
    public override double? K2_4K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_4K" />
    [DisplayName("K3_4K")]
    public override double? K3_4K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_4K" />
    [DisplayName("K4_4K")]
    public override double? K4_4K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_8K" />
    [DisplayName("K1_8K")]
    public override double? K1_8K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_8K" />
    [DisplayName("K2_8K")]
    public override double? K2_8K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_8K" />
    [DisplayName("K3_8K")]
    public override double? K3_8K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_8K" />
    [DisplayName("K4_8K")]
    public override double? K4_8K { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_LwA" />
    [DisplayName("K1_LwA")]
    public override double? K1_LwA { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_LwA" />
    [DisplayName("K2_LwA")]
    public override double? K2_LwA { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K3_LwA" />
    [DisplayName("K3_LwA")]
    public override double? K3_LwA { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K4_LwA" />
    [DisplayName("K4_LwA")]
    public override double? K4_LwA { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_63_L" />
    [DisplayName("K1_63_L")]
    public override double? K1_63_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_63_L" />
    [DisplayName("K2_63_L")]
    public override double? K2_63_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_125_L" />
    [DisplayName("K1_125_L")]
    public override double? K1_125_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_125_L" />
    [DisplayName("K2_125_L")]
    public override double? K2_125_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_250_L" />
    [DisplayName("K1_250_L")]
    public override double? K1_250_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_250_L" />
    [DisplayName("K2_250_L")]
    public override double? K2_250_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_500_L" />
    [DisplayName("K1_500_L")]
    public override double? K1_500_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_500_L" />
    [DisplayName("K2_500_L")]
    public override double? K2_500_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_1K_L" />
    [DisplayName("K1_1K_L")]
    public override double? K1_1K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_1K_L" />
    [DisplayName("K2_1K_L")]
    public override double? K2_1K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_2K_L" />
    [DisplayName("K1_2K_L")]
    public override double? K1_2K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_2K_L" />
    [DisplayName("K2_2K_L")]
    public override double? K2_2K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_4K_L" />
    [DisplayName("K1_4K_L")]
    public override double? K1_4K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_4K_L" />
    [DisplayName("K2_4K_L")]
    public override double? K2_4K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_8K_L" />
    [DisplayName("K1_8K_L")]
    public override double? K1_8K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_8K_L" />
    [DisplayName("K2_8K_L")]
    public override double? K2_8K_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K1_LwA_L" />
    [DisplayName("K1_LwA_L")]
    public override double? K1_LwA_L { get; set; }

    /// <inheritdoc cref="MultileafDampers_Acoustic_DataLegacy.K2_LwA_L" />
    [DisplayName("K2_LwA_L")]
    public override double? K2_LwA_L { get; set; }
}
