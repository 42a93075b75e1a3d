/*
 * Permission entry linking an optional group key to an optional container key, with a free-text
 * type and description.
 */
using System;

namespace DorsaTor.Models;

internal class GroupPermission
{
    public int Pk { get; set; }

    public int? FkGroups { get; set; }

    public int? FkContainer { get; set; }

    public string? Description { get; set; }

    public string? Type { get; set; }
}
