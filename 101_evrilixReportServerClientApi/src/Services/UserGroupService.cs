/*
 * Reads and replaces the user groups assigned to a report template or a data source through the
 * report server's HTTP API. Each method builds a request with the injected client, sends it, and
 * calls ThrowForHttpErrorAsync before reading any body. The get methods turn a JSON list of
 * entries into selectable groups. The set methods send a PUT with the group ids. The template and
 * data source pairs differ only in their URL path.
 */
using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{

#pragma warning disable CS1591

    internal class UserGroupService : IUserGroupServiceInternal
    {
        private readonly IReportServerClientInternal _client;

        internal UserGroupService(IReportServerClientInternal client)
        {
            _client = client;
        }


        public async Task<IEnumerable<SelectableItem<UserGroup>>> GetAssignedUserGroupsOfTemplateAsync(string templateId)
        {
            // The id is escaped so it stays one path segment, for example "a/b" becomes "a%2Fb".
            var request = _client.CreateRequest(HttpMethod.Get, $"api/v1/templates/{System.Uri.EscapeDataString(templateId)}/groups");
            var response = await request.RequireJsonResponse().SendAsync().ConfigureAwait(false);
            await response.ThrowForHttpErrorAsync().ConfigureAwait(false);
            // Select is deferred, so every enumeration of the result builds new UserGroup objects
            // from the already loaded list.
            return (await response.DeserializeTo<List<UserGroupEntry>>().ConfigureAwait(false)).Select( groupDto => new SelectableItem<UserGroup>(new UserGroup(groupDto), groupDto.IsSelected));
        }

        public async Task SetAssignedUserGroupsOfTemplateAsync(string templateId, IEnumerable<UserGroup> groups)
        {
            // ToList reads the caller's sequence once, before any request exists; a null groups
            // throws here.
            var groupIds = groups.Select(g => g.Id).ToList(); // Only the ids are send to server.

            var httpRequestMessage = _client.CreateRequest(HttpMethod.Put, $"api/v1/templates/{System.Uri.EscapeDataString(templateId)}/groups");
            httpRequestMessage.SetJsonContent(groupIds);

            var response = await httpRequestMessage.SendAsync().ConfigureAwait(false);
            await response.ThrowForHttpErrorAsync().ConfigureAwait(false);
        }

        public async Task<IEnumerable<SelectableItem<UserGroup>>> GetAssignedUserGroupsOfDataSourceAsync(string dataSourceId)
        {
            var request = _client.CreateRequest(HttpMethod.Get, $"api/v1/datasources/{System.Uri.EscapeDataString(dataSourceId)}/groups");
            var response = await request.RequireJsonResponse().SendAsync().ConfigureAwait(false);
            await response.ThrowForHttpErrorAsync().ConfigureAwait(false);
            // Same mapping as the template variant, over the datasources path.
            return (await response.DeserializeTo<List<UserGroupEntry>>().ConfigureAwait(false)).Select(groupDto => new SelectableItem<UserGroup>(new UserGroup(groupDto), groupDto.IsSelected));
        }

        public async Task SetAssignedUserGroupsOfDataSourceAsync(string dataSourceId, IEnumerable<UserGroup> groups)
        {
            // As in the template setter, the ids are materialized before the request is built.
            var groupIds = groups.Select(g => g.Id).ToList(); // Only the ids are send to server.

            var httpRequestMessage = _client.CreateRequest(HttpMethod.Put, $"api/v1/datasources/{System.Uri.EscapeDataString(dataSourceId)}/groups");
            httpRequestMessage.SetJsonContent(groupIds);

            var response = await httpRequestMessage.SendAsync().ConfigureAwait(false);
            await response.ThrowForHttpErrorAsync().ConfigureAwait(false);
        }

        #region DTOs
        /// <summary>
        /// Each entry is passed whole to the UserGroup constructor, while IsSelected separately
        /// becomes the item's selection flag.
        /// </summary>
        public class UserGroupEntry
        {
            public string GroupId { get; set; }
            public string Name { get; set; }
            public bool IsSelected { get; set; }
        }
        #endregion
    }
#pragma warning restore CS1591
}
