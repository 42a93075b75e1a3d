/*
 * Join row assigning a color key to a graph definition key.
 */
namespace DorsaTor.Models;

internal class GraphColor
{
    public int Pk { get; set; }

    public int FkColor { get; set; }

    public int FkGraphDefinition { get; set; }
}
