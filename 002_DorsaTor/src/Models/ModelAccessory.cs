/*
 * Join row attaching one accessory to one model; null! marks both navigations as non-null even
 * though they stay unset until something fills them.
 */
namespace DorsaTor.Models;

internal class ModelAccessory
{
    public int Pk { get; set; }

    public int FkModel { get; set; }

    public int FkAccessory { get; set; }

    public virtual Accessory FkAccessoryNavigation { get; set; } = null!;

    public virtual Models FkModelNavigation { get; set; } = null!;
}
