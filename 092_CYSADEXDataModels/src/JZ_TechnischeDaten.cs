using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a JZ technische daten configuration entity.
/// </summary>
[Table(nameof(JZ_TechnischeDaten))]
public class JZ_TechnischeDaten : JZ_TechnischeDatenLegacy
{
    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.Variante" />
    [DisplayName("Variante")]
    public override string Variante { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.Hmin" />
    [DisplayName("Hmin")]
    public override int Hmin { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.Hmax" />
    [DisplayName("Hmax")]
    public override int Hmax { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.B" />
    [DisplayName("B")]
    public override int B { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.Gewicht" />
    [DisplayName("Gewicht")]
    public override int Gewicht { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.Lamellenanzahl" />
    [DisplayName("Lamellenanzahl")]
    public override int Lamellenanzahl { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.AntriebshebelX" />
    [DisplayName("AntriebshebelX")]
    public override int AntriebshebelX { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.AntriebshebelLamelle" />
    [DisplayName("AntriebshebelLamelle")]
    public override int AntriebshebelLamelle { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.Antriebsachse2X1" />
    [DisplayName("Antriebsachse2X1")]
    public override int? Antriebsachse2X1 { get; set; }

    /// <inheritdoc cref="JZ_TechnischeDatenLegacy.Antriebsachse2Lamelle" />
    [DisplayName("Antriebsachse2Lamelle")]
    public override int? Antriebsachse2Lamelle { get; set; }
}
