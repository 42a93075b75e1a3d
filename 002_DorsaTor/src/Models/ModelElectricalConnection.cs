/*
 * Lookup row holding a required ElectricalConnection string.
 */
namespace DorsaTor.Models;

internal class ModelElectricalConnection
{
    public int Pk { get; set; }

    public string ElectricalConnection { get; set; } = null!;
}
