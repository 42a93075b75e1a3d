using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a JZ systematik configuration entity.
/// </summary>
[Table(nameof(JZ_Systematik))]
public class JZ_Systematik : JZ_SystematikLegacy
{
    /// <inheritdoc cref="JZ_SystematikLegacy.Kriterium" />
    [DisplayName("Kriterium")]
    public override int Kriterium { get; set; }

    /// <inheritdoc cref="JZ_SystematikLegacy.ID" />
    [DisplayName("ID")]
    public override string ID { get; set; }

    /// <inheritdoc cref="JZ_SystematikLegacy.Kategorie" />
    [DisplayName("Kategorie")]
    public override string Kategorie { get; set; }
}
