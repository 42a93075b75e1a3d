/*
 * The contract DataSourceFactory hands out for both backends; the SQLite implementation throws
 * from both command methods.
 */
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.DataSource.Interfaces
{
    public interface IDataSource
    {
        string ConnectionString { get; }
        string ProviderName { get; }
        string DisplayName { get; }
        DbConnection CreateConnection();
        void ExecuteCommand(string commandText);
        object GetSingleValue(string commandText);
    }
}
