/*
 * Lookup row pairing the key Pk with a required application name.
 */
namespace DorsaTor.Models;

internal class Application
{
    public int Pk { get; set; }

    public string Name { get; set; } = null!;
}
