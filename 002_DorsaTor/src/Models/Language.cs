/*
 * Lookup row holding a required Language1 value under the key Pk.
 */
namespace DorsaTor.Models;

internal class Language
{
    public int Pk { get; set; }

    public string Language1 { get; set; } = null!;
}
