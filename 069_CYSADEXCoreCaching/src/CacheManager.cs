using System;
using Microsoft.Practices.EnterpriseLibrary.Caching;
using Microsoft.Practices.EnterpriseLibrary.Caching.BackingStoreImplementations;
using Microsoft.Practices.EnterpriseLibrary.Caching.Expirations;
using Microsoft.Practices.EnterpriseLibrary.Caching.Instrumentation;
using Microsoft.Practices.EnterpriseLibrary.Common.Instrumentation;

namespace CYSADEX.Core.Caching
{
    /// <summary>
    /// Cache factory class to create cache default cache manager.
    /// </summary>
    public static class CacheFactory
    {
        /// <summary>
        /// One wrapper per process. Only the name passed on the first successful call is kept, and
        /// later names are ignored.
        /// </summary>
        private static CacheManager _instance;

        /// <summary>
        /// Create cache manager.
        /// </summary>
        /// <returns></returns>
        public static ICacheManager CreateCacheManager()
        {
            try
            {
                // Items live only in memory, so nothing survives a restart.
                NullBackingStore backingStore = new NullBackingStore();

                ICachingInstrumentationProvider instrumentationProvider = null;
                instrumentationProvider = new CachingInstrumentationProvider("cachingProvider",
                                                                             false,
                                                                             false,
                                                                             new NoPrefixNameFormatter());

                Cache cache = new Cache(backingStore, instrumentationProvider);
                // The scavenger starts trimming once the cache holds more than 50000 items,
                // removing 1000 per pass.
                BackgroundScheduler scheduler = new BackgroundScheduler(new ExpirationTask(cache, instrumentationProvider), new ScavengerTask(50000, 1000, cache, instrumentationProvider), instrumentationProvider);
                // Expired items are looked for every 60000 ms, so an expired item can linger for
                // up to a minute before removal.
                return new Microsoft.Practices.EnterpriseLibrary.Caching.CacheManager(cache, scheduler, new ExpirationPollTimer(60000));
            }
            catch (Exception)
            {
                // Any setup failure is swallowed, and callers see null instead of an exception.
                return null;
            }
        }

        /// <summary>
        /// Get cache manager with given cache manager name.
        /// </summary>
        /// <param name="cacheManagerName"></param>
        /// <returns></returns>
        public static ICysadexCacheManager GetCacheManager(string cacheManagerName)
        {
            if (_instance == null)
            {
                // The shared cache must be assigned before the wrapper is built, because every
                // wrapper method reads this static field rather than holding its own reference.
                CacheManager.CacheManagerInstance = CreateCacheManager();
                // If creation failed, _instance stays null, so the caller gets null and the next
                // call tries again.
                if (CacheManager.CacheManagerInstance != null)
                    _instance = new CacheManager(cacheManagerName);
            }

            return _instance;
        }
    }

    /// <summary>
    /// Cache manager implementation.
    /// </summary>
    public class CacheManager : ICysadexCacheManager
    {
        /// <summary>
        /// This field is shared by all wrappers. While it is null, the null-conditional calls below
        /// do nothing, and reads return null or false.
        /// </summary>
        public static ICacheManager CacheManagerInstance;

        /// <summary>
        /// Get/Set Name.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Get cache count.
        /// </summary>
        public int Count { get; }

        /// <summary>
        /// Cache indexer.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public object this[string key] => CacheManagerInstance[key];

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="name"></param>
        public CacheManager(string name)
        {
            Name = name;
        }

        /// <summary>
        /// Flush all cahces.
        /// </summary>
        public void Flush()
        {
            CacheManagerInstance?.Flush();
        }

        /// <summary>
        /// Get data from the cache.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public object GetData(string key)
        {
            // Null, empty and whitespace-only keys are rejected here, before they reach the cache.
            if (string.IsNullOrWhiteSpace(key))
            {
                throw new ArgumentException(Microsoft.Practices.EnterpriseLibrary.Common.Properties.Resources.ExceptionStringNullOrEmpty, "key");
            }
            return CacheManagerInstance?.GetData(key);
        }

        /// <summary>
        /// Add data to cache.
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        public void Add(string key, object value)
        {
            if (string.IsNullOrWhiteSpace(key))
            {
                throw new ArgumentException(Microsoft.Practices.EnterpriseLibrary.Common.Properties.Resources.ExceptionStringNullOrEmpty, "key");
            }
            CacheManagerInstance?.Add(key, value);
        }

        /// <summary>
        /// Add data to cache with given expiration.
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        /// <param name="expirations"></param>
        public void Add(string key, object value, TimeSpan expirations)
        {
            // A sliding expiry restarts on each access. For example, with 10 minutes, an item read
            // every 5 minutes never expires.
            CacheManagerInstance?.Add(key, value, CacheItemPriority.Normal, null, new SlidingTime(expirations));
        }

        /// <summary>
        /// Check cache availabililty based on key.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public bool Contains(string key)
        {
            // Returns false when no cache has been created.
            return CacheManagerInstance?.Contains(key) ?? false;
        }

        /// <summary>
        /// Remove data from cache.
        /// </summary>
        /// <param name="key"></param>
        public void Remove(string key)
        {
            if (string.IsNullOrWhiteSpace(key))
            {
                throw new ArgumentException(Microsoft.Practices.EnterpriseLibrary.Common.Properties.Resources.ExceptionStringNullOrEmpty, "key");
            }
            CacheManagerInstance?.Remove(key);
        }
    }
}
