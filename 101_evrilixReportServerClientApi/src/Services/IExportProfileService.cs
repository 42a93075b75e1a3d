using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Export profile service. Export Profiles can be managed in the ReportServerDesigner.
    /// </summary>
    public interface IExportProfileService
    {
        /// <summary>
        /// Returns all available ExportProfiles.
        /// </summary>
        Task<IEnumerable<ExportProfile>> GetAllForExportAsync();

        /// <summary>
        /// Returns all available PrintOnServerProfiles.
        /// </summary>
        Task<IEnumerable<PrintOnServerProfile>> GetAllForPrintOnServerAsync();
    }
}
