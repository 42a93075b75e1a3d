/*
 * Wraps the report server's repository endpoints so a caller can open a repository session for a
 * report template, then list, read, write and delete its items, commit, keep the session alive and
 * close it. Each method builds a request through the shared client, sends it, and lets
 * ThrowForHttpErrorAsync turn HTTP failures into exceptions. The session id returned by
 * OpenRepositorySessionAsync is what every other method puts into its URL, so a session has to be
 * opened first. Except when closing, a SessionExpiredException is rethrown as
 * RepositorySessionExpiredException so callers can tell an expired repository session apart from
 * other failures.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using evrilix.ReportServer.ClientApi.Objects;
using Newtonsoft.Json;

namespace evrilix.ReportServer.ClientApi.Services
{
    internal class RepositoryService : IRepositoryServiceInternal, IRepositoryService
    {
        /// <summary>
        /// The shared client creates every request; the service keeps no other state, so one
        /// instance can serve many sessions.
        /// </summary>
        private readonly IReportServerClientInternal _client;

        internal RepositoryService(IReportServerClientInternal client)
        {
            _client = client;
        }

        public async Task<Objects.RepositorySession> OpenRepositorySessionAsync(ReportTemplate reportTemplate)
        {
            // Escaping keeps a template id with slashes or spaces inside a single path segment.
            // This method has no catch, so a SessionExpiredException raised here is not rewrapped.
            var request = _client.CreateRequest(HttpMethod.Post, $"api/v1/template/{Uri.EscapeDataString(reportTemplate.Id)}/OpenRepository");
            var response = await request.SendAsync();
            await response.ThrowForHttpErrorAsync();

            // The body is taken as the raw session id string, not parsed as JSON.
            var repositorySessionId = await response.Content.ReadAsStringAsync();
            return new Objects.RepositorySession(_client, repositorySessionId);
        }

        public async Task<IEnumerable<TemplateRepositoryItem>> GetAllItemsAsync(Objects.RepositorySession repositorySession)
        {
            try
            {
                var request = _client.CreateRequest(HttpMethod.Get, $"api/v1/repository/{Uri.EscapeDataString(repositorySession.SessionId)}").RequireJsonResponse();
                var response = await request.SendAsync();
                await response.ThrowForHttpErrorAsync();

                var jsonResponse = await response.DeserializeTo<List<RepositoryItemEntry>>();
                // Select is lazy, but the list is already fully deserialized, so enumerating the
                // result later sends no request; each item is bound to the session it was listed
                // from.
                return jsonResponse.Select(dto => new TemplateRepositoryItem(repositorySession, dto));
            }
            catch (SessionExpiredException ex)
            {
                // The original exception is passed along to the new one.
                throw new RepositorySessionExpiredException(ex);
            }
        }

        public async Task<Stream> GetItemContentStreamAsync(string repositorySessionId, string itemId)
        {
            try
            {
                var request = _client.CreateRequest(HttpMethod.Get, $"api/v1/repository/{Uri.EscapeDataString(repositorySessionId)}/item?itemId={Uri.EscapeDataString(itemId)}");
                var response = await request.SendAsync();
                await response.ThrowForHttpErrorAsync();

                // The caller receives the response body stream and is responsible for disposing
                // it.
                return await response.Content.ReadAsStreamAsync();
            }
            catch (SessionExpiredException ex)
            {
                throw new RepositorySessionExpiredException(ex);
            }
        }

        public async Task CreateOrUpdateItemAsync(string repositorySessionId, Objects.TemplateRepositoryItem item, byte[] content)
        {
            try
            {
                // The item id travels in the query string, while the JSON body carries the item's
                // metadata and content built by RepositoryItemEntry.
                var request = _client.CreateRequest(HttpMethod.Put, $"api/v1/repository/{Uri.EscapeDataString(repositorySessionId)}/item?itemId={Uri.EscapeDataString(item.ItemId)}")
                    .SetJsonContent(new RepositoryItemEntry(item, content))
                    .RequireJsonResponse();
                var response = await request.SendAsync();
                await response.ThrowForHttpErrorAsync();
            }
            catch (SessionExpiredException ex)
            {
                throw new RepositorySessionExpiredException(ex);
            }
        }

        public async Task CommitChangesAsync(string repositorySessionId)
        {
            try
            {
                var request = _client.CreateRequest(HttpMethod.Post, $"api/v1/repository/{Uri.EscapeDataString(repositorySessionId)}/commit");
                var response = await request.SendAsync();
                await response.ThrowForHttpErrorAsync();
            }
            catch (SessionExpiredException ex)
            {
                throw new RepositorySessionExpiredException(ex);
            }
        }

        public async Task DeleteItemAsync(string repositorySessionId, string itemId)
        {
            try
            {
                var request = _client.CreateRequest(HttpMethod.Delete, $"api/v1/repository/{Uri.EscapeDataString(repositorySessionId)}/item?itemId={Uri.EscapeDataString(itemId)}");
                var response = await request.SendAsync();
                await response.ThrowForHttpErrorAsync();
            }
            catch (SessionExpiredException ex)
            {
                throw new RepositorySessionExpiredException(ex);
            }
        }

        /// <summary>
        /// Only an expired session is tolerated here; any other HTTP error still propagates to the
        /// caller.
        /// </summary>
        public async Task CloseRepositorySession(string repositorySessionId)
        {
            try
            {
                var request = _client.CreateRequest(HttpMethod.Post, $"api/v1/repository/{Uri.EscapeDataString(repositorySessionId)}/close");
                var response = await request.SendAsync();
                await response.ThrowForHttpErrorAsync();
            }
            catch (SessionExpiredException)
            {
                // ignore already expired repository sessions
            }
        }

        /// <summary>
        /// Unlike closing, an expired session here surfaces as RepositorySessionExpiredException.
        /// </summary>
        public async Task RenewSessionLifetimeAsync(string repositorySessionId)
        {
            try
            {
                var request = _client.CreateRequest(HttpMethod.Post, $"api/v1/repository/{Uri.EscapeDataString(repositorySessionId)}/keepalive");
                var response = await request.SendAsync();
                await response.ThrowForHttpErrorAsync();
            }
            catch (SessionExpiredException ex)
            {
                throw new RepositorySessionExpiredException(ex);
            }
        }

        /// <summary>
        /// JSON shape of one repository item, used both for entries read from the list endpoint and
        /// for the body of a create or update.
        /// </summary>
        public class RepositoryItemEntry
        {
            public string ItemId { get; set; }
            public string LastModificationUtc { get; set; }
            public string Type { get; set; }
            public string Descriptor { get; set; }
            public byte[] Content { get; set; }

            /// <summary>
            /// Newtonsoft.Json needs this parameterless constructor to build entries while
            /// deserializing the item list.
            /// </summary>
            public RepositoryItemEntry() { }

            public RepositoryItemEntry(TemplateRepositoryItem model, byte[] content)
            {
                ItemId = model.ItemId;
                // The "s" format gives yyyy-MM-ddTHH:mm:ss with no fractional seconds and no zone
                // suffix, so sub-second precision is dropped and the value is not marked as UTC in
                // the text.
                LastModificationUtc = model.LastModificationUtc.ToString("s", CultureInfo.InvariantCulture);
                Type = model.Type;
                Descriptor = model.Descriptor;
                Content = content;
            }
        }
    }
}
