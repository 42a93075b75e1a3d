/*
 * Runs the report server client's data source and repository calls against a RestReportServer
 * started on a free loopback port. xUnit builds one class instance per test and disposes it
 * afterwards, so each test gets its own server. The tests work through the client, except that
 * _server.Configurations is read directly to see the configuration stored for a data source id.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using evrilix.ListLabel23.DataProviders;
using evrilix.ListLabel23.Repository;
using evrilix.ListLabel23.ReportServerIntegration;
using evrilix.ReportServer.ClientApi;
using evrilix.ReportServer.ClientApi.Objects;
using ReportServer;
using Xunit;

namespace CYSADEX.Tests.ReportServerIntegration
{
    public class ReportServerIntegrationTests : IDisposable
    {
        private readonly RestReportServer _server = new RestReportServer();

        /// <summary>
        /// Same free-port probe as LocalServer: start a TcpListener on port 0, read the port, stop
        /// it, then start the server on that port.
        /// </summary>
        public ReportServerIntegrationTests()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            _server.Start(port);
        }

        public void Dispose() => _server.Dispose();

        /// <summary>
        /// Client id "CYSADEX" with an empty token.
        /// </summary>
        private Task<IReportServerClient> Connect() =>
            global::evrilix.ReportServer.ClientApi.ReportServer.ConnectAsync(_server.Url, new ClientOptions { Authentication = new ApiTokenAuthentication("CYSADEX", "") });

        [Fact]
        public async Task DataSourceFromJsonProvider_IsCreatedWithTheProviderAsItsConfiguration()
        {
            var client = await Connect();
            var provider = new JsonDataProvider("{\"Positions\":[{\"OrderCode\":\"TVR/100\"}]}");

            DataSource ds = await IntegrationTools.CreateDataSourceFromDataProvider("Positions", provider, client);

            DataSource readBack = await client.DataSources.GetByIdAsync(ds.Id);
            Assert.Equal("Positions", readBack.Name);
            Assert.Equal(DataSourceTypes.SerializedDataProvider, readBack.DataSourceType);
            // The server keeps each configuration by data source id; the JSON provider's type name
            // and its whole JSON text are stored.
            var configuration = _server.Configurations[ds.Id];
            Assert.Equal("JsonDataProvider", (string)configuration["TypeName"]);
            Assert.Contains("TVR/100", (string)configuration["JsonData"]);
        }

        [Fact]
        public async Task ProviderThatCannotBeSerialized_IsRefused_AndItsDataSourceDeleted()
        {
            var client = await Connect();

            // A RestDataProvider cannot become a stored configuration, so the helper throws
            // NotSupportedException.
            await Assert.ThrowsAsync<NotSupportedException>(() => IntegrationTools.CreateDataSourceFromDataProvider("Rest", new RestDataProvider("http://localhost/"), client));

            // The data source created before the failure must not remain on the server.
            Assert.Empty(await client.DataSources.GetAllAsync());
        }

        [Fact]
        public async Task RepositoryItem_IsStoredListedLoadedAndDeleted()
        {
            var client = await Connect();
            ReportTemplate template = client.ReportTemplates.NewTemplate(ReportProjectType.List);
            template.Name = "Positions";
            await template.CreateOrUpdateAsync();
            // A repository session belongs to a template, so the template is created on the server
            // first.
            RepositorySession session = await template.OpenRepositorySessionAsync();
            IRepository repository = session.AsRepository();
            var stamp = new DateTime(2024, 5, 6, 7, 8, 9);

            repository.CreateOrUpdateItem(new RepositoryItem("repository://{1}", "Positions.lst", "application/x-ll-list-project", stamp), null, new MemoryStream(Encoding.UTF8.GetBytes("layout")));

            var listed = Assert.Single(session.AsRepository().GetAllItems());
            // The listed item keeps the internal id, descriptor and modification time exactly as
            // they were stored.
            Assert.Equal(("repository://{1}", "Positions.lst", stamp), (listed.InternalID, listed.Descriptor, listed.LastModificationUTC));
            var loaded = new MemoryStream();
            repository.LoadItem("repository://{1}", loaded, CancellationToken.None);
            Assert.Equal("layout", Encoding.UTF8.GetString(loaded.ToArray()));
            // An unknown id gives null from GetItem but ArgumentException from LoadItem.
            Assert.Null(repository.GetItem("repository://{2}"));
            Assert.Throws<ArgumentException>(() => repository.LoadItem("repository://{2}", loaded, CancellationToken.None));

            repository.DeleteItem("repository://{1}");
            Assert.Empty(await session.GetAllItemsAsync());
            // Disposing the IRepository view also disposes its session; later calls throw
            // ObjectDisposedException.
            repository.Dispose();
            await Assert.ThrowsAsync<ObjectDisposedException>(() => session.GetAllItemsAsync());
        }
    }
}
