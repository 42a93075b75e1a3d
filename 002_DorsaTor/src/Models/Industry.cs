/*
 * Lookup row holding a required industry name under the key Pk.
 */
namespace DorsaTor.Models;

internal class Industry
{
    public int Pk { get; set; }

    public string Name { get; set; } = null!;
}
