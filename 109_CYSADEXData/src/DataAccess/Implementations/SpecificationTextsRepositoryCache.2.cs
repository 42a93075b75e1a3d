/*
 * Caching layer over SpecificationTextsRepository. GetAll, GetByKey(int), GetByLanguage and
 * GetSpecificationText first look in the cache manager named "cacheManager"; only on a miss do
 * they call the base query and store its result. Keys start with the runtime type's full name,
 * followed by the method name and its arguments. Other members, such as GetBySeries and Where, are
 * inherited unchanged and are not cached here.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Core.Caching;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SpecificationTextsRepositoryCache : SpecificationTextsRepository
    {
        public override IEnumerable<SpecificationTextsLegacy> GetAll()
        {
            ICysadexCacheManager cacheManager = CacheFactory.GetCacheManager("cacheManager");
            // Example key:
            // "CYSADEX.Data.DataAccess.Implementations.SpecificationTextsRepositoryCache.GetAll".
            string key = string.Format("{0}.GetAll", this.GetType().FullName);

            object cache = cacheManager.GetData(key);

            if (cache == null)
            {
                cache = base.GetAll();

                // Only this entry gets an explicit lifetime, one minute; the other methods add
                // their entries without one.
                cacheManager.Add(key, cache, TimeSpan.FromMinutes(1));
            }

            return (IEnumerable<SpecificationTextsLegacy>)cache;
        }
        
        public override SpecificationTextsLegacy GetByKey(int iD)
        {
            ICysadexCacheManager cacheManager = CacheFactory.GetCacheManager("cacheManager");
            // Example: iD 42 gives
            // "CYSADEX.Data.DataAccess.Implementations.SpecificationTextsRepositoryCache.GetByKey_42".
            string key = string.Format("{0}.GetByKey_{1}", this.GetType().FullName, iD);

            object cache = cacheManager.GetData(key);

            // A null result reads back the same as a miss, so a lookup that found nothing reaches
            // the base method again on the next call.
            if (cache == null)
            {
                cache = base.GetByKey(iD);

                cacheManager.Add(key, cache);
            }

            return (SpecificationTextsLegacy)cache;
        }

        public override IEnumerable<SpecificationTextsLegacy> GetByLanguage(string language)
        {
            ICysadexCacheManager cacheManager = CacheFactory.GetCacheManager("cacheManager");
            string key = string.Format("{0}.GetByLanguage_{1}", this.GetType().FullName, language);

            object cache = cacheManager.GetData(key);

            if (cache == null)
            {
                cache = base.GetByLanguage(language);

                cacheManager.Add(key, cache);
            }

            return (IEnumerable<SpecificationTextsLegacy>)cache;
        }

        public override SpecificationTextsLegacy GetSpecificationText(string serie, string language)
        {
            ICysadexCacheManager cacheManager = CacheFactory.GetCacheManager("cacheManager");
            // Both serie and language go into the key, so each pair is cached separately.
            // Exceptions swallowed by the base method also come back as null, so those lookups are
            // retried as well.
            string key = string.Format("{0}.GetSpecificationText_{1}_{2}", this.GetType().FullName, serie, language);

            object cache = cacheManager.GetData(key);

            if (cache == null)
            {
                cache = base.GetSpecificationText(serie, language);
                
                cacheManager.Add(key, cache);
            }

            return (SpecificationTextsLegacy)cache;
        }
    }
}
