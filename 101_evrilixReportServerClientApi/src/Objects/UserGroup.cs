/*
 * A client-side view of a user group, built from a service entry.
 */
using System.Net.Http;
using static evrilix.ReportServer.ClientApi.Services.UserGroupService;

namespace evrilix.ReportServer.ClientApi.Objects
{
    public class UserGroup
    {
        public string Id { get; internal set; }
        public string Name { get; set; }

        /// <summary>
        /// Copies the group id and name from the entry.
        /// </summary>
        internal UserGroup(UserGroupEntry userGroupDto)
        {
            this.Id = userGroupDto.GroupId;
            this.Name = userGroupDto.Name;
        }

        /// <summary>
        /// Shows the group by its name, so this returns null when Name is unset.
        /// </summary>
        public override string ToString()
        {
            return Name;
        }
    }
}
