using evrilix.ReportServer.ClientApi.Services;

namespace evrilix.ReportServer.ClientApi
{
	/// <summary>
	/// Provides access to different aspects of evrilix Report Server.
	/// </summary>
	public interface IReportServerClient
	{
		/// <summary>
		/// Gives access to report template commands.
		/// </summary>
		IReportTemplateService ReportTemplates { get; }

        /// <summary>
        /// Gives access to report task commands.
        /// </summary>
        /// <remarks>This feature is not licensed on all installations - check by using <see cref="IReportServerClient.HasPermissionTo(UserRights)"/></remarks>
        IReportTaskService ReportTasks { get; }

		/// <summary>
		/// Gives access to commands to export reports.
		/// </summary>
		IExportService Exporter { get; }

        /// <summary>
        /// Gives access to management commands.
        /// </summary>
        IManagementService Management { get; }

        /// <summary>
        /// Gives access to data source command.
        /// </summary>
        IDataSourceService DataSources { get; }

        /// <summary>
        /// Gives access to export profile commands.
        /// </summary>
        IExportProfileService ExportProfiles { get; }

        /// <summary>
        /// Determines if the connected account has permission to perform a given task.
        /// </summary>
        /// <remarks>
        /// Some tasks are restricted to have elevated permissions or are not licensed on
        /// some editions of evrilix Report Server.
        /// </remarks>
        /// <param name="right"></param>
        /// <returns></returns>
        bool HasPermissionTo(UserRights right);
    }
}
