/*
 * Contract for looking up air-water system configuration settings, as a list for an outlet type or
 * singly by series, plus series names by type and country.
 */
using System.Collections.Generic;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services.Interfaces
{
    public interface IAirWaterSystemProductConfiguration
    {
        List<AirWaterSystemConfigurationSettings> LoadProductsConfigurations(AirOutletType airOutletType);

        AirWaterSystemConfigurationSettings SingleBySerie(string serie);

        AirWaterSystemConfigurationSettings SingleBySerie(int serieId);

        Dictionary<int, string> GetSeries(int type, string countryCode);
    }
}
