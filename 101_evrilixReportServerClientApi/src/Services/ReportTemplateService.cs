/*
 * Wraps the report server's template endpoints under api/v1/templates, turning ReportTemplate
 * objects into ReportTemplateEntry wire objects and back. Each call builds a request through the
 * shared client, checks the response for HTTP errors, and only then reads the JSON body. Templates
 * made with NewTemplate are flagged as not yet on the server until CreateTemplateAsync posts them
 * and copies the server's values back. Update sends the whole entry with PATCH, but only refreshes
 * the modification fields on the caller's object.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using evrilix.ReportServer.ClientApi.Objects;
using System.Net.Http;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    internal class ReportTemplateService : IReportTemplateServiceInternal, IReportTemplateService
    {
        /// <summary>
        /// Shared client that builds and sends every request; each template and data source created
        /// here also receives it.
        /// </summary>
        private readonly IReportServerClientInternal _client;

        internal ReportTemplateService(IReportServerClientInternal client)
        {
            _client = client;
        }

        /// <summary>
        /// Keywords are joined with single spaces into one query value. For example, "sales" and
        /// "north" become "sales north", 11 characters, which is escaped to sales%20north. Null or
        /// empty keywords and an empty folder add nothing, so the query is just format=json.
        /// </summary>
        public async Task<IEnumerable<ReportTemplate>> SearchAsync(string[] keywords, string parentFolder = null)
        {
            string queryString = "?format=json";

            if (keywords != null && keywords.Length > 0)
            {
                // The limits are checked in order: the keyword count first, then the combined
                // length including the joining spaces. Ten keywords of 25 characters join to 259
                // characters and fail the 256 check.
                if (keywords.Length > 10)
                    throw new ArgumentException("Specifying more than 10 keywords for the template search is not supported.", nameof(keywords));

                var keywordSearchText = string.Join(" ", keywords);

                if (keywordSearchText.Length > 256)
                    throw new ArgumentException("Searching for report templates with a search text length (combined) of more than 256 characters is not supported.", nameof(keywords));

                queryString += "&query=" + Uri.EscapeDataString(keywordSearchText);
            }

            if (!string.IsNullOrEmpty(parentFolder))
                queryString += "&folder=" + Uri.EscapeDataString(parentFolder);

            var response = await _client.CreateRequest(HttpMethod.Get, "api/v1/templates" + queryString)
                .RequireJsonResponse()
                .SendAsync();

            // The error check runs before the body is read, so an error response is never
            // deserialized as a template list.
            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            var templateListDTO = await response.DeserializeTo<ReportTemplateEntry[]>();

            // Select is lazy, so the ReportTemplate objects are built when the result is
            // enumerated. Enumerating twice builds new, separate instances each time.
            var templates = templateListDTO.Select(templateDTO => new ReportTemplate(_client).InitPropertiesWithDTO(templateDTO));

            return templates;
        }

        public async Task<ReportTemplate> GetByIdAsync(string templateId)
        {
            // Uri.EscapeDataString throws ArgumentNullException for a null id, before any request
            // is sent.
            var response = await _client.CreateRequest(HttpMethod.Get, "api/v1/templates/" + Uri.EscapeDataString(templateId))
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            var template = new ReportTemplate(_client);
            var templateDTO = await response.DeserializeTo<ReportTemplateEntry>();
            return template.InitPropertiesWithDTO(templateDTO);
        }

        public async Task<IEnumerable<ReportTemplate>> GetAllAsync()
        {
            // Passing null skips both filters, so the server receives only format=json.
            return await SearchAsync(null);
        }

        public ReportTemplate NewTemplate(ReportProjectType projectType)
        {
            // The object exists only locally. Its Id and DefaultExportProfileId are set to
            // Globals.NULL_GUID until CreateTemplateAsync replaces them with the server's values.
            return new ReportTemplate(_client)
            {
                IsCreatedOnServer = false,
                DefaultExportProfileId = Globals.NULL_GUID,
                Id = Globals.NULL_GUID,
                ProjectType = projectType,
                ParentFolderId = "85AB7DEF-09F1-49D5-84E2-97188294425A"
            };
        }

        public async Task<ReportTemplate> UpdateTemplateAsync(ReportTemplate template)
        {
            var templateDTO = new ReportTemplateEntry(template);

            // PATCH carries every field of the entry, not only changed ones, and is addressed by
            // the template's current Id.
            var response = await _client.CreateRequest(new HttpMethod("PATCH"), "api/v1/templates/" + Uri.EscapeDataString(template.Id))
                .SetJsonContent(templateDTO)
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            var result = await response.DeserializeTo<ReportTemplateEntry>();
            // Only ModifiedBy and ModifiedOnUtc are copied back; all other local properties are
            // kept as sent.
            template.ModifiedBy = result.ModifiedBy;
            // The "s" pattern is yyyy-MM-ddTHH:mm:ss. A value in any other shape throws
            // FormatException, and a null value throws ArgumentNullException.
            template.ModifiedOnUtc = DateTime.ParseExact(result.ModifiedOnUtc, "s", CultureInfo.InvariantCulture);

            return template;
        }

        public async Task CreateTemplateAsync(ReportTemplate template)
        {
            var templateDTO = new ReportTemplateEntry(template);

            var response = await _client.CreateRequest(HttpMethod.Post, "api/v1/templates")
                .SetJsonContent(templateDTO)
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            var result = await response.DeserializeTo<ReportTemplateEntry>();
            // InitPropertiesWithDTO overwrites the local values, including the Id the server
            // assigned. The flag is set only after that, so a failed request leaves the object
            // marked as not created.
            template.InitPropertiesWithDTO(result);
            template.IsCreatedOnServer = true;
        }

        public async Task DeleteTemplateAsync(string templateId)
        {
            // No JSON response is required here, since a delete is only checked for an HTTP error.
            var response = await _client.CreateRequest(HttpMethod.Delete, "api/v1/templates/" + Uri.EscapeDataString(templateId))
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);
        }

        public async Task<IEnumerable<SelectableItem<DataSource>>> GetDataSourcesAsync(string templateId)
        {
            var response = await _client.CreateRequest(HttpMethod.Get, "api/v1/templates/" + Uri.EscapeDataString(templateId) + "/datasources")
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            // Each entry's DataSourceType chooses which DataSource is built. Its IsSelected value
            // is kept alongside it in the SelectableItem.
            var result = (await response.DeserializeTo<List<DataSourceService.DataSourceEntry>>())
                .Select(entry => new SelectableItem<DataSource>(new DataSource(_client, entry.DataSourceType).InitPropertiesWithDTO(entry), entry.IsSelected));

            return result;
        }

        public async Task SetDataSourcesAsync(string templateId, IEnumerable<DataSource> dataSources)
        {
            // Only the ids are sent, and the List constructor enumerates dataSources once, right
            // away. A null sequence throws in Select before any request is made.
            var response = await _client.CreateRequest(HttpMethod.Put, "api/v1/templates/" + Uri.EscapeDataString(templateId) + "/datasources")
                .SetJsonContent(new System.Collections.Generic.List<string>(dataSources.Select(d => d.Id)))
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);
        }

        /// <summary>
        /// Wire shape of a template. Both timestamps are carried as strings in the invariant "s"
        /// format, not as DateTime.
        /// </summary>
        internal sealed class ReportTemplateEntry
        {
            public string Id { get; set; }

            public string Name { get; set; }

            public string Description { get; set; }

            public string ExportLink { get; set; }

            public bool HasParameters { get; set; }

            public string CreatedBy { get; set; }

            public string CreatedOnUtc { get; set; }

            public string ModifiedBy { get; set; }

            public string ModifiedOnUtc { get; set; }

            public ReportProjectType ProjectType { get; set; }

            public string DefaultExportProfileId { get; set; }

            public string DataMember { get; set; }

            public TimeSpan MaxCacheTime { get; set; }

            public string ParentFolderId { get; set; }

            public ReportTemplateEntry() { }

            /// <summary>
            /// Maps a model into the entry for POST and PATCH bodies. The timestamps are formatted
            /// with "s", which drops fractions of a second.
            /// </summary>
            internal ReportTemplateEntry(ReportTemplate model)
            {
                Id = model.Id;
                Name = model.Name;
                Description = model.Description;
                Description = model.Description;
                ExportLink = model.ExportLink;
                HasParameters = model.HasParameters;
                DefaultExportProfileId = model.DefaultExportProfileId;
                CreatedBy = model.CreatedBy;
                CreatedOnUtc = model.CreatedOnUtc.ToString("s", CultureInfo.InvariantCulture);
                ModifiedBy = model.ModifiedBy;
                ModifiedOnUtc = model.ModifiedOnUtc.ToString("s", CultureInfo.InvariantCulture);
                ProjectType = model.ProjectType;
                DataMember = model.DataMember;
                MaxCacheTime = model.MaxCacheTime;
                ParentFolderId = model.ParentFolderId;
            }
        }
    }
}
