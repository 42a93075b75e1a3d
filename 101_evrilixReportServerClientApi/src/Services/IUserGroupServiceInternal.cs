/*
 * Declares internal reads and writes of user group assignments for data sources and report
 * templates, and extends no public service interface.
 */
using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    internal interface IUserGroupServiceInternal
    {
        /// <summary>
        /// Getters wrap groups in SelectableItem, while setters take plain UserGroup sequences.
        /// </summary>
        Task<IEnumerable<SelectableItem<UserGroup>>> GetAssignedUserGroupsOfDataSourceAsync(string dataSourceId);
        Task<IEnumerable<SelectableItem<UserGroup>>> GetAssignedUserGroupsOfTemplateAsync(string templateId);
        Task SetAssignedUserGroupsOfTemplateAsync(string templateId, IEnumerable<UserGroup> groups);
        Task SetAssignedUserGroupsOfDataSourceAsync(string dataSourceId, IEnumerable<UserGroup> groups);
    }
}
