using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net.Http;
using System.Threading.Tasks;
using evrilix.ReportServer.ClientApi.Objects;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Service for interacting with the Export API
    /// </summary>
    internal class ExportService : IExportServiceInternal, IExportService
    {
        private readonly IReportServerClientInternal _client;

        /// <summary>
        /// The service is not supposed to be constructed outside the ReportServerClient class
        /// </summary>
        /// <param name="client">The report server client instance</param>
        internal ExportService(IReportServerClientInternal client)
        {
            _client = client;
        }

        public PreparedReport PrepareExport(string reportTemplateId, string exportProfileId = null)
        {
            return new PreparedReport(_client, reportTemplateId, exportProfileId);
        }        

        public async Task<ExportResult> ExportAsync(PreparedReport export)
        {
            string urlPath = $"api/v1/report/{Uri.EscapeDataString(export.ReportTemplateId)}/export";
            
            // The profile segment is optional; without it the server picks the profile.
            if (!string.IsNullOrEmpty(export.ExportProfileId))
            {
                urlPath += $"/{Uri.EscapeDataString(export.ExportProfileId)}";
            }

            string urlParams = "?";
            // Booleans are lower-cased because bool.ToString() yields "True"/"False".
            urlParams += $"nocache={export.DisableCaching.ToString().ToLowerInvariant()}";
            urlParams += $"&zip={export.RequestZipArchive.ToString().ToLowerInvariant()}";
            urlParams += "&resulttype=pagelinks";
            // With no report parameters this leaves a trailing "&", which the query string
            // tolerates.
            urlParams += $"&{GetUrlParamsForReportParameters(export)}";

            var response = await _client.CreateRequest(HttpMethod.Get, urlPath, urlParams).RequireJsonResponse().SendAsync();

            await response.ThrowForHttpErrorAsync();

            var dto = await response.DeserializeTo<ExportResultDto>();

            return new ExportResult(_client, dto);
        }

        public async Task PrintOnServerAsync(PreparedReport export)
        {
            string urlPath = $"api/v1/report/{Uri.EscapeDataString(export.ReportTemplateId)}/print";

            if (!string.IsNullOrEmpty(export.ExportProfileId))
            {
                urlPath += $"/{Uri.EscapeDataString(export.ExportProfileId)}";
            }

            // Printing sends only the report parameters; caching and zip options apply to export
            // alone.
            string urlParams = $"?{GetUrlParamsForReportParameters(export)}";

            var response = await _client.CreateRequest(HttpMethod.Get, urlPath, urlParams).RequireJsonResponse().SendAsync();

            // Nothing is read from a successful response; the call only confirms the print was
            // accepted.
            await response.ThrowForHttpErrorAsync();
        }

        private string GetUrlParamsForReportParameters(PreparedReport export)
        {
            // We are using the format of the management client. With Json, the allowed formats are different, see ApiController.AdhocParameterValidationFormat

            string urlParams = string.Empty;

            // Parameters are appended with "&" between pairs.
            foreach(KeyValuePair<string,object> param in export.ReportParameters)
            {                
                if (urlParams.Length > 0)
                {
                    urlParams += "&";
                }

                // Each report parameter is written as "$name=value"; the dollar sign prefix is
                // part of the parameter name the server receives, and the name is escaped
                // separately from the value.
                urlParams += $"${Uri.EscapeDataString(param.Key)}=";

                // Date values have to be provided in "s" => "ParseExactFilterDateString".
                if (param.Value is DateTime dt)
                {
                    // DateTime uses the sortable "s" pattern with the invariant culture, e.g.
                    // 2024-03-05T14:07:00 with no offset, so the value does not change with the
                    // client's culture.
                    urlParams += dt.ToString("s", CultureInfo.InvariantCulture);
                }
                else if (param.Value is IEnumerable<string> collection)
                {
                    // String collections are joined with ";" before escaping, so {"a","b"} is sent
                    // as a%3Bb; an item that itself contains ";" would be split by the receiver.
                    urlParams += Uri.EscapeDataString(string.Join(";", collection));
                }
                else
                {
                    // Any other type is sent in the invariant culture, so numbers do not change
                    // with the client's culture; a null value is sent empty.
                    urlParams += Uri.EscapeDataString(Convert.ToString(param.Value, CultureInfo.InvariantCulture));
                }

            }

            return urlParams;
        }


        /// <summary>
        /// Any use of this class may change in the future.
        /// </summary>
        public class ExportResultDto
        {
            public bool IsFromCache { get; set; }

            public string FirstPageFilePath { get; set; }

            public string[] FileUrls { get; set; }

            public string[] RelativeFilePaths { get; set; }

            public string ExpiresOnUtc { get; set; }
        }
    }
}
