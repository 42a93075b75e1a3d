// Stand-in for List & Label 23 (evrilix.ListLabel23): the repository contract through which the
// engine stores, lists, loads and deletes its project files and their resources in a store of the
// caller's, and the item record it hands over.
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;

namespace evrilix.ListLabel23.Repository
{
    /// <summary>An item of a repository: its id, its descriptor, its MIME type and its time stamp.</summary>
    public class RepositoryItem
    {
        public RepositoryItem(string internalID, string descriptor, string type, DateTime lastModificationUTC)
        {
            InternalID = internalID;
            Descriptor = descriptor;
            Type = type;
            LastModificationUTC = lastModificationUTC;
        }

        public string InternalID { get; }
        public string Descriptor { get; set; }
        public string Type { get; }
        public DateTime LastModificationUTC { get; set; }
    }

    /// <summary>A store of project files that the engine reads and writes through the caller.</summary>
    public interface IRepository : IDisposable
    {
        bool ContainsItem(string id);
        void CreateOrUpdateItem(RepositoryItem itemFromLL, string importUserData, Stream sourceStream);
        void DeleteItem(string id);
        IEnumerable<RepositoryItem> GetAllItems();
        RepositoryItem GetItem(string id);
        void LoadItem(string id, Stream destinationStream, CancellationToken cancelToken);
        bool LockItem(string id);
        void UnlockItem(string id);
    }
}
