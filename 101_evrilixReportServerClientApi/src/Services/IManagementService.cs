using evrilix.ReportServer.ClientApi.Objects;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Public entry point for browsing the template folder structure; the result is a single root
    /// folder.
    /// </summary>
    public interface IManagementService
    {
        /// <summary>
        /// Gets a tree representation of all folders containing report templates on the server.
        /// </summary>
        Task<TemplateFolder> GetReportTemplateFoldersAsync();
    }
}
