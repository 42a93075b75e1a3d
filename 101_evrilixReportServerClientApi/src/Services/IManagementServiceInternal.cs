namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// The library-side view of the management service.
    /// </summary>
    internal interface IManagementServiceInternal : IManagementService
    {
    }
}
