/*
 * Graph type name paired with an integer Step, keyed by Pk.
 */
namespace DorsaTor.Models;

internal class GraphType
{
    public int Pk { get; set; }

    public string? GraphType1 { get; set; }

    public int Step { get; set; }
}
