/*
 * Class row with optional type and object keys; FkObjects backs the FkObjectsNavigation reference,
 * which may be null.
 */
using System;

namespace DorsaTor.Models;

internal class Class
{
    public int Pk { get; set; }

    public string? Classes { get; set; }

    public int? FkType { get; set; }

    public int? FkObjects { get; set; }

    public virtual Object? FkObjectsNavigation { get; set; }
}
