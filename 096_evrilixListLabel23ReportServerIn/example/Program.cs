// Example of the host's part of the report-server integration: the data of a job goes to the server
// as a data source made from a JSON data provider, and a project file is stored in, listed from and
// deleted from a template's repository, as the List & Label engine does through IRepository.
using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using evrilix.ListLabel23.DataProviders;
using evrilix.ListLabel23.Repository;
using evrilix.ReportServer.ClientApi;
using evrilix.ReportServer.ClientApi.Objects;

namespace evrilix.ListLabel23.ReportServerIntegration.Example
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            // A first command-line argument takes precedence over the ReportServerUrl app setting.
            string url = args.Length > 0 ? args[0] : ConfigurationManager.AppSettings["ReportServerUrl"];
            // Blocks until the async run ends. An exception from the run leaves Main, so 0 is
            // returned only after a complete run.
            Run(url).GetAwaiter().GetResult();
            return 0;
        }

        static async Task Run(string url)
        {
            IReportServerClient client = await evrilix.ReportServer.ClientApi.ReportServer.ConnectAsync(url, new ClientOptions { Authentication = new ApiTokenAuthentication("CYSADEX", "") });
            Console.WriteLine("Connected to " + url);

            var positions = new JsonDataProvider("{\"Project\":\"Hall 1\",\"Positions\":[{\"OrderCode\":\"TVR/100/D2/V0\",\"Qty\":4},{\"OrderCode\":\"FKA-EU/200x100\",\"Qty\":2}]}");
            // The new source is fetched again by its id so that its name, type, creator and
            // creation time print as the server returns them.
            DataSource created = await IntegrationTools.CreateDataSourceFromDataProvider("CYSADEX positions", positions, client);
            DataSource readBack = await client.DataSources.GetByIdAsync(created.Id);
            Console.WriteLine("Data source created: " + created.Id);
            Console.WriteLine("Read back: " + readBack.Name + ", " + readBack.DataSourceType + ", created by " + readBack.CreatedBy + " on " + readBack.CreatedOnUtc.ToString("s"));

            ReportTemplate template = client.ReportTemplates.NewTemplate(ReportProjectType.List);
            template.Name = "Positions list";
            await template.CreateOrUpdateAsync();
            using (RepositorySession session = await template.OpenRepositorySessionAsync())
            {
                IRepository repository = session.AsRepository();
                string id = "repository://{" + Guid.NewGuid().ToString().ToUpperInvariant() + "}";
                byte[] project = Encoding.UTF8.GetBytes("[Project]\nTitle=Positions list\n");
                // No previous item is passed, and the project text is sent as UTF-8 bytes from a
                // memory stream.
                repository.CreateOrUpdateItem(new RepositoryItem(id, "Positions.lst", "application/x-ll-list-project", DateTime.UtcNow), null, new MemoryStream(project));
                // Lists the items through a fresh AsRepository view of the same session.
                foreach (RepositoryItem item in session.AsRepository().GetAllItems())
                    Console.WriteLine("Stored: " + item.InternalID + " " + item.Descriptor + " " + item.Type);
                // The item is loaded into a new stream and decoded as UTF-8. Newlines are printed
                // as " | " so the content stays on one line.
                var loaded = new MemoryStream();
                repository.LoadItem(id, loaded, CancellationToken.None);
                Console.WriteLine("Content: " + Encoding.UTF8.GetString(loaded.ToArray()).Replace("\n", " | "));
                repository.DeleteItem(id);
                // The final count comes from the session's async listing, taken after the delete.
                Console.WriteLine("After delete the server lists " + (await session.GetAllItemsAsync()).Count() + " items");
            }
        }
    }
}
