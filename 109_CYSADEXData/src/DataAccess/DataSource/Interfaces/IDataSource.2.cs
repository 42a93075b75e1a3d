/*
 * Contract met by the sources DataSourceFactory hands out: connection details, a display name, a
 * connection factory and two command helpers.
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
