using evrilix.ReportServer.ClientApi.Objects;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// The ExportService shipped with the ClientAPI allows for direct exports or printing using the created report project.
    /// </summary>
    public interface IExportService
    {
        /// <summary>
        /// The ExportService shipped with the ClientAPI allows for direct exports or printing using the created report project.
        /// Either the reportTemplateId or the ExportProfileId or both may be provided.
        /// You only need to provide either of the IDs.
        /// </summary>
        /// <param name="reportTemplateId">The id of the report template to export</param>
        /// <param name="exportProfileId">The id of the export profile to use</param>
        PreparedReport PrepareExport(string reportTemplateId, string exportProfileId = null);
    }
}
