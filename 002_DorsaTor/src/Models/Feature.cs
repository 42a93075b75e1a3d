/*
 * Feature with a name, a description, ClassUi and ClassPrt strings and an optional disabled flag;
 * ObjectsFeats holds the rows that link it to objects.
 */
using System.Collections.Generic;

namespace DorsaTor.Models;

internal class Feature
{
    public int Pk { get; set; }

    public string? Name { get; set; }

    public string? Description { get; set; }

    public string? ClassUi { get; set; }

    public string? ClassPrt { get; set; }

    public bool? IsDisabled { get; set; }

    public virtual ICollection<ObjectsFeat> ObjectsFeats { get; set; } = new List<ObjectsFeat>();
}
