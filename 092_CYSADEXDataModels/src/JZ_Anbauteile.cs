/*
 * Declares an entity mapped to the JZ_Anbauteile table that subclasses JZ_AnbauteileLegacy and
 * overrides inherited properties to attach DisplayName attributes. Every column is a string except
 * Drehmoment.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  [Table("JZ_Anbauteile")]
  public class JZ_Anbauteile : JZ_AnbauteileLegacy
  {
    /// <summary>
    /// Anbauteil is both the primary key and a string, so rows are keyed by text and each row needs
    /// a distinct Anbauteil value.
    /// </summary>
    [DisplayName("Anbauteil")]
    [Key]
    public override string Anbauteil { get; set; }

    [DisplayName("Bezeichnung")]
    public override string Bezeichnung { get; set; }

    [DisplayName("Einschraenkung")]
    public override string Einschraenkung { get; set; }

    [DisplayName("Kategorie")]
    public override string Kategorie { get; set; }

    [DisplayName("Explosion")]
    public override string Explosion { get; set; }

    [DisplayName("Ausfuehrung")]
    public override string Ausfuehrung { get; set; }

    [DisplayName("Art")]
    public override string Art { get; set; }

    [DisplayName("Versorgungsspannung")]
    public override string Versorgungsspannung { get; set; }

    /// <summary>
    /// Drehmoment is double? and may be null; it is the only numeric column here.
    /// </summary>
    [DisplayName("Drehmoment")]
    public override double? Drehmoment { get; set; }

    [DisplayName("Ansteuerung")]
    public override string Ansteuerung { get; set; }

    [DisplayName("Klappenstellung")]
    public override string Klappenstellung { get; set; }

    [DisplayName("Beschreibung")]
    public override string Beschreibung { get; set; }
  }
}
