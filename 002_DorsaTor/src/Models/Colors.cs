/*
 * Lookup row holding one optional color value under the key Pk.
 */
namespace DorsaTor.Models;

internal class Colors
{
    public int Pk { get; set; }

    public string? Color1 { get; set; }
}
