/*
 * Entity for an accessory; it links to models many-to-many through the ModelAccessory rows held in
 * ModelAccessories, which starts empty.
 */
using System.Collections.Generic;
using DorsaTor;

namespace DorsaTor.Models;

internal class Accessory
{
    public int Pk { get; set; }

    public string? Name { get; set; }

    public string? Description { get; set; }

    public string? Image { get; set; }

    public virtual ICollection<ModelAccessory> ModelAccessories { get; set; } = new List<ModelAccessory>();
}
