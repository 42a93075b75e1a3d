using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a JZ max differenzdruck configuration entity.
/// </summary>
[Table(nameof(JZ_MaxDifferenzdruck))]
public class JZ_MaxDifferenzdruck : JZ_MaxDifferenzdruckLegacy
{
    /// <inheritdoc cref="JZ_MaxDifferenzdruckLegacy.Variante" />
    [DisplayName("Variante")]
    public override string Variante { get; set; }

    /// <inheritdoc cref="JZ_MaxDifferenzdruckLegacy.Ausfuehrung" />
    [DisplayName("Ausfuehrung")]
    public override string Ausfuehrung { get; set; }

    /// <inheritdoc cref="JZ_MaxDifferenzdruckLegacy.Breite" />
    [DisplayName("Breite")]
    public override int Breite { get; set; }

    /// <inheritdoc cref="JZ_MaxDifferenzdruckLegacy.deltaPstMax" />
    [DisplayName("deltaPstMax")]
    public override int deltaPstMax { get; set; }
}
