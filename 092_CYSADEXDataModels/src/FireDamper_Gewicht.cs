/*
 * Declares an entity mapped to the FireDamper_Gewicht table that subclasses
 * FireDamper_GewichtLegacy and overrides inherited properties so each carries a DisplayName equal
 * to its own name. It also adds an Id primary key, which is declared here rather than overridden.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  [Table("FireDamper_Gewicht")]
  public class FireDamper_Gewicht : FireDamper_GewichtLegacy
  {
    /// <summary>
    /// Serie
    /// </summary>
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    [DisplayName("Durchmesser")]
    public override int? Durchmesser { get; set; }

    [DisplayName("Hoehe")]
    public override int? Hoehe { get; set; }

    [DisplayName("Breite")]
    public override int? Breite { get; set; }

    /// <summary>
    /// Gewicht is a non-nullable decimal while ReduziertesGewicht is decimal?, so only the latter
    /// can hold null.
    /// </summary>
    [DisplayName("Gewicht")]
    public override decimal Gewicht { get; set; }

    [DisplayName("ReduziertesGewicht")]
    public override decimal? ReduziertesGewicht { get; set; }

    [DisplayName("OCOption")]
    public override string OCOption { get; set; }

    /// <summary>
    /// Id
    /// </summary>
    [Key]
    public int Id { get; set; }
  }
}
