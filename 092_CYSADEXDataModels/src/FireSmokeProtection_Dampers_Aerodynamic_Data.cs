using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  /// <summary>
  /// Maps to FireSmokeProtection_Dampers_Aerodynamic_Data, keyed on Id. K1 to K3 are nullable, so a
  /// row may omit any coefficient.
  /// </summary>
  [Table("FireSmokeProtection_Dampers_Aerodynamic_Data")]
  public class FireSmokeProtection_Dampers_Aerodynamic_Data : FireSmokeProtection_Dampers_Aerodynamic_DataLegacy
  {
    /// <summary>
    /// Type
    /// </summary>
    [DisplayName("Type")]
    public override string Type { get; set; }

    /// <summary>
    /// Attachment
    /// </summary>
    [DisplayName("Attachment")]
    public override string Attachment { get; set; }

    /// <summary>
    /// Mode
    /// </summary>
    [DisplayName("Mode")]
    public override string Mode { get; set; }

    /// <summary>
    /// K1
    /// </summary>
    [DisplayName("K1")]
    public override double? K1 { get; set; }

    /// <summary>
    /// K2
    /// </summary>
    [DisplayName("K2")]
    public override double? K2 { get; set; }

    /// <summary>
    /// K3
    /// </summary>
    [DisplayName("K3")]
    public override double? K3 { get; set; }

    /// <summary>
    /// Id
    /// </summary>
    [Key]
    [DisplayName("Id")]
    public override int Id { get; set; }
  }

}
