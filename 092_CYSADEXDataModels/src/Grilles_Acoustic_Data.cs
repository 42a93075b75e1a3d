/*
 * Declares an entity mapped to the Grilles_Acoustic_Data table that subclasses
 * Grilles_Acoustic_DataLegacy, overrides its properties to attach DisplayName attributes and marks
 * Id as the primary key. A row starts with text columns such as Ordercode, Type and Category, then
 * carries K1/K2 pairs for Dp, 63 to 8k and LWA, a K3_LWA value, a run of further K values and two
 * integer columns. The K1/K2 layout repeats that of FireDampers_Acoustic_Data, though some types
 * differ.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  /// <summary>
  /// Unlike FireDamper_Gewicht, Id here overrides a base member rather than being declared new.
  /// </summary>
  [Table("Grilles_Acoustic_Data")]
  public class Grilles_Acoustic_Data : Grilles_Acoustic_DataLegacy
  {
    #region Overrides of Grilles_Acoustic_DataLegacy

    /// <summary>
    /// Id
    /// </summary>
    [Key]
    [DisplayName("Id")]
    public override int Id { get; set; }

    [DisplayName("Ordercode")]
    public override string Ordercode { get; set; }

    /// <summary>
    /// Type
    /// </summary>
    [DisplayName("Type")]
    public override string Type { get; set; }

    /// <summary>
    /// Version
    /// </summary>
    [DisplayName("Version")]
    public override int? Version { get; set; }

    /// <summary>
    /// RearAssembly, like SupplyReturn and ThrottleDamper, is plain text, and no enum restricts the
    /// values stored.
    /// </summary>
    [DisplayName("RearAssembly")]
    public override string RearAssembly { get; set; }

    /// <summary>
    /// SupplyReturn
    /// </summary>
    [DisplayName("SupplyReturn")]
    public override string SupplyReturn { get; set; }

    /// <summary>
    /// ThrottleDamper
    /// </summary>
    [DisplayName("ThrottleDamper")]
    public override string ThrottleDamper { get; set; }

    [DisplayName("Category")]
    public override string Category { get; set; }

    /// <summary>
    /// OffsetDeltaL is double? here, where FireDampers_Acoustic_Data declares it as int.
    /// </summary>
    [DisplayName("OffsetDeltaL")]
    public override double? OffsetDeltaL { get; set; }

    [DisplayName("K1_Dp")]
    public override double K1_Dp { get; set; }

    /// <summary>
    /// K2_DP is double? and may be null while K1_Dp always holds a value; in
    /// FireDampers_Acoustic_Data the same name is a non-nullable int.
    /// </summary>
    [DisplayName("K2_DP")]
    public override double? K2_DP { get; set; }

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
    /// K3_LWA has no equivalent in FireDampers_Acoustic_Data, which stops at K2_LWA.
    /// </summary>
    [DisplayName("K3_LWA")]
    public override double K3_LWA { get; set; }

    [DisplayName("K3")]
    public override double K3 { get; set; }

    /// <summary>
    /// K4_vFR_Vgeo sits in the K3 to K8 run but keeps its longer name, and the DisplayName repeats
    /// it unchanged.
    /// </summary>
    [DisplayName("K4_vFR_Vgeo")]
    public override double K4_vFR_Vgeo { get; set; }

    [DisplayName("K5")]
    public override double K5 { get; set; }

    [DisplayName("K6")]
    public override double K6 { get; set; }

    [DisplayName("K7")]
    public override double K7 { get; set; }

    [DisplayName("K8")]
    public override double K8 { get; set; }

    [DisplayName("DH")]
    public override int DH { get; set; }

    [DisplayName("DL")]
    public override int DL { get; set; }

    /// <summary>
    /// Active
    /// </summary>
    [DisplayName("Active")]
    public override int Active { get; set; }

    #endregion
  }
}
