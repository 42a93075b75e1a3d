/*
 * One named value of a datasheet, grouped by Section and stored as text; DataType and Unit tell
 * how that text should be read.
 */
namespace DorsaTor.Models;

internal class DatasheetDatum
{
    public int Pk { get; set; }

    public int FkDatasheet { get; set; }

    public string Section { get; set; } = null!;

    public string Name { get; set; } = null!;

    public string? Value { get; set; }

    public string? Unit { get; set; }

    public string? DataType { get; set; }
}
