using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Report Template service inteface.
    /// </summary>
    public interface IReportTemplateService
    {
        /// <summary>
        /// Gets information about an reporttemplate based on its id.
        /// </summary>
        /// <param name="templateId">The id of the template to fetch.</param>
        Task<ReportTemplate> GetByIdAsync(string templateId);
        
        /// <summary>
        /// Searches for reporttemplates based on keywords. Only templates where the title contains BOTH keywords are returned.
        /// </summary>
        /// <param name="keywords">An array of the keywords to use. Fewer keywords return more results.</param>
        /// <param name="parentFolder">The parent folder to search for. If provided, only templates within this folder or subfolders of it are found.</param>
        Task<IEnumerable<ReportTemplate>> SearchAsync(string[] keywords, string parentFolder = null);

        /// <summary>
        /// Gets all reporttemplate available to this client.
        /// </summary>
        Task<IEnumerable<ReportTemplate>> GetAllAsync();

        /// <summary>
        /// Creates a new ReportTemplate. Please follow up with CreateTemplateAsync to upload the template to the server.
        /// </summary>
        ReportTemplate NewTemplate(ReportProjectType projectType);

        /// <summary>
        /// Deletes a template based on its ID.
        /// </summary>
        Task DeleteTemplateAsync(string templateID);
    }
}
