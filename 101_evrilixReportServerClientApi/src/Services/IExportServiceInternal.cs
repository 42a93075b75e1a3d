using evrilix.ReportServer.ClientApi.Objects;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Internal extension adding the calls that consume a PreparedReport obtained from
    /// PrepareExport.
    /// </summary>
    internal interface IExportServiceInternal : IExportService
    {
        /// <summary>
        /// Through this method, you can start the rendering and export of a report with the defined parameters.
        /// </summary>
        /// <param name="export">Information about the report</param>
        Task<ExportResult> ExportAsync(PreparedReport export);

        /// <summary>
        /// Through this method you can send a report to print
        /// </summary>
        /// <param name="export">Information about the report</param>
        Task PrintOnServerAsync(PreparedReport export);
    }
}
