/*
 * Kinds of data source a client can create.
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
	public enum DataSourceTypes
	{
		SerializedDataProvider = 1,
		/// <summary>
		/// An alias that shares the value 1.
		/// </summary>
		SerializedData = SerializedDataProvider
    }
}
