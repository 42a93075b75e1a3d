using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a marketarea entity.
/// </summary>
[Table("MarketArea")]
public class MarketArea : MarketAreaLegacy
{
    /// <inheritdoc cref="MarketAreaLegacy.Id" />
    [Key]
    [DisplayName("Id")]
    public override int Id { get; set; }

    /// <inheritdoc cref="MarketAreaLegacy.Name" />
    [DisplayName("Name")]
    public override string Name { get; set; }
}
