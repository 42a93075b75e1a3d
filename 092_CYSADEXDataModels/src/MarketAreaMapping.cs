using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a marketareamapping entity.
/// </summary>
[Table("MarketAreaMapping")]
public class MarketAreaMapping : MarketAreaMappingLegacy
{
    /// <inheritdoc cref="MarketAreaMappingLegacy.SerieID" />
    [DisplayName("SerieID")]
    public override int SerieID { get; set; }

    /// <inheritdoc cref="MarketAreaMappingLegacy.MarketAreaID" />
    [DisplayName("MarketAreaID")]
    public override int MarketAreaID { get; set; }
}
