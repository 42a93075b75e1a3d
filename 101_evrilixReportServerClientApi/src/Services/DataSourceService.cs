/*
 * Client-side access to the report server's data source endpoints under api/v1/datasources. Each
 * method builds a request through the shared client and sends it. It then calls
 * ApiErrorHelper.ThrowForHttpErrorAsync before touching the reply body, so a failed call throws
 * instead of deserializing an error body. DataSourceEntry is the JSON shape used in both
 * directions. Replies are turned back into DataSource objects or merged into the one passed in.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using evrilix.ReportServer.ClientApi.Objects;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Service for the data sources of the report server
    /// </summary>
    internal class DataSourceService : IDataSourceServiceInternal, IDataSourceService
    {
        /// <summary>
        /// Shared by every request and handed to each DataSource this service builds.
        /// </summary>
        private readonly IReportServerClientInternal _client;

        internal DataSourceService(IReportServerClientInternal client)
        {
            _client = client;
        }

        /// <summary>
        /// Builds a local object only; nothing reaches the server until CreateDataSourceAsync.
        /// </summary>
        public DataSource NewDataSource(DataSourceTypes dataSourceType)
        {
            return new DataSource(_client, dataSourceType);
        }

        public async Task<DataSource> GetByIdAsync(string dataSourceId)
        {
            // EscapeDataString keeps the id a single path segment, so an id of "a/b" is sent as
            // "a%2Fb".
            var response = await _client.CreateRequest(HttpMethod.Get, "api/v1/datasources/" + Uri.EscapeDataString(dataSourceId))
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            var entry = await response.DeserializeTo<DataSourceEntry>();
            // The entry's type picks the DataSource's kind before the remaining properties are
            // copied in.
            return new DataSource(_client, entry.DataSourceType).InitPropertiesWithDTO(entry);
        }

        public async Task<IEnumerable<DataSource>> GetAllAsync()
        {
            var response = await _client.CreateRequest(HttpMethod.Get, "api/v1/datasources")
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            var entries = await response.DeserializeTo<List<DataSourceEntry>>();
            // Select is deferred, so each enumeration of the result builds fresh DataSource
            // objects from the same entries.
            return entries.Select(entry => new DataSource(_client, entry.DataSourceType).InitPropertiesWithDTO(entry));
        }

        public async Task DeleteAsync(string dataSourceId, bool ignoreRemainingReferences)
        {
            // The flag is written as lowercase "true" or "false" rather than bool.ToString's
            // "True" or "False". No reply body is expected, so there is no RequireJsonResponse.
            var response = await _client.CreateRequest(HttpMethod.Delete, "api/v1/datasources/" + Uri.EscapeDataString(dataSourceId),
                    "?ignoreRemainingReferences=" + (ignoreRemainingReferences ? "true" : "false"))
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);
        }

        public async Task CreateDataSourceAsync(DataSource dataSource)
        {
            var response = await _client.CreateRequest(HttpMethod.Post, "api/v1/datasources")
                .SetJsonContent(new DataSourceEntry(dataSource))
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            // The reply carries the Id the server assigned.
            dataSource.InitPropertiesWithDTO(await response.DeserializeTo<DataSourceEntry>());
        }

        public async Task UpdateDataSourceAsync(DataSource dataSource)
        {
            // Needs dataSource.Id to be set, as after CreateDataSourceAsync; EscapeDataString
            // throws on a null Id.
            var response = await _client.CreateRequest(new HttpMethod("PATCH"), "api/v1/datasources/" + Uri.EscapeDataString(dataSource.Id))
                .SetJsonContent(new DataSourceEntry(dataSource))
                .RequireJsonResponse()
                .SendAsync();

            await ApiErrorHelper.ThrowForHttpErrorAsync(response);

            var result = await response.DeserializeTo<DataSourceEntry>();
            // Only the modification stamp is copied back; other fields in the reply leave the
            // object unchanged.
            dataSource.ModifiedBy = result.ModifiedBy;
            // ParseExact throws FormatException unless the reply matches the "s" pattern, and the
            // parsed value has Unspecified kind.
            dataSource.ModifiedOnUtc = DateTime.ParseExact(result.ModifiedOnUTC, "s", CultureInfo.InvariantCulture);
        }

        public async Task SetConfigurationAsync(DataSource dataSource, DataSourceConfiguration config)
        {
            // The configuration goes out as its own type's JSON (e.g. TypeName and JsonData).
            var response = await _client.CreateRequest(HttpMethod.Put, "api/v1/datasources/" + Uri.EscapeDataString(dataSource.Id) + "/configuration")
                .SetJsonContent<object>(config)
                .SendAsync();

            // Nothing is read from the reply; success is only the absence of an HTTP error.
            await ApiErrorHelper.ThrowForHttpErrorAsync(response);
        }

        /// <summary>
        /// Wire shape of a data source; timestamps travel as strings in the "s" pattern.
        /// </summary>
        internal sealed class DataSourceEntry
        {
            public string Id { get; set; }
            public string Name { get; set; }
            public string Description { get; set; }
            public string CreatedBy { get; set; }
            public string CreatedOnUTC { get; set; }
            public string ModifiedBy { get; set; }
            public string ModifiedOnUTC { get; set; }
            public bool OwnerOnlyEditable { get; set; }
            public DataSourceTypes DataSourceType { get; set; }
            public bool IsSelected { get; set; }

            public DataSourceEntry() { }

            /// <summary>
            /// IsSelected is not copied from the model and stays false.
            /// </summary>
            internal DataSourceEntry(DataSource model)
            {
                Id = model.Id;
                Name = model.Name;
                Description = model.Description;
                CreatedBy = model.CreatedBy;
                // The "s" pattern keeps whole seconds and no time-zone marker, so fractions of a
                // second are dropped on the way out.
                CreatedOnUTC = model.CreatedOnUtc.ToString("s", CultureInfo.InvariantCulture);
                ModifiedBy = model.ModifiedBy;
                ModifiedOnUTC = model.ModifiedOnUtc.ToString("s", CultureInfo.InvariantCulture);
                OwnerOnlyEditable = model.OwnerOnlyEditable;
                DataSourceType = model.DataSourceType;
            }
        }
    }
}
