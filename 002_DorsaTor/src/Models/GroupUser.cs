/*
 * Membership row joining a group and a user; both keys are nullable, so a row can lack either side
 * and its navigations can then be null.
 */
namespace DorsaTor.Models;

internal class GroupUser
{
    public int Pk { get; set; }

    public int? FkGroup { get; set; }

    public int? FkUser { get; set; }

    public virtual Group? FkGroupNavigation { get; set; }

    public virtual User? FkUser1 { get; set; }

    public virtual Group? FkUserNavigation { get; set; }
}
