/*
 * Subclass of SpecificationTextsRepository that puts a cache in front of four reads. Each looks up
 * a key in the cache manager named "cacheManager", and on a null result calls the base method and
 * stores what it returns. Keys start with GetType().FullName, so a further subclass gets its own
 * entries. Only GetAll passes an expiry, one minute; the other three use the Add call without one.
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
      var lCacheManager = CacheFactory.GetCacheManager("cacheManager");
      // The key is
      // CYSADEX.Data.DataAccess.Implementations.SpecificationTextsRepositoryCache.GetAll for this
      // class.
      var lKey = string.Format("{0}.GetAll",
                               GetType().FullName);

      var result = lCacheManager.GetData(lKey);
      if (result == null)
      {
        result = base.GetAll();
        lCacheManager.Add(lKey, result, TimeSpan.FromMinutes(1));
      }

      return (IEnumerable<SpecificationTextsLegacy>)result;
    }

    public override SpecificationTextsLegacy GetByKey(int iD)
    {
      var lCacheManager = CacheFactory.GetCacheManager("cacheManager");
      // For iD 42 the key ends in GetByKey_42, so each ID has its own entry.
      var lKey = string.Format("{0}.GetByKey_{1}",
                               GetType().FullName,
                               iD);

      var result = lCacheManager.GetData(lKey);
      if (result == null)
      {
        result = base.GetByKey(iD);
        lCacheManager.Add(lKey, result);
      }

      return (SpecificationTextsLegacy)result;
    }

    /// <summary>
    /// Gives one entry per language, for example a key ending in GetByLanguage_en.
    /// </summary>
    public override IEnumerable<SpecificationTextsLegacy> GetByLanguage(string language)
    {
      var lCacheManager = CacheFactory.GetCacheManager("cacheManager");
      var lKey = string.Format("{0}.GetByLanguage_{1}",
                               GetType().FullName,
                               language);

      var result = lCacheManager.GetData(lKey);
      if (result == null)
      {
        result = base.GetByLanguage(language);
        lCacheManager.Add(lKey, result);
      }

      return (IEnumerable<SpecificationTextsLegacy>)result;
    }

    public override SpecificationTextsLegacy GetSpecificationText(string serie, string language)
    {
      var lCacheManager = CacheFactory.GetCacheManager("cacheManager");
      // For serie "A1" and language "de" the key ends in GetSpecificationText_A1_de.
      var lKey = string.Format("{0}.GetSpecificationText_{1}_{2}",
                               GetType().FullName,
                               serie,
                               language);

      var result = lCacheManager.GetData(lKey);
      if (result == null)
      {
        result = base.GetSpecificationText(serie, language);
        lCacheManager.Add(lKey, result);
      }

      return (SpecificationTextsLegacy)result;
    }
  }
}
