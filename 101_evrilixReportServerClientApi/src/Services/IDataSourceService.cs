using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Net.Http;
using System.Net.Http.Headers;
using evrilix.ReportServer.ClientApi.Objects;
using static evrilix.ReportServer.ClientApi.Services.RepositoryService;

namespace evrilix.ReportServer.ClientApi.Services
{
    public interface IDataSourceService
    {
        /// <summary>
        /// Provides a blueprint object to create a new data source or represents an data source already existing on the
        /// server.
        /// </summary>
        /// <param name="dataSourceType"></param>
        /// <returns></returns>
        DataSource NewDataSource(DataSourceTypes dataSourceType);

        /// <summary>
        /// Retrieves a data source handle from the repository.
        /// </summary>
        /// <param name="dataSourceId"></param>
        /// <returns></returns>
        Task<DataSource> GetByIdAsync(String dataSourceId);

        /// <summary>
        /// Returns all data sources visible to the connected account.
        /// </summary>
        Task<IEnumerable<DataSource>> GetAllAsync();

        /// <summary>
        /// Perform an unconditional deletion of a data source.
        /// </summary>
        /// <remarks>
        /// <br/>Typical conditions to induce a not unconditional deletion are:
        /// <ul>
        /// <li>If there is a report task still recurring this data source, the data source is not deleted, but the task deactivated.</li>
        /// <li>If there is a report running which currently uses this data source, the data source is not deleted.</li>
        /// </ul>
        /// </remarks>
        /// <param name="dataSourceId"></param>
        /// <param name="ignoreRemainingReferences">If true, the data source is unconditionally deleted, regardless of existing reference.</param>
        /// <returns></returns>
        Task DeleteAsync(string dataSourceId, bool ignoreRemainingReferences);
    }
}
