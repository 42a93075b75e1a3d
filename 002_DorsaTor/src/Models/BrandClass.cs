/*
 * Join row linking a brand key to a Class key, with no navigation properties.
 */
namespace DorsaTor.Models;

internal class BrandClass
{
    public int Pk { get; set; }

    public int FkClasses { get; set; }

    public int FkBrand { get; set; }
}
