/*
 * Lookup row holding a required Material string under the key Pk.
 */
namespace DorsaTor.Models;

internal class ModelImpelerMaterial
{
    public int Pk { get; set; }

    public string Material { get; set; } = null!;
}
