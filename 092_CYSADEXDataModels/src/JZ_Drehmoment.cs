using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a JZ drehmoment configuration entity.
/// </summary>
[Table(nameof(JZ_Drehmoment))]
public class JZ_Drehmoment : JZ_DrehmomentLegacy
{
    /// <inheritdoc cref="JZ_DrehmomentLegacy.Variante" />
    [DisplayName("Variante")]
    public override string Variante { get; set; }

    /// <inheritdoc cref="JZ_DrehmomentLegacy.Hmin" />
    [DisplayName("Hmin")]
    public override int Hmin { get; set; }

    /// <inheritdoc cref="JZ_DrehmomentLegacy.Hmax" />
    [DisplayName("Hmax")]
    public override int Hmax { get; set; }

    /// <inheritdoc cref="JZ_DrehmomentLegacy.B" />
    [DisplayName("B")]
    public override int B { get; set; }

    /// <inheritdoc cref="JZ_DrehmomentLegacy.Drehmoment" />
    [DisplayName("Drehmoment")]
    public override int Drehmoment { get; set; }
}
