using System;

namespace CYSADEX.Core.Caching
{
    /// <summary>
    /// The cache the program's providers and repositories share (see <see cref="CacheFactory"/>).
    /// </summary>
    public interface ICysadexCacheManager
    {
        string Name { get; set; }
        int Count { get; }
        object this[string key] { get; }
        void Flush();
        object GetData(string key);
        void Add(string key, object value);
        void Add(string key, object value, TimeSpan expirations);
        bool Contains(string key);
        void Remove(string key);
    }
}
