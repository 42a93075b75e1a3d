/*
 * Represents one connected session to the report server, holding the HttpClient, the client
 * options and the handshake result produced by ConnectAsync. The constructor builds every service
 * with a reference back to this client. Services obtain their requests from CreateRequest, which
 * applies authentication and attaches the HttpClient and this client to each request. Services are
 * exposed through a public interface and an internal one; user groups and repository are reachable
 * only through the internal interface. The handshake result answers API level and permission
 * queries without further server calls.
 */
using System;
using System.Linq;
using System.Net.Http;
using Newtonsoft.Json;

namespace evrilix.ReportServer.ClientApi
{
	internal class HandshakeResult
	{
		public int ServerApiLevel { get; set; }
		public bool IsCompatibleWithClientApiLevel { get; set; }
		public string[] UserPermissions { get; set; }
	}


	internal class ReportServerClient : IReportServerClientInternal, IReportServerClient
	{
		/// <summary>
		/// Sent as clientApiLevel in the ConnectAsync handshake; the server judges compatibility
		/// and returns the verdict in HandshakeResult.
		/// </summary>
		public const int CLIENT_API_LEVEL = 4;

		private readonly HttpClient _httpClient;
		private readonly ClientOptions _options;
		
		/// <summary>
		/// Appends query directly onto relativeUri, so the query must bring its own "?". For
		/// example, "api/v1/tasks" and "?id=5" give "api/v1/tasks?id=5". The URI stays relative and
		/// is resolved against the BaseAddress set in ConnectAsync, which always ends with "/".
		/// </summary>
		public HttpRequestMessage CreateRequest(HttpMethod method, string relativeUri, string query = null)
		{
			var request = new HttpRequestMessage(method, relativeUri + query);
			_options.Authentication?.ApplyToRequest(request);

			// store this client for request-specific underlying client methods
			request.Properties.Add("DefaultHttpClient", _httpClient);
			request.Properties.Add("ApiClient", this);
			return request;
		}

		readonly HandshakeResult _serverInfo;


		public ReportServerClient(HttpClient httpClient, ClientOptions options, HandshakeResult serverInfo)
		{
			_httpClient = httpClient;
			_options = options;
			_serverInfo = serverInfo;

			// Dates are written as ISO 8601, parsed from JSON strings into DateTime, and
			// normalized to UTC.
			_defaultJsonSerializerSettings = new JsonSerializerSettings()
			{
				DateFormatHandling = DateFormatHandling.IsoDateFormat,
				DateParseHandling = DateParseHandling.DateTime,
				DateTimeZoneHandling = DateTimeZoneHandling.Utc
			};


			_reportTemplateService = new Services.ReportTemplateService(this);
			_tasks = new Services.ReportTaskService(this);
			_exporter = new Services.ExportService(this);
			_userGroups = new Services.UserGroupService(this);
			_management = new Services.ManagementService(this);
			_datasources = new Services.DataSourceService(this);
			_exportProfiles = new Services.ExportProfileService(this);
			_repository = new Services.RepositoryService(this);
		}

		private readonly Services.ReportTemplateService _reportTemplateService;
		private readonly Services.ReportTaskService _tasks;
		private readonly Services.ExportService _exporter;
		private readonly Services.UserGroupService _userGroups;
		private readonly Services.ManagementService _management;
		private readonly Services.DataSourceService _datasources;
		private readonly Services.ExportProfileService _exportProfiles;
		private readonly Services.RepositoryService _repository;


		Services.IReportTemplateService IReportServerClient.ReportTemplates => _reportTemplateService;
		Services.IReportTemplateServiceInternal IReportServerClientInternal.ReportTemplates => _reportTemplateService;

		Services.IDataSourceService IReportServerClient.DataSources => _datasources;
		Services.IDataSourceServiceInternal IReportServerClientInternal.DataSources => _datasources;

		Services.IReportTaskService IReportServerClient.ReportTasks => _tasks;
		Services.IReportTaskServiceInternal IReportServerClientInternal.ReportTasks => _tasks;

		Services.IUserGroupServiceInternal IReportServerClientInternal.UserGroups => _userGroups;

		Services.IExportService IReportServerClient.Exporter => _exporter;
		Services.IExportServiceInternal IReportServerClientInternal.Exporter => _exporter;

		Services.IManagementService IReportServerClient.Management => _management;
		Services.IManagementServiceInternal IReportServerClientInternal.Management => _management;

		Services.IExportProfileService IReportServerClient.ExportProfiles => _exportProfiles;
		Services.IExportProfileServiceInternal IReportServerClientInternal.ExportProfiles => _exportProfiles;

		Services.IRepositoryServiceInternal IReportServerClientInternal.Repository => _repository;


		public int ApiLevel => _serverInfo.ServerApiLevel;

		/// <summary>
		/// Compares the enum member's name against the permission strings from the handshake, using
		/// exact case-sensitive matching. Permissions are therefore fixed at connect time.
		/// </summary>
		public bool HasPermissionTo(UserRights right) => _serverInfo.UserPermissions.Contains(right.ToString());

		readonly JsonSerializerSettings _defaultJsonSerializerSettings;
		public JsonSerializerSettings DefaultJsonSerializerSettings => _defaultJsonSerializerSettings;
	}
}
