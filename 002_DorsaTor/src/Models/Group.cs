/*
 * User group with an optional type key, which backs the nullable FkTypeNavigation. It has two
 * GroupUser collections, one for each Group-typed navigation on GroupUser, and both start empty.
 */
using System;
using System.Collections.Generic;

namespace DorsaTor.Models;

internal class Group
{
    public int Pk { get; set; }

    public string? Name { get; set; }

    public int? FkType { get; set; }

    public string? Description { get; set; }

    public virtual ICollection<GroupUser> GroupUserFkGroupNavigations { get; set; } = new List<GroupUser>();

    public virtual ICollection<GroupUser> GroupUserFkUserNavigations { get; set; } = new List<GroupUser>();

    public virtual Type? FkTypeNavigation { get; set; }
}
