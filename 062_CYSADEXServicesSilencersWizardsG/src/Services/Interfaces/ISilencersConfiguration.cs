/*
 * Contract for loading the silencer configuration settings of a product group, optionally for the
 * wizard.
 */
using Tools.Interchange.OrderCode;

namespace CYSADEX.Services.SilencersWizards.Generic.Services.Interfaces
{
    public interface ISilencersConfiguration
    {
        System.Collections.Generic.List<SilencerConfigurationSettings> LoadProductsConfigurations(bool wizardConfiguration, eProductGroupType productType);
    }

}
