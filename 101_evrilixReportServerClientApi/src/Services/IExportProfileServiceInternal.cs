namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// The library-side view of the export profile service.
    /// </summary>
    internal interface IExportProfileServiceInternal : IExportProfileService
    {
    }
}
