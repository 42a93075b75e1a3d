// Stand-in for Enterprise Library Caching (Microsoft.Practices.EnterpriseLibrary.Caching), which no
// registry serves: an in-memory cache with sliding expiration, a periodic expiration sweep and a
// scavenger that trims the least recently used items, holding only the members this program calls.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Microsoft.Practices.EnterpriseLibrary.Caching.BackingStoreImplementations;
using Microsoft.Practices.EnterpriseLibrary.Caching.Expirations;
using Microsoft.Practices.EnterpriseLibrary.Caching.Instrumentation;
using Microsoft.Practices.EnterpriseLibrary.Common.Instrumentation;

namespace Microsoft.Practices.EnterpriseLibrary.Caching
{
    public enum CacheItemPriority { None, Low, Normal, High, NotRemovable }

    public interface ICacheItemRefreshAction { }

    public interface ICacheItemExpiration
    {
        bool HasExpired();
        void Notify();
    }

    public interface IBackingStore { }

    public interface ICacheManager
    {
        object this[string key] { get; }
        int Count { get; }
        void Add(string key, object value);
        void Add(string key, object value, CacheItemPriority scavengingPriority, ICacheItemRefreshAction refreshAction, params ICacheItemExpiration[] expirations);
        bool Contains(string key);
        void Flush();
        object GetData(string key);
        void Remove(string key);
    }

    internal class CacheItem
    {
        public object Value;
        public ICacheItemExpiration[] Expirations;
        public DateTime LastAccessed = DateTime.Now;
        public bool HasExpired() => Expirations.Any(e => e.HasExpired());
        public void Touch()
        {
            LastAccessed = DateTime.Now;
            foreach (var e in Expirations) e.Notify();
        }
    }

    /// <summary>The store of items, shared by the manager and the background tasks.</summary>
    public class Cache
    {
        private readonly Dictionary<string, CacheItem> _items = new Dictionary<string, CacheItem>();
        internal readonly object SyncRoot = new object();

        /// <summary>
        /// The backing store and instrumentation provider are ignored in this stub, so items stay
        /// only in this dictionary and no counters or events are raised, unlike Enterprise Library,
        /// which writes each item through to the backing store.
        /// </summary>
        public Cache(IBackingStore backingStore, ICachingInstrumentationProvider instrumentationProvider) { }

        public int Count { get { lock (SyncRoot) return _items.Count; } }

        public void Add(string key, object value, ICacheItemExpiration[] expirations)
        {
            lock (SyncRoot) _items[key] = new CacheItem { Value = value, Expirations = expirations ?? new ICacheItemExpiration[0] };
        }

        public object GetData(string key)
        {
            lock (SyncRoot)
            {
                if (!_items.TryGetValue(key, out var item)) return null;
                if (item.HasExpired()) { _items.Remove(key); return null; }
                item.Touch();
                return item.Value;
            }
        }

        public bool Contains(string key)
        {
            lock (SyncRoot) return _items.TryGetValue(key, out var item) && !item.HasExpired();
        }

        public void Remove(string key) { lock (SyncRoot) _items.Remove(key); }

        public void Flush() { lock (SyncRoot) _items.Clear(); }

        internal void RemoveExpired()
        {
            lock (SyncRoot)
                foreach (var key in _items.Where(p => p.Value.HasExpired()).Select(p => p.Key).ToList())
                    _items.Remove(key);
        }

        /// <summary>
        /// Items are ranked only by last access time. Enterprise Library ranks them by scavenging
        /// priority first and never scavenges NotRemovable items.
        /// </summary>
        internal void RemoveLeastRecentlyUsed(int count)
        {
            lock (SyncRoot)
                foreach (var key in _items.OrderBy(p => p.Value.LastAccessed).Take(count).Select(p => p.Key).ToList())
                    _items.Remove(key);
        }
    }

    public class ExpirationTask
    {
        private readonly Cache _cache;
        public ExpirationTask(Cache cache, ICachingInstrumentationProvider instrumentationProvider) { _cache = cache; }
        public void DoExpirations() => _cache.RemoveExpired();
    }

    public class ScavengerTask
    {
        private readonly int _maximumElementsInCacheBeforeScavenging;
        private readonly int _numberToRemoveWhenScavenging;
        private readonly Cache _cache;

        public ScavengerTask(int maximumElementsInCacheBeforeScavenging, int numberToRemoveWhenScavenging, Cache cache, ICachingInstrumentationProvider instrumentationProvider)
        {
            _maximumElementsInCacheBeforeScavenging = maximumElementsInCacheBeforeScavenging;
            _numberToRemoveWhenScavenging = numberToRemoveWhenScavenging;
            _cache = cache;
        }

        public void DoScavenging()
        {
            if (_cache.Count > _maximumElementsInCacheBeforeScavenging)
                _cache.RemoveLeastRecentlyUsed(_numberToRemoveWhenScavenging);
        }
    }

    public class BackgroundScheduler
    {
        private readonly ExpirationTask _expirationTask;
        private readonly ScavengerTask _scavengerTask;

        public BackgroundScheduler(ExpirationTask expirationTask, ScavengerTask scavengerTask, ICachingInstrumentationProvider instrumentationProvider)
        {
            _expirationTask = expirationTask;
            _scavengerTask = scavengerTask;
        }

        public void ExpirationTimeoutExpired(object notUsed) => _expirationTask.DoExpirations();

        /// <summary>
        /// Scavenging runs at once on the caller's thread here, inside Add, whereas Enterprise
        /// Library queues it for background work.
        /// </summary>
        public void StartScavenging() => _scavengerTask.DoScavenging();
    }

    public class ExpirationPollTimer : IDisposable
    {
        private readonly int _expirationPollFrequencyInMilliSeconds;
        private Timer _timer;

        public ExpirationPollTimer(int expirationPollFrequencyInMilliSeconds)
        {
            _expirationPollFrequencyInMilliSeconds = expirationPollFrequencyInMilliSeconds;
        }

        public void StartPolling(TimerCallback callbackMethod)
        {
            _timer = new Timer(callbackMethod, null, _expirationPollFrequencyInMilliSeconds, _expirationPollFrequencyInMilliSeconds);
        }

        public void Dispose() => _timer?.Dispose();
    }

    public class CacheManager : ICacheManager, IDisposable
    {
        private readonly Cache _realCache;
        private readonly BackgroundScheduler _scheduler;
        private readonly ExpirationPollTimer _pollTimer;

        public CacheManager(Cache realCache, BackgroundScheduler scheduler, ExpirationPollTimer pollTimer)
        {
            _realCache = realCache;
            _scheduler = scheduler;
            _pollTimer = pollTimer;
            pollTimer.StartPolling(scheduler.ExpirationTimeoutExpired);
        }

        public object this[string key] => GetData(key);

        public int Count => _realCache.Count;

        public void Add(string key, object value) => Add(key, value, CacheItemPriority.Normal, null);

        /// <summary>
        /// This stub ignores scavengingPriority and refreshAction and accepts an empty key.
        /// Enterprise Library throws an ArgumentException for an empty key. It also calls the
        /// refresh action when an item expires.
        /// </summary>
        public void Add(string key, object value, CacheItemPriority scavengingPriority, ICacheItemRefreshAction refreshAction, params ICacheItemExpiration[] expirations)
        {
            _realCache.Add(key, value, expirations);
            _scheduler.StartScavenging();
        }

        public bool Contains(string key) => _realCache.Contains(key);

        public void Flush() => _realCache.Flush();

        public object GetData(string key) => _realCache.GetData(key);

        public void Remove(string key) => _realCache.Remove(key);

        public void Dispose() => _pollTimer.Dispose();
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.Caching.Expirations
{
    /// <summary>Expires an item that was not read for the given time.</summary>
    public class SlidingTime : ICacheItemExpiration
    {
        private readonly TimeSpan _itemSlidingExpiration;
        private DateTime _timeLastUsed = DateTime.Now;

        public SlidingTime(TimeSpan slidingExpiration) { _itemSlidingExpiration = slidingExpiration; }

        public bool HasExpired() => DateTime.Now - _timeLastUsed >= _itemSlidingExpiration;

        public void Notify() => _timeLastUsed = DateTime.Now;
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.Caching.BackingStoreImplementations
{
    /// <summary>A backing store that keeps nothing: items live only in memory.</summary>
    public class NullBackingStore : IBackingStore { }
}

namespace Microsoft.Practices.EnterpriseLibrary.Caching.Instrumentation
{
    public interface ICachingInstrumentationProvider { }

    public class CachingInstrumentationProvider : ICachingInstrumentationProvider
    {
        public CachingInstrumentationProvider(string instanceName, bool performanceCountersEnabled, bool eventLoggingEnabled, IPerformanceCounterNameFormatter nameFormatter) { }
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.Common.Instrumentation
{
    public interface IPerformanceCounterNameFormatter { }

    public class NoPrefixNameFormatter : IPerformanceCounterNameFormatter { }
}

namespace Microsoft.Practices.EnterpriseLibrary.Common.Properties
{
    public static class Resources
    {
        public static string ExceptionStringNullOrEmpty => "The value can not be null or an empty string.";
    }
}
