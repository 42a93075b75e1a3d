/*
 * Puts a per-serie cache in front of serie-based product data lookups, using the cache manager
 * named "cacheManager" and falling back to uncached lookups when none is available. ResetData
 * removes the entry so that the next lookup builds it again.
 */
using System.Windows.Forms;
using CommonServiceLocator;
using CYSADEX.Core.Caching;
using CYSADEX.Core.Forms.Dialogs;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;

namespace CYSADEX.Productgroup.GenericAdapter.Module
{
    public class GenericModuleProviderCache : GenericModuleProvider
    {
        public override IProductData GetDataBySerie(ICode orderCode)
        {
            ICysadexCacheManager cacheManager = CacheFactory.GetCacheManager("cacheManager");
            if (cacheManager == null)
            {
                return base.GetDataBySerie(orderCode);
            }

            // The key is the serie name only, so every order code of one serie gets the data built
            // for the first order code looked up.
            string key = orderCode.Serie;
            object cacheObject = cacheManager.GetData(key);
            // A cached value that is not IProductData counts as a miss and is replaced.
            IProductData data = cacheObject is IProductData ? (IProductData)cacheObject : null;

            if (data == null)
            {
                data = base.GetDataBySerie(orderCode);
                cacheManager.Add(key, data);
            }

            return data;
        }

        public override void ResetData(ICode orderCode)
        {
            ICysadexCacheManager cacheManager = CacheFactory.GetCacheManager("cacheManager");
            if (cacheManager == null)
            {
                return;
            }

            string key = orderCode.Serie;
            // Only the entry for this serie is removed, and other series stay cached.
            cacheManager.Remove(key);
        }
    }
}
