/*
 * Central factory for product business objects: it builds products from a series id, stored
 * ProductData or XML, clones them, creates the list, matrix and default selectors, and supplies
 * accessory data and accessory group definitions for a series. Most product overloads accept an
 * optional country code and a unit system that defaults to CYSADEXSystemOfUnits.universal.
 */
namespace CYSADEX.Business.Product
{
    using System;
    using System.Collections.Generic;
    using CYSADEX.Business.Product.Accessories;
    using CYSADEX.Business.Product.ObjectSelectors;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.CYSADEXGlobalization;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.UI;
    using CYSADEX.Data.Product.Models;

    public interface IProductFactory
    {
        IListProductSelector GetListProductSelector(IOrderCode ordercode);

        IMatrixProductSelector GetMatrixProductSelector();

        /// <summary>
        /// Series id overload where both country and unit system are optional, so GetProduct(5)
        /// uses a null country and the universal unit system.
        /// </summary>
        IProduct GetProduct(int serieId, string countryIso2L = null, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.universal);

        IProduct GetProduct(ProductData data, string countryIso2L = null, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.universal);

        /// <summary>
        /// Unlike the first overload, countryIso2L has no default here, so a caller naming a rule
        /// set must also pass a country argument, even if it is null.
        /// </summary>
        IProduct GetProduct(int serieId, string ruleSetName, string countryIso2L, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.universal);

        /// <summary>
        /// The XML overload takes no unit system argument and requires all three parameters.
        /// </summary>
        IProduct GetProduct(string xml, int serieId, string countryIso2L);

        IProduct GetClonedProduct(IProduct product);

        IAccessoryData GetAccessoryData(IOrderCode ordercode, IProduct parentBusiness);

        /// <summary>
        /// Returns the accessory group definitions of one series in a dictionary keyed by Guid, so
        /// each key appears at most once.
        /// </summary>
        Dictionary<Guid, AccessoryGroupDefinition> GetAccessoryDefinitions(int serieId);

        IDefaultProductSelector GetDefaultProductSelector();

        void SetSubProductRuleSet(IOrderCode parentOrdercode, int accessorySeriesId, Guid accessoryId, IOrderCode accessoryOrdercode, IOrderCode currentOrdercode);
    }
}
