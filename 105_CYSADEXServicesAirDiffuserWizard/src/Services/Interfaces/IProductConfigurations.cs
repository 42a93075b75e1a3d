/*
 * Declares lookups of product configuration settings: all settings for a product group type, one
 * by series name or id, a series paired with its group type, and an int-to-string series map for a
 * type and country code.
 */
using CYSADEX.Business.Product.Objects;
using Tools.Interchange.OrderCode;
using System.Collections.Generic;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.Services.Interfaces
{
    public interface IProductConfigurations
    {
        List<ProductConfigurationSettings> LoadProductsConfigurations(eProductGroupType diffuserType);
        ProductConfigurationSettings SingleBySerie(string serie);
        ProductConfigurationSettings SingleBySerie(int serieId);
        KeyValuePair<eProductGroupType, ProductConfigurationSettings> BySerie(string serie);
        Dictionary<int, string> GetSeries(int type, string countryCode);
    }
}
