using System.Collections.Generic;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Core.Caching;
using CYSADEX.Core.Model.Positions;

namespace CYSADEX.Productgroup.GenericAdapter.Module
{
    /// <summary>
    /// Caches product data per series string. Every order code with the same Serie gets the same
    /// IProductData instance until ResetData removes it.
    /// </summary>
    public class GenericModuleProviderCache : GenericModuleProvider
    {
        /// <summary>
        /// Gets the product data corresponding to the given serie.
        /// </summary>
        /// <param name="orderCode">Ordercode of which serie is the key.</param>
        /// <returns>The data of the corresponding product, </returns>
        public override IProductData GetDataBySerie(ICode orderCode)
        {
            // Without a cache manager, every call builds new data through the base class.
            ICysadexCacheManager cacheService = CacheFactory.GetCacheManager("cacheManager");
            if (cacheService == null)
            {
                return base.GetDataBySerie(orderCode);
            }
            string serie = orderCode.Serie;
            object cachedData = cacheService.GetData(serie);
            // An entry that is not IProductData counts as a miss and is overwritten with fresh
            // data.
            IProductData productData = (cachedData is IProductData) ? (IProductData)cachedData : null;
            if (productData == null)
            {
                productData = base.GetDataBySerie(orderCode);
                cacheService.Add(serie, productData);
            }
            return productData;
        }

        /// <summary>
        /// Reset data wich are locally hold for that product group. Can be overwite by classes which hold data locally.
        /// </summary>
        /// <param name="orderCode">Reset locally cached data according to orderCode.Serie.</param>
        public override void ResetData(ICode orderCode)
        {
            ICysadexCacheManager cacheService = CacheFactory.GetCacheManager("cacheManager");
            if (cacheService == null)
            {
                return;
            }
            string serie = orderCode.Serie;
            // Only this series entry is removed; the next GetDataBySerie for it builds and stores
            // new data.
            cacheService.Remove(serie);
        }
    }
}
