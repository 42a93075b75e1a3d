using evrilix.ReportServer.ClientApi.Objects;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Internal session based editing of template files: open, change items, commit, then close.
    /// </summary>
    internal interface IRepositoryServiceInternal : IRepositoryService
    {
        /// <summary>
        /// Opens a new repositorysession. The repositorysession has to be closed using CloseRepositorySession.
        /// </summary>
        Task<RepositorySession> OpenRepositorySessionAsync(ReportTemplate reportTemplate);

        /// <summary>
        /// Reads the items present in a session (or the template).
        /// </summary>
        Task<IEnumerable<TemplateRepositoryItem>> GetAllItemsAsync(RepositorySession repositorySession);

        /// <summary>
        /// Gets a stream of the item's conentent.
        /// </summary>
        Task<Stream> GetItemContentStreamAsync(string repositorySessionId, string itemId);


        /// <summary>
        /// Creates a new item with provided content or updates it if itemid is not null
        /// </summary>
        Task CreateOrUpdateItemAsync(string repositorySessionId, TemplateRepositoryItem item, byte[] content);

        /// <summary>
        /// Deletes items
        /// </summary>
        Task DeleteItemAsync(string repositorySessionId, string itemId);

        /// <summary>
        /// Saves repositorysession changes
        /// </summary>
        Task CommitChangesAsync(string repositorySessionId);

        /// <summary>
        /// Closes the repositorysession. Pending changes which are not committed are discarded.
        /// </summary>
        Task CloseRepositorySession(string repositorySessionId);

        /// <summary>
        /// Renews the online status of a session.
        /// </summary>
        Task RenewSessionLifetimeAsync(string repositorySessionId);
    }
}
