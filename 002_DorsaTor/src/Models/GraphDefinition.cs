/*
 * Describes one graph: its graph type key, its axis labels, and each axis unit in a default and an
 * imperial form (XUnit with XUnitImperial, YUnit with YUnitImperial), plus a link, a percentage, a
 * name and the CSS-style class strings. Description is the only required text.
 */
namespace DorsaTor.Models;

internal class GraphDefinition
{
    public int Pk { get; set; }

    public int FkGraphType { get; set; }

    public string? ClassUi { get; set; }

    public string? ClassPrt { get; set; }

    public string? XUnit { get; set; }

    public string? XUnitImperial { get; set; }

    public string? YUnit { get; set; }

    public string? YUnitImperial { get; set; }

    public string? XLabel { get; set; }

    public string? YLabel { get; set; }

    public string? Link { get; set; }

    public string? Percentage { get; set; }

    public string? Name { get; set; }

    public string Description { get; set; } = null!;
}
