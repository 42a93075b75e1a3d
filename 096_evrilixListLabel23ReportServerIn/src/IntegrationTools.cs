/*
 * Connects a report server client to the designer's data-provider and repository interfaces.
 * CreateDataSourceFromDataProvider creates a serialized-data source on the server and fills its
 * configuration from an IDataProvider. If configuring fails, it deletes the source again and
 * rethrows. ReportTemplateRepository presents a server repository session as an IRepository. On
 * first use it loads every server item into a dictionary keyed by item ID, then answers reads from
 * that cache and blocks on the async server API for saves, deletes and content loads.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace evrilix.ListLabel23.ReportServerIntegration
{
    using evrilix.ListLabel23.DataProviders;
    using evrilix.ListLabel23.Repository;
    using evrilix.ReportServer.ClientApi;
    using evrilix.ReportServer.ClientApi.Objects;

    public static class IntegrationTools
    {
        public static async Task<DataSource> CreateDataSourceFromDataProvider(string dataSourceName, IDataProvider dataProvider, IReportServerClient client)
        {
            DataSource ds = client.DataSources.NewDataSource(evrilix.ReportServer.ClientApi.Objects.DataSourceTypes.SerializedData);
            
            ds.Name = dataSourceName;
            // The source is saved before its configuration is opened, so a failure below can leave
            // a server object, which the catch removes.
            await ds.CreateOrUpdateAsync();
            try
            {
                SerializedDataProviderConfiguration conf = (SerializedDataProviderConfiguration)await ds.OpenConfiguration();

                conf.InitializeFromDataProvider(dataProvider);

                await conf.CreateOrUpdateAsync();
            }
            catch (Exception)
            {
                // The source is deleted only if it exists on the server; the bare throw rethrows
                // the original exception with its stack trace.
                if (ds.IsCreatedOnServer)
                {
                    await ds.DeleteAsync(ignoreRemainingReferences: true);
                }

                throw;
            }

            return ds;
        }

        public static IRepository GetIRepositoryForRepositorySession(evrilix.ReportServer.ClientApi.Objects.RepositorySession repositorySession)
        {
            return new ReportTemplateRepository(repositorySession);
        }


    }

    /// <summary>
    /// Copies the server item's ID, descriptor, type and modification time once, at construction.
    /// </summary>
    internal class RepositoryItemWrapper : RepositoryItem
    {
        public RepositoryItemWrapper(TemplateRepositoryItem serverItem)
            : base (serverItem.ItemId, serverItem.Descriptor, serverItem.Type, serverItem.LastModificationUtc)
        {

        }
    }

    public static class RepositorySessionExtensions
    {
        public static evrilix.ListLabel23.Repository.IRepository AsRepository(this evrilix.ReportServer.ClientApi.Objects.RepositorySession repositorySession)
        {
            return IntegrationTools.GetIRepositoryForRepositorySession(repositorySession);
        }
    }

    internal class ReportTemplateRepository : IRepository
    {
        /// <summary>
        /// Set once the cache is filled and never reset, so this instance does not see items added
        /// on the server after the first load.
        /// </summary>
        private bool _hasLoadedItems;
        private readonly Dictionary<string, TemplateRepositoryItem> _items = new Dictionary<string, TemplateRepositoryItem>();
        private readonly evrilix.ReportServer.ClientApi.Objects.RepositorySession _repositoryProxy;

        public ReportTemplateRepository(evrilix.ReportServer.ClientApi.Objects.RepositorySession serverRepository)
        {
            _repositoryProxy = serverRepository;
        }

        private void EnsureHasLoadedItems()
        {
            if (_hasLoadedItems)
            {
                return;
            }

            _items.Clear();

            // Task.Run blocks on the async call from a pool thread, which keeps its continuation
            // off the caller's synchronization context. If two items share an ID, Add throws and
            // the flag stays false, so the next call clears the cache and reloads.
            foreach (TemplateRepositoryItem item in Task.Run(() => _repositoryProxy.GetAllItemsAsync()).GetAwaiter().GetResult())
            {
                _items.Add(item.ItemId, item);
            }
            _hasLoadedItems = true;
        }

        public bool ContainsItem(string id)
        {
            EnsureHasLoadedItems();

            return _items.ContainsKey(id);
        }

        public void CreateOrUpdateItem(RepositoryItem itemFromLL, string importUserData, System.IO.Stream sourceStream)
        {
            EnsureHasLoadedItems();

            TemplateRepositoryItem itemToUpdate;

            // An existing item is changed in place. Otherwise a new server item with the
            // designer's ID and type is cached before saving, and it stays cached even if the save
            // fails.
            if (_items.ContainsKey(itemFromLL.InternalID))
            {
                itemToUpdate = _items[itemFromLL.InternalID];
            }
            else
            {
                itemToUpdate = _repositoryProxy.NewItem(itemFromLL.InternalID, itemFromLL.Type);
                _items.Add(itemToUpdate.ItemId, itemToUpdate);
            }

            itemToUpdate.Descriptor = itemFromLL.Descriptor;

            itemToUpdate.LastModificationUtc = itemFromLL.LastModificationUTC;

            // A null stream leaves content null, and that null is passed to the save as is.
            byte[] content = null;
            if (sourceStream != null)
            {
                // The buffer is sized from Length and filled from position 0. The loop stops when
                // Read returns 0, so a short stream leaves trailing zeros. For example, with
                // Length 10, a read of 6 and then a read of 4 fills the buffer.
                content = new byte[sourceStream.Length];
                sourceStream.Position = 0;
                int offset = 0, read;
                while (offset < content.Length && (read = sourceStream.Read(content, offset, content.Length - offset)) > 0)
                {
                    offset += read;
                }
            }

            Task.Run(() => itemToUpdate.SavePropertiesAndContentAsync(content)).GetAwaiter().GetResult();
        }

        public void DeleteItem(string id)
        {
            EnsureHasLoadedItems();

            TemplateRepositoryItem itemToDelete;

            // Unknown IDs are ignored. The cache entry is removed only after the server delete
            // returns, so a failed delete keeps it.
            if (_items.TryGetValue(id, out itemToDelete))
            {
                Task.Run(() => _repositoryProxy.DeleteItemAsync(itemToDelete)).GetAwaiter().GetResult();
                _items.Remove(id);
            }
        }

        public IEnumerable<RepositoryItem> GetAllItems()
        {
            EnsureHasLoadedItems();

            // Select is lazy, so wrappers are built from the dictionary as it stands when the
            // result is enumerated.
            return _items.Values.Select(item => new RepositoryItemWrapper(item));
        }

        public RepositoryItem GetItem(string id)
        {
            EnsureHasLoadedItems();

            TemplateRepositoryItem item;
            if (_items.TryGetValue(id, out item))
            {
                return new RepositoryItemWrapper(item);
            }

            // An unknown ID yields null here, whereas LoadItem throws for it.
            return null;
        }

        public void LoadItem(string id, System.IO.Stream destinationStream, System.Threading.CancellationToken cancelToken)
        {
            EnsureHasLoadedItems();

            TemplateRepositoryItem item;
            if (_items.TryGetValue(id, out item))
            {
                using (System.IO.Stream contentStream = Task.Run(() => item.GetContentStreamAsync()).GetAwaiter().GetResult())
                {
                    // The copy writes at destinationStream's current position, and the content
                    // stream is disposed afterwards.
                    contentStream.CopyTo(destinationStream);
                }
                return;
            }
            throw new ArgumentException("The specified repository item ID does not exist.");
        }

        public bool LockItem(string id)
        {
            // No locking is enforced: every lock request succeeds, and UnlockItem does nothing.
            return true;
        }

        public void UnlockItem(string id)
        {
        }

        public void Dispose()
        {
            // This disposes the session passed to the constructor, so that session is unusable
            // once the repository is disposed.
            _repositoryProxy.Dispose();
        }
    }
}
