/*
 * Bare pair of a model key and an accessory key, with no navigation properties, unlike
 * ModelAccessory.
 */
namespace DorsaTor.Models;

internal class BackupModelAccessory
{
    public int Pk { get; set; }

    public int FkModel { get; set; }

    public int FkAccessory { get; set; }
}
