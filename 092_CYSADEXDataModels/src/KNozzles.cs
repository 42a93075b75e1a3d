using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a knozzles entity.
/// </summary>
[Table("KNozzles")]
public class KNozzles : KNozzlesLegacy
{
    /// <inheritdoc cref="KNozzlesLegacy.Serie" />
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.MarketArea" />
    [DisplayName("MarketArea")]
    public override string MarketArea { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.Valid" />
    [DisplayName("Valid")]
    public override bool Valid { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.VH" />
    [DisplayName("VH")]
    public override string VH { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.Long" />
    [DisplayName("Long")]
    public override bool Long { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.K" />
    [DisplayName("K")]
    public override double K { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.Z" />
    [DisplayName("Z")]
    public override double Z { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.M" />
    [DisplayName("M")]
    public override double M { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.G" />
    [DisplayName("G")]
    public override double G { get; set; }

    /// <inheritdoc cref="KNozzlesLegacy.U" />
    [DisplayName("U")]
    public override double? U { get; set; }
}
