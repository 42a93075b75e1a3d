namespace evrilix.ReportServer.ClientApi.Services
{
    /// <summary>
    /// Repository service; its session commands are reached through <see cref="Objects.RepositorySession"/>.
    /// </summary>
    public interface IRepositoryService
    {
    }
}
