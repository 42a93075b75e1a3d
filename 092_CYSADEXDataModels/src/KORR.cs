using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a korr entity.
/// </summary>
[Table("KORR")]
public class KORR : KORRLegacy
{
    /// <inheritdoc cref="KORRLegacy.Id" />
    [DisplayName("Id")]
    public override int Id { get; set; }

    /// <inheritdoc cref="KORRLegacy.Serie" />
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    /// <inheritdoc cref="KORRLegacy.MarketArea" />
    [DisplayName("MarketArea")]
    public override string MarketArea { get; set; }

    /// <inheritdoc cref="KORRLegacy.Valid" />
    [DisplayName("Valid")]
    public override bool Valid { get; set; }

    /// <inheritdoc cref="KORRLegacy.SUPPLY_EXTRACT_AIR" />
    [DisplayName("SUPPLY_EXTRACT_AIR")]
    public override string SUPPLY_EXTRACT_AIR { get; set; }

    /// <inheritdoc cref="KORRLegacy.DP_0" />
    [DisplayName("DP_0")]
    public override double DP_0 { get; set; }

    /// <inheritdoc cref="KORRLegacy.DP_45" />
    [DisplayName("DP_45")]
    public override double? DP_45 { get; set; }

    /// <inheritdoc cref="KORRLegacy.DP_90" />
    [DisplayName("DP_90")]
    public override double DP_90 { get; set; }

    /// <inheritdoc cref="KORRLegacy.LWA_0" />
    [DisplayName("LWA_0")]
    public override double LWA_0 { get; set; }

    /// <inheritdoc cref="KORRLegacy.LWA_45" />
    [DisplayName("LWA_45")]
    public override double? LWA_45 { get; set; }

    /// <inheritdoc cref="KORRLegacy.LWA_90" />
    [DisplayName("LWA_90")]
    public override double LWA_90 { get; set; }

    /// <inheritdoc cref="KORRLegacy.NC_0" />
    [DisplayName("NC_0")]
    public override double NC_0 { get; set; }

    /// <inheritdoc cref="KORRLegacy.NC_45" />
    [DisplayName("NC_45")]
    public override double? NC_45 { get; set; }

    /// <inheritdoc cref="KORRLegacy.NC_90" />
    [DisplayName("NC_90")]
    public override double NC_90 { get; set; }

    /// <inheritdoc cref="KORRLegacy.W1" />
    [DisplayName("W1")]
    public override double W1 { get; set; }

    /// <inheritdoc cref="KORRLegacy.W2" />
    [DisplayName("W2")]
    public override double W2 { get; set; }

    /// <inheritdoc cref="KORRLegacy.W3" />
    [DisplayName("W3")]
    public override double W3 { get; set; }

    /// <inheritdoc cref="KORRLegacy.TTYP" />
    [DisplayName("TTYP")]
    public override double TTYP { get; set; }

    /// <inheritdoc cref="KORRLegacy.CAPTION" />
    [DisplayName("CAPTION")]
    public override string CAPTION { get; set; }

    /// <inheritdoc cref="KORRLegacy.TEXT" />
    [DisplayName("TEXT")]
    public override string TEXT { get; set; }

    /// <inheritdoc cref="KORRLegacy.Temp" />
    [DisplayName("Temp")]
    public override short? Temp { get; set; }
}
