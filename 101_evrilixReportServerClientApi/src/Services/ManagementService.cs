using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;
using evrilix.ReportServer.ClientApi.Objects;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Service for interacting with the management API for the report database
    /// </summary>
    internal class ManagementService : IManagementServiceInternal, IManagementService
    {
        private readonly IReportServerClientInternal _client;

        /// <summary>
        /// The service is not supposed to be constructed outside the ReportServerClient class
        /// </summary>
        /// <param name="client">The report server client instance</param>
        internal ManagementService(IReportServerClientInternal client)
        {
            _client = client;
        }

        /// <summary>
        /// The endpoint returns a single root folder whose SubItems nest the whole tree, so one
        /// call loads every level.
        /// </summary>
        public async Task<TemplateFolder> GetReportTemplateFoldersAsync()
        {
            HttpResponseMessage response = await _client.CreateRequest(HttpMethod.Get, "api/v1/management/templatefolders").RequireJsonResponse().SendAsync();

            await response.ThrowForHttpErrorAsync();

            var dto = await response.DeserializeTo<TemplateFolderItem>();

            var rootFolder = new TemplateFolder(dto);

            return rootFolder;
        }        

        /// <summary>
        /// This DTO is recursive, mirroring the folder tree returned by the server.
        /// </summary>
        internal class TemplateFolderItem
        {
            public string Id { get; set; }

            public string Name { get; set; }

            /// <summary>
            /// SubItems is a public field rather than a property; it may be null for leaf items if
            /// the server omits it.
            /// </summary>
            public List<TemplateFolderItem> SubItems;
        }
    }
}
