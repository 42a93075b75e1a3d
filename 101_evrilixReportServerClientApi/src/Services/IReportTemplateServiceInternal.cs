using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Internal extension adding template writes and data source assignment, which the public
    /// interface leaves out.
    /// </summary>
    internal interface IReportTemplateServiceInternal : IReportTemplateService
    {
        /// <summary>
        /// Updates Meta-Information about a template.
        /// </summary>
        Task<ReportTemplate> UpdateTemplateAsync(ReportTemplate template);

        /// <summary>
        /// Creates a new reporttemplate object and uploads the files necessary for repositorysessions.
        /// After calling this method, sessions for import, export and messages can be opend.
        /// </summary>
        Task CreateTemplateAsync(ReportTemplate template);

        /// <summary>
        /// Gets the datasources of a template. Each datasource is contained in a selectableitem which indicates the assignment status.
        /// </summary>
        Task<IEnumerable<SelectableItem<DataSource>>> GetDataSourcesAsync(string templateId);

        /// <summary>
        /// Sets the datasourcec of a template. DataSources that are present are assigned. Other datasources that had a previous assignment are removed.
        /// </summary>
        Task SetDataSourcesAsync(string templateId, IEnumerable<DataSource> dataSources);
    }
}
