/*
 * Fetches the server's export and print-on-server profile lists and wraps each entry in a
 * client-side profile object. Both methods follow the same path: build a GET request through the
 * shared client with a JSON response required, send it, pass the response to
 * ThrowForHttpErrorAsync, deserialize the body into a list of entry objects, then project each
 * entry.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using evrilix.ReportServer.ClientApi.Objects;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Service for interacting with the management API for ad hoc print-on-server and export profiles
    /// </summary>
    internal class ExportProfileService : IExportProfileServiceInternal, IExportProfileService
    {
        /// <summary>
        /// Builds and sends every request; it is set only in the constructor.
        /// </summary>
        private readonly IReportServerClientInternal _client;

        /// <summary>
        /// The service is not supposed to be constructed outside the ReportServerClient class
        /// </summary>
        /// <param name="client">The report server client instance</param>
        internal ExportProfileService(IReportServerClientInternal client)
        {
            _client = client;
        }           

        public async Task<IEnumerable<ExportProfile>> GetAllForExportAsync()
        {
            HttpResponseMessage response = await _client.CreateRequest(HttpMethod.Get, "api/v1/exportprofiles").RequireJsonResponse().SendAsync();

            // Runs before deserializing, so an error response is handled here rather than read as
            // profile data.
            await response.ThrowForHttpErrorAsync();

            var dtoList = await response.DeserializeTo<List<ExportProfileEntry>>();

            // Select is lazy, so new ExportProfile objects are created on each enumeration of the
            // returned sequence.
            return dtoList.Select(dto => new ExportProfile(dto));
        }        

        public async Task<IEnumerable<PrintOnServerProfile>> GetAllForPrintOnServerAsync()
        {
            HttpResponseMessage response = await _client.CreateRequest(HttpMethod.Get, "api/v1/printerprofiles").RequireJsonResponse().SendAsync();

            await response.ThrowForHttpErrorAsync();

            var dtoList = await response.DeserializeTo<List<PrinterProfileEntry>>();

            return dtoList.Select(dto => new PrintOnServerProfile(dto));
        }        

        /// <summary>
        /// Holds the Id and Name that both entry kinds share. PrinterProfileEntry adds nothing, and
        /// MimeType belongs only to export entries.
        /// </summary>
        public abstract class ExportProfileEntryBase
        {
            public string Id { get; set; }

            public string Name { get; set; }
        }

        public class ExportProfileEntry : ExportProfileEntryBase
        {
            public string MimeType { get; set; }
        }

        public class PrinterProfileEntry : ExportProfileEntryBase
        {
        }        
    }
}
