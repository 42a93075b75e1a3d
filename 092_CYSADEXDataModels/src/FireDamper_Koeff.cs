/*
 * Declares an entity mapped to the FireDamper_Koeff table that subclasses FireDamper_KoeffLegacy
 * and overrides inherited properties only to attach a DisplayName equal to each property name.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  [Table("FireDamper_Koeff")]
  public class FireDamper_Koeff : FireDamper_KoeffLegacy
  {
    /// <summary>
    /// Serie
    /// </summary>
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    /// <summary>
    /// Frequency and every property after it are non-nullable decimals, so none of them can hold
    /// null.
    /// </summary>
    [DisplayName("Frequency")]
    public override decimal Frequency { get; set; }

    [DisplayName("K4")]
    public override decimal K4 { get; set; }

    [DisplayName("K5")]
    public override decimal K5 { get; set; }

    [DisplayName("K6")]
    public override decimal K6 { get; set; }

    [DisplayName("K7")]
    public override decimal K7 { get; set; }

    [DisplayName("K8")]
    public override decimal K8 { get; set; }
  }
}
