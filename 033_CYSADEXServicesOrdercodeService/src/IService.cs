/*
 * Declares the ordercode service contract: lookups of supported languages, countries and series,
 * and, for one series in a given language and country, its ordercode, states, products, price,
 * specification, attribute list, ERP pricing info and images.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Services.DataContracts;
using CYSADEX.Services.DataContracts.OrdercodeService;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace CYSADEX.Services.OrdercodeService
{
    public interface IService
    {
        List<Language> GetSupportedLanguages();

        /// <summary>
        /// Overload that takes a language argument, unlike the parameterless form above.
        /// </summary>
        List<Language> GetSupportedLanguages(string languageIso2L);

        List<Country> GetSupportedCountries(string languageIso2L);

        /// <summary>
        /// Series returns flat Series objects; the next method returns SerieNode objects for the
        /// same inputs.
        /// </summary>
        List<Series> GetSupportedSeries(string languageIso2L, string countryIso2L);

        List<SerieNode> GetSupportedSeriesNodes(string languageIso2L, string countryIso2L);

        /// <summary>
        /// Asynchronous variant that returns the SerieNode results as a hierarchy.
        /// </summary>
        Task<IList<SerieNode>> GetHierarchySupportedSeriesNodes(string languageIso2L, string countryIso2L);

        /// <summary>
        /// Takes only a country, with no language, unlike the GetSupported methods.
        /// </summary>
        List<Series> GetSeries(string countryIso2L);

        List<SerieNode> GetSeriesNodes(string countryIso2L);

        Ordercode GetOrdercode(string languageIso2L, string countryIso2L, int seriesId, OrdercodeState state);

        /// <summary>
        /// Produces the OrdercodeState type that GetOrdercode, GetOrdercodeCYSADEX, GetPrice and
        /// GetAttributeList accept.
        /// </summary>
        OrdercodeState GetOrdercodeState(string languageIso2L, string countryIso2L, int seriesId);

        Product GetProduct(string languageIso2L, string countryIso2L, int seriesId, ProductState state);

        /// <summary>
        /// Overload that names the unit system of the request and the one the result is expressed
        /// in.
        /// </summary>
        Product GetProduct(string languageIso2L, string countryIso2L, int seriesId, ProductState state,
            CYSADEXSystemOfUnits requestSystemOfUnits, CYSADEXSystemOfUnits resultSystemOfUnits);

        /// <summary>
        /// Overload that takes an already obtained IProduct in place of a ProductState.
        /// </summary>
        Product GetProduct(string languageIso2L, string countryIso2L, int seriesId, IProduct productCYSADEX);

        /// <summary>
        /// Asynchronous; systemOfUnits defaults to Metric when omitted.
        /// </summary>
        Task<IProduct> GetProductCYSADEXAsync(string languageIso2L, string countryIso2L, int seriesId, ProductState state,
            CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Metric);

        /// <summary>
        /// Returns the IOrderCode model rather than the Ordercode data contract of GetOrdercode.
        /// </summary>
        IOrderCode GetOrdercodeCYSADEX(string languageIso2L, string countryIso2L, int seriesId, OrdercodeState state);

        IEnumerable<Product> GetProducts(string languageIso2L, string countryIso2L, int seriesId, ProductState state,
            CYSADEXSystemOfUnits systemOfUnits,
            CYSADEXSystemOfUnits targetSystemOfUnits);

        /// <summary>
        /// Produces the ProductState type that GetProduct, GetProducts, GetProductSpecification,
        /// GetProductPricingInfo and GetProductImagesList accept.
        /// </summary>
        ProductState GetProductState(string languageIso2L, string countryIso2L, int seriesId);

        Price GetPrice(string languageIso2L, string countryIso2L, int seriesId, OrdercodeState state);

        Specification GetProductSpecification(string languageIso2L, string countryIso2L, int seriesId,
            ProductState state, CYSADEXSystemOfUnits systemOfUnits, CYSADEXSystemOfUnits targetSystemOfUnits);

        AttributeList GetAttributeList(string languageIso2L, string countryIso2L, int seriesId,
            OrdercodeState state);

        ErpPricingInfo GetProductPricingInfo(string languageIso2L, string countryIso2L, int seriesId,
            ProductState state);

        /// <summary>
        /// Same result type as the overload above, taking an IProduct instead of a ProductState.
        /// </summary>
        ErpPricingInfo GetProductPricingInfo(string languageIso2L, string countryIso2L, int seriesId,
            IProduct productCYSADEX);

        ProductImageList GetProductImagesList(string languageIso2L, string countryIso2L, int seriesId,
            ProductState state);

        /// <summary>
        /// Takes only a language: no country or series.
        /// </summary>
        List<BaseTechnicalPropertyState> GetTechnicalProperties(string languageIso2L);
    }
}
