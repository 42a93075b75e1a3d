/*
 * Bootstrapper task that, when the network is reachable, fetches start-up information for the
 * configured market area and applies it. User rights go onto the environment service, LDAP values
 * into the ERP settings, and price lists are created and synchronised through the price service. A
 * stored country with ISO code TX is reset to the default country and saved in three cases:
 * offline, when no start-up information arrives, or when the user lacks internal rights. Any
 * exception raised after the connectivity check is logged and swallowed, so start-up carries on.
 */
using CommonServiceLocator;
using CYSADEX.Core.Services.Prices.CYSADEXService;
using CYSADEX.Data;
using CYSADEX.Core.Services.Prices;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using System.Collections.Generic;
using NLog;
using System;
using CYSADEX.Core.Services;

namespace CYSADEX.Core.Bootstrapper.Tasks
{
    public class StartUpTask : IBootstrapperTask
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(StartUpTask).FullName);

        public void Execute()
        {
            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
            // Unsaved settings are used so that the country change below is written only through
            // an explicit Save call.
            var unitsData = settingsService.GetUnsavedSettings<SettingsUnitsData>();

            // Offline, only the TX reset is done; nothing is fetched and the method returns early.
            if (!ServiceLocator.Current.GetInstance<INetworkService>().IsConnected())
            {
                if (unitsData.CountryObject.Iso2LetterCode.Equals("TX", StringComparison.InvariantCultureIgnoreCase))
                {
                    unitsData.Country = SettingsUnitsValues.DefaultCountry;
                    settingsService.Save<SettingsUnitsData>();
                }

                Log.Info("StartUpTask: Not connected!");
                return;
            }

            try
            {
                // The request is keyed by the market area of the country currently stored in the
                // settings.
                StartUpInfosResult startUpInfos = ServiceLocator.Current.GetInstance<IWebCommunicationService>().GetStartUpInfos(unitsData.CountryObject.Marketarea4Country);

                if (startUpInfos != null)
                {
                    IEnvironmentService environmentService = ServiceLocator.Current.GetInstance<IEnvironmentService>();
                    // Rights are stored before the TX check below, which reads them back from the
                    // environment service.
                    environmentService.HasUserInternalRights = startUpInfos.HasInternalRights;
                    environmentService.HasUserQuotationRights = startUpInfos.HasQuotationRights;

                    if (!environmentService.HasUserInternalRights && unitsData.CountryObject.Iso2LetterCode.Equals("TX", StringComparison.InvariantCultureIgnoreCase))
                    {
                        unitsData.Country = SettingsUnitsValues.DefaultCountry;
                        settingsService.Save<SettingsUnitsData>();
                    }

                    // LDAP values are copied only when the offer info state is OK; otherwise the
                    // stored ERP settings stay unchanged.
                    if (startUpInfos.OfferInfosState.Equals(MessageStates.OK))
                    {
                        SettingsERPData erpData = settingsService.GetUnsavedSettings<SettingsERPData>();
                        erpData.LDAPPath = startUpInfos.Value1;
                        erpData.LDAPUsername = startUpInfos.Value2;
                        erpData.LDAPPassword = startUpInfos.Value3;

                        settingsService.Save<SettingsERPData>();
                    }

                    var priceService = ServiceLocator.Current.GetInstance<IPriceService>();
                    // Builds price list objects from the returned lists and state, then
                    // synchronises them with the settings; the list is passed by ref, so the
                    // service can replace the variable's list.
                    List<IPriceList> priceLists = priceService.CreatePriceListsNew(startUpInfos.PriceLists, startUpInfos.PriceListState, true);
                    priceService.SynchronizePriceListsSettings(ref priceLists, true);
                }
                else
                {
                    if (unitsData.CountryObject.Iso2LetterCode.Equals("TX", StringComparison.InvariantCultureIgnoreCase))
                    {
                        unitsData.Country = SettingsUnitsValues.DefaultCountry;
                        settingsService.Save<SettingsUnitsData>();
                    }

                    Log.Info("StartUpTask: No startUpInfos!");
                }
            }
            catch (Exception ex)
            {
                Log.Error(ex);
            }
        }

        public string Info
        {
            get { return "Getting start up information ..."; }
        }
    }
}
