/*
 * Holds the configuration of one data source that already exists on the server.
 * GetConfigurationObjectForDataSourceType picks the concrete subclass from the parent's
 * DataSourceType, and CreateOrUpdateAsync sends the object back through the parent's
 * SetConfigurationAsync, which passes it on to the client's data source service.
 */
using System;
using System.Threading.Tasks;

namespace evrilix.ReportServer.ClientApi.Objects
{
	public abstract class DataSourceConfiguration
	{
		private DataSource _parentDataSource;

		public async Task CreateOrUpdateAsync()
		{
			if (_parentDataSource == null)
				throw new InvalidOperationException("This object has no parent data source. If you encounter this exception, you've found a bug in the ClientApi.");
			
			await _parentDataSource.SetConfigurationAsync(this);
		}

		protected DataSourceConfiguration(DataSource parentDataSource)
		{
			// Every instance is bound to a parent that has been created on the server, so its Id
			// is known to the server when the configuration is saved.
			if (parentDataSource.IsCreatedOnServer == false)
				throw new InvalidOperationException(string.Format("The data source needs to be created on the server first. Please call {0} first.", nameof(DataSource.CreateOrUpdateAsync)));

			_parentDataSource = parentDataSource;
		}

		internal static DataSourceConfiguration GetConfigurationObjectForDataSourceType(DataSource parentDataSource)
		{
			var type = parentDataSource.DataSourceType;

			// SerializedDataProvider is the only type mapped to a subclass; any other type throws
			// NotImplementedException.
			if (type == DataSourceTypes.SerializedDataProvider)
				return new SerializedDataProviderConfiguration(parentDataSource);

			throw new NotImplementedException(string.Format("No configuration class is known for the data source type '{0}'. This is probably a bug in the ClientApi library.", parentDataSource.DataSourceType));
		}
	}
}
