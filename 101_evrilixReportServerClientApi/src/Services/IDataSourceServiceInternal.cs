/*
 * Internal contract that adds create, update and configuration operations for DataSource objects
 * to the public data source service interface.
 */
using evrilix.ReportServer.ClientApi.Objects;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Services
{
    internal interface IDataSourceServiceInternal : IDataSourceService
    {
        Task UpdateDataSourceAsync(DataSource dataSource);
        Task CreateDataSourceAsync(DataSource dataSource);

        Task SetConfigurationAsync(DataSource dataSource, DataSourceConfiguration config);
    }
}
