/*
 * Lookup row naming a graph type by text, keyed by Pk.
 */
namespace DorsaTor.Models;

internal class AvailableGraph
{
    public int Pk { get; set; }

    public string? GraphType { get; set; }
}
