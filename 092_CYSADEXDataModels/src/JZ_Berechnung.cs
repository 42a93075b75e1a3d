using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a JZ berechnung configuration entity.
/// </summary>
[Table(nameof(JZ_Berechnung))]
public class JZ_Berechnung : JZ_BerechnungLegacy
{
    /// <inheritdoc cref="JZ_BerechnungLegacy.Variante" />
    [Key]
    [DisplayName("Variante")]
    public override string Variante { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K1" />
    [DisplayName("K1")]
    public override double K1 { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K2" />
    [DisplayName("K2")]
    public override double K2 { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K3" />
    [DisplayName("K3")]
    public override double K3 { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K4" />
    [DisplayName("K4")]
    public override double K4 { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K5" />
    [DisplayName("K5")]
    public override double K5 { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K6" />
    [DisplayName("K6")]
    public override double K6 { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K7" />
    [DisplayName("K7")]
    public override double K7 { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K10_A" />
    [DisplayName("K10_A")]
    public override double K10_A { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K11_A" />
    [DisplayName("K11_A")]
    public override double K11_A { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K10_B" />
    [DisplayName("K10_B")]
    public override double K10_B { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K11_B" />
    [DisplayName("K11_B")]
    public override double K11_B { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K10_C" />
    [DisplayName("K10_C")]
    public override double K10_C { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K11_C" />
    [DisplayName("K11_C")]
    public override double K11_C { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K10_D" />
    [DisplayName("K10_D")]
    public override double K10_D { get; set; }

    /// <inheritdoc cref="JZ_BerechnungLegacy.K11_D" />
    [DisplayName("K11_D")]
    public override double K11_D { get; set; }
}
