using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a lnnozzles entity.
/// </summary>
[Table("LNNozzles")]
public class LNNozzles : LNNozzlesLegacy
{
    /// <inheritdoc cref="LNNozzlesLegacy.Serie" />
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.MarketArea" />
    [DisplayName("MarketArea")]
    public override string MarketArea { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.Valid" />
    [DisplayName("Valid")]
    public override bool Valid { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.HXType" />
    [DisplayName("HXType")]
    public override string HXType { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.HXNumber" />
    [DisplayName("HXNumber")]
    public override string HXNumber { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.LN" />
    [DisplayName("LN")]
    public override string LN { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.xxL1" />
    [DisplayName("xxL1")]
    public override string xxL1 { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.NominalNozzlesCounter" />
    [DisplayName("NominalNozzlesCounter")]
    public override string NominalNozzlesCounter { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.OptionalNozzlesCounter" />
    [DisplayName("OptionalNozzlesCounter")]
    public override string OptionalNozzlesCounter { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.Spigots" />
    [DisplayName("Spigots")]
    public override double Spigots { get; set; }

    /// <inheritdoc cref="LNNozzlesLegacy.SpigotDiameter" />
    [DisplayName("SpigotDiameter")]
    public override double SpigotDiameter { get; set; }
}
