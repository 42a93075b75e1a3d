/*
 * Defines the internal client surface used by services: internal service instances plus shared
 * request creation and JSON settings, so every service builds requests and serializes through the
 * same client.
 */
using System.Net.Http;
using evrilix.ReportServer.ClientApi.Services;
using Newtonsoft.Json;

namespace evrilix.ReportServer.ClientApi
{
    internal interface IReportServerClientInternal
    {
        IReportTemplateServiceInternal ReportTemplates { get; }
        IUserGroupServiceInternal UserGroups { get; }
        IDataSourceServiceInternal DataSources { get; }
        IReportTaskServiceInternal ReportTasks { get; }
        
        IExportServiceInternal Exporter { get; }
        IManagementServiceInternal Management { get; }
        IExportProfileServiceInternal ExportProfiles { get; }
        IRepositoryServiceInternal Repository { get; }

        /// <summary>
        /// The query string is optional and defaults to null.
        /// </summary>
        HttpRequestMessage CreateRequest(HttpMethod method, string relativeUri, string query = null);
        JsonSerializerSettings DefaultJsonSerializerSettings { get; }
    }
}
