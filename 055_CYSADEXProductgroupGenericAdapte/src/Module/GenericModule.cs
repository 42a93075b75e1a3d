/*
 * Plugs a generic product adapter into the host application: it builds the product page, the order
 * code button bar and the legacy min/max settings for the page that is shown. Initialize stores
 * the product data and creates the button panel. GetProductPage then builds the page once through
 * CreateProductPage and caches it in _productPage. CreateProductPage picks a single-selection,
 * list or matrix page from settings and dimension data, and adjusts volume flow and maximum values
 * for some series. Button clicks open order code forms that edit a rebuilt copy of the order code.
 * Accepted changes are written back to the current order code, which marks the data dirty and
 * notifies the page. Dispose unsubscribes and releases the button bar and page.
 */
using CommonServiceLocator;

using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;

using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Forms.OrderCodeBar;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.IState;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.UI;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Pages;
using CYSADEX.Productgroup.Jalousie.Data;
using CYSADEX.Productgroup.Silencers.Data;

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using TechnicalProperty = CYSADEX.Business.Product.Objects.TechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Module
{
    public class GenericModule : ICysadexModule, IDisposable
    {
        /// <summary>
        /// Compared with IProductData.PlugInName in CreateProductPage; data from any other plugin
        /// yields no page.
        /// </summary>
        internal static readonly string PLUGIN_NAME = "GENERIC_ADAPTER";
        /// <summary>
        /// Channel key used both to subscribe to OrderCodeChangedMessage and to publish
        /// SingleSelectionMessage, so sender and receiver meet on the same channel.
        /// </summary>
        internal static readonly Guid MESSAGE_CHANNEL_KEY = new Guid("7A39FB25-A0EE-4D0F-9FBE-B3772D7EFA96");

        /// <summary>
        /// Series codes whose volume flow range is taken from the series-wide data. In
        /// CreateProductPage and GetProductPage they also get special zero-value handling.
        /// </summary>
        private readonly List<string> _heatTransferSeriesList = new List<string>
        {
            "EL-2014",
            "EL-UK-2014",
            "WT-2014",
            "WL-2014"
        };

        /// <summary>
        /// Series listed here, like the shut-off and heat transfer lists, take the branch in
        /// CreateProductPage that records the selector type and rebuilds the default page.
        /// </summary>
        private readonly List<string> _schoolAirSeriesList = new List<string>
        {
            "SCHOOLAIR-B-2014",
            "SCHOOLAIR-D-2014",
            "SCHOOLAIR-S-2014",
            "SCHOOLAIR-V-2014"
        };

        private readonly List<string> _shuttOffThrottlingSeriesList = new List<string>
        {
            "AK-2014",
            "AKK-2014",
            "AK-Ex-2014",
            "VFR-Vari-2014"
        };

        /// <summary>
        /// Set by Initialize or the ProductDataObject setter. Most members return early or
        /// dereference it, so it must be set before the page or buttons are requested.
        /// </summary>
        private IProductData _productDataObject;
        /// <summary>
        /// Cached page; GetProductPage builds it only while this is null, and Dispose clears it.
        /// </summary>
        private ProductPage _productPage;
        /// <summary>
        /// Created lazily by InitOrderCodeButtons. RefreshOrderCodeButtonsText dereferences it, so
        /// it must already exist when the order code is present.
        /// </summary>
        private CYSADEX.Core.Forms.OrderCodeBar.ButtonDescriptions _buttonDescriptions;
        /// <summary>
        /// Borderless panel created in Initialize that hosts the order code buttons and is returned
        /// by OrderCodeControl.
        /// </summary>
        private XtraPanel _orderCodeControl;

        /// <summary>
        /// Guards Dispose(bool) so a second call, or the finalizer after Dispose, does nothing.
        /// </summary>
        private bool disposed;

        public GenericModule()
        {
        }

        /// <summary>
        /// Handles a click on a single order code part button by opening the edit form for that
        /// part.
        /// </summary>
        private void ButtonDescriptions_ButtonClick(object sender,
                                                    CYSADEX.Core.Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs e)
        {
            ShowOrdercodeEditForm(e);
        }

        /// <summary>
        /// Refreshes all OrderCode buttons when the ordercode changes.
        /// </summary>
        /// <param name="message">The  message.</param>
        private void Ordercode_Changed(OrderCodeChangedMessage message)
        {
            // Asks for the standard variant of the parts, unlike the refreshes after a form edit,
            // which use the default false.
            RefreshOrderCodeButtonsText(requestStandardVariant: true);
        }

        /// <summary>
        /// Builds per-product-type min/max ranges keyed by technical property id for list and
        /// matrix pages. Product types not matched below get null, and so do series the helpers
        /// cannot map.
        /// </summary>
        private Dictionary<Guid, SettingsEntry> GetLegacySettings(IOrderCode ordercode)
        {
            // Resolved once here and handed to the helper, which reads the unsaved settings so
            // that changes not yet stored are already in effect.
            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();

            switch (ordercode.ProductType)
            {
                // Two product types share one helper and one settings data type.
                case "FireDampersEU":
                case "SmokeControlDampers":
                    return GetLegacySettingsFireProtection(ordercode, settingsService);

                case "FireProtectionValves":
                    return GetLegacySettingsFireProtectionValves(ordercode, settingsService);

                case "MultileafDampers":
                case "WeatherLouvre":
                    return GetLegacySettingsMultileafDampers(ordercode, settingsService);

                case "CircularSilencer":
                    return GetLegacySettingsCircularSilencer(ordercode, settingsService);

                // Unknown product types get null, which is then assigned as LegacySettings of the
                // list or matrix page.
                default:
                    return null;
            }
        }

        /// <summary>
        /// Unlike the other helpers this one does not look at the series. It reads one pressure
        /// drop range and one sound power range from the silencer settings, and the order code
        /// argument is not used.
        /// </summary>
        private Dictionary<Guid, SettingsEntry> GetLegacySettingsCircularSilencer(IOrderCode ordercode,
                                                                                  ISettingsService settingsService)
        {
            // A single settings object is used here rather than a per-series entry from
            // SettingsSets.
            var settingsSet = settingsService.GetUnsavedSettings<Silencers.Data.SettingsData>();

            var settings = new Dictionary<Guid, SettingsEntry>();

            // NaN as ValueDefault marks an entry with a range but no default value. Only the
            // upstream velocity entries in the other helpers carry a real default.
            var deltaPt = new SettingsEntry
                          {
                              TechnicalPropertyId = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf"),
                              Unit = "Pa",
                              ValueMin = settingsSet.AirPressureDrop_MinMaxValue.MinValue,
                              ValueMax = settingsSet.AirPressureDrop_MinMaxValue.MaxValue,
                              ValueDefault = double.NaN
                          };
            // Dictionary.Add throws on a repeated key, so every entry in one dictionary must have
            // a distinct TechnicalPropertyId.
            settings.Add(deltaPt.TechnicalPropertyId, deltaPt);

            var lwa = new SettingsEntry
                      {
                          TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                          Unit = "db(A)",
                          ValueMin = settingsSet.SoundPowerLevel_MinMaxValue.MinValue,
                          ValueMax = settingsSet.SoundPowerLevel_MinMaxValue.MaxValue,
                          ValueDefault = double.NaN
                      };
            settings.Add(lwa.TechnicalPropertyId, lwa);

            return settings;
        }

        /// <summary>
        /// Maps the series name to an eFireDampersSerie value and converts that series' stored
        /// ranges into SettingsEntry objects. It returns null when the name does not parse.
        /// </summary>
        private Dictionary<Guid, SettingsEntry> GetLegacySettingsFireProtection(IOrderCode ordercode,
                                                                                ISettingsService settingsService)
        {
            // Builds an enum-style name: "-2014", "-Transfer" and "-AirTran" are removed and
            // remaining dashes become underscores. For example "FKR-EU-2014" becomes "FKR-EU" and
            // then "FKR_EU".
            var legacySerieName = ordercode.Serie.Replace("-2014", "")
                                           .Replace("-Transfer",
                                                    string.Empty)
                                           .Replace("-AirTran",
                                                    string.Empty)
                                           .Replace("-",
                                                    "_");

            // The default value stays in serieEnum only if TryParse fails for the remapped name
            // below.
            var serieEnum = default(eFireDampersSerie);
            // The name "EK_JS" does not parse directly and is parsed as "EK_JZ" instead; that
            // result is not checked.
            if (legacySerieName == "EK_JS")
            {
                Enum.TryParse("EK_JZ",
                              out serieEnum);
            }
            else if (!Enum.TryParse(legacySerieName,
                                    out serieEnum))
            {
                // Unparsable series names end here, so the page receives null settings.
                return null;
            }

            var settings = new Dictionary<Guid, SettingsEntry>();

            // Takes the settings set of the parsed series from the unsaved fire damper settings.
            var settingsSet = settingsService.GetUnsavedSettings<FireDampersEU.Data.SettingsData>().SettingsSets[serieEnum];

            var deltaPt1 = new SettingsEntry
                           {
                               TechnicalPropertyId = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd"),
                               Unit = "Pa",
                               ValueMin = settingsSet.PressureDropMin,
                               ValueMax = settingsSet.PressureDropMax,
                               ValueDefault = double.NaN
                           };
            settings.Add(deltaPt1.TechnicalPropertyId, deltaPt1);

            var lwa = new SettingsEntry
                      {
                          TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                          Unit = "db(A)",
                          ValueMin = settingsSet.SoundPowerLevelMin,
                          ValueMax = settingsSet.SoundPowerLevelMax,
                          ValueDefault = double.NaN
                      };
            settings.Add(lwa.TechnicalPropertyId, lwa);

            // Stored volume flow limits are multiplied by 3.6 for the m³/h entry, so a stored
            // minimum of 50 becomes 180 and a maximum of 1000 becomes 3600.
            var volumeFlow = new SettingsEntry
                             {
                                 TechnicalPropertyId = Guid.Parse("2a014bb0-8c2a-47fd-a768-18dc1b1ecd27"),
                                 Unit = "m³/h",
                                 ValueMin = settingsSet.VolumeFlowMin * 3.6,
                                 ValueMax = settingsSet.VolumeFlowMax * 3.6,
                                 ValueDefault = double.NaN
                             };
            settings.Add(volumeFlow.TechnicalPropertyId, volumeFlow);

            // The only entry here with a real default value, taken from the settings set.
            var upstreamVelocity = new SettingsEntry
                                   {
                                       TechnicalPropertyId = Guid.Parse("8038315a-40d1-4d9c-b52b-ee4172939851"),
                                       Unit = "m/s",
                                       ValueMin = settingsSet.UpstreamVelocityMin,
                                       ValueMax = settingsSet.UpstreamVelocityMax,
                                       ValueDefault = settingsSet.UpstreamVelocityDef
                                   };
            settings.Add(upstreamVelocity.TechnicalPropertyId, upstreamVelocity);

            return settings;
        }

        /// <summary>
        /// Same name mapping as the fire damper helper, but without the EK_JS special case. Each
        /// range is registered under two property ids, giving six entries in all.
        /// </summary>
        private Dictionary<Guid, SettingsEntry> GetLegacySettingsFireProtectionValves(IOrderCode ordercode,
                                                                                      ISettingsService settingsService)
        {
            var legacySerieName = ordercode.Serie.Replace("-2014", "")
                                           .Replace("-Transfer",
                                                    string.Empty)
                                           .Replace("-AirTran",
                                                    string.Empty)
                                           .Replace("-",
                                                    "_");

            // Names that do not parse as eFireDampersSerie give null settings.
            if (!Enum.TryParse<eFireDampersSerie>(legacySerieName,
                                                  out var serieEnum))
            {
                return null;
            }

            var settings = new Dictionary<Guid, SettingsEntry>();
            var settingsSet = settingsService.GetUnsavedSettings<FireDampersEU.Data.SettingsData>().SettingsSets[serieEnum];

            // Both pressure drop ids receive the same min and max from the settings set.
            var deltaPt1 = new SettingsEntry
                           {
                               TechnicalPropertyId = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf"),
                               Unit = "Pa",
                               ValueMin = settingsSet.PressureDropMin,
                               ValueMax = settingsSet.PressureDropMax,
                               ValueDefault = double.NaN
                           };
            settings.Add(deltaPt1.TechnicalPropertyId, deltaPt1);

            var deltaPt2 = new SettingsEntry
                           {
                               TechnicalPropertyId = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd"),
                               Unit = "Pa",
                               ValueMin = settingsSet.PressureDropMin,
                               ValueMax = settingsSet.PressureDropMax,
                               ValueDefault = double.NaN
                           };
            settings.Add(deltaPt2.TechnicalPropertyId, deltaPt2);

            // Both sound power ids share one range, just as the two pressure drop entries do.
            var lwa1 = new SettingsEntry
                       {
                           TechnicalPropertyId = Guid.Parse("ba195867-7ccc-4932-2002-000000015938"),
                           Unit = "db(A)",
                           ValueMin = settingsSet.SoundPowerLevelMin,
                           ValueMax = settingsSet.SoundPowerLevelMax,
                           ValueDefault = double.NaN
                       };
            settings.Add(lwa1.TechnicalPropertyId, lwa1);

            var lwa2 = new SettingsEntry
                       {
                           TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                           Unit = "db(A)",
                           ValueMin = settingsSet.SoundPowerLevelMin,
                           ValueMax = settingsSet.SoundPowerLevelMax,
                           ValueDefault = double.NaN
                       };
            settings.Add(lwa2.TechnicalPropertyId, lwa2);

            // The 3.6 factor matches the other helpers, so a stored 200 becomes 720 m³/h.
            var volumeFlow3 = new SettingsEntry
                              {
                                  TechnicalPropertyId = Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17"),
                                  Unit = "m³/h",
                                  ValueMin = settingsSet.VolumeFlowMin * 3.6,
                                  ValueMax = settingsSet.VolumeFlowMax * 3.6,
                                  ValueDefault = double.NaN
                              };
            settings.Add(volumeFlow3.TechnicalPropertyId, volumeFlow3);

            var upstreamVelocity = new SettingsEntry
                                   {
                                       TechnicalPropertyId = Guid.Parse("8038315a-40d1-4d9c-b52b-ee4172939851"),
                                       Unit = "m/s",
                                       ValueMin = settingsSet.UpstreamVelocityMin,
                                       ValueMax = settingsSet.UpstreamVelocityMax,
                                       ValueDefault = settingsSet.UpstreamVelocityDef
                                   };
            settings.Add(upstreamVelocity.TechnicalPropertyId, upstreamVelocity);

            return settings;
        }

        /// <summary>
        /// Picks the jalousie series enum from the series name and returns null when no series
        /// matches.
        /// </summary>
        private Dictionary<Guid, SettingsEntry> GetLegacySettingsMultileafDampers(IOrderCode ordercode,
                                                                                  ISettingsService settingsService)
        {
            eJalousieSeries serieEnum;
            switch (ordercode.Serie)
            {
                // Three series codes are mapped directly; every other series goes through
                // eJalousieHelper.
                case "WG-2014":
                    serieEnum = eJalousieSeries.WG;
                    break;

                case "WGK-2014":
                    serieEnum = eJalousieSeries.WGK;
                    break;

                case "WGF-2014":
                    serieEnum = eJalousieSeries.WGF;
                    break;

                default:
                    serieEnum = eJalousieHelper.GetEnumBySeries(serie: ordercode.Serie);
                    break;
            }

            // NA is the no-match result, and it leads to null settings instead of a lookup in
            // SettingsSets.
            if (serieEnum == eJalousieSeries.NA)
            {
                return null;
            }

            var settings = new Dictionary<Guid, SettingsEntry>();

            var settingsSet = settingsService.GetUnsavedSettings<Jalousie.Data.SettingsData>().SettingsSets[serieEnum];

            var deltaPt = new SettingsEntry
                          {
                              TechnicalPropertyId = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd"),
                              Unit = "Pa",
                              ValueMin = settingsSet.PressureDropMin,
                              ValueMax = settingsSet.PressureDropMax,
                              ValueDefault = double.NaN
                          };
            settings.Add(deltaPt.TechnicalPropertyId, deltaPt);

            var lwa = new SettingsEntry
                      {
                          TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                          Unit = "db(A)",
                          ValueMin = settingsSet.SoundPowerLevelMin,
                          ValueMax = settingsSet.SoundPowerLevelMax,
                          ValueDefault = double.NaN
                      };
            settings.Add(lwa.TechnicalPropertyId, lwa);

            // The volume flow limits get the same 3.6 factor as in the fire protection helpers.
            var volumeFlow = new SettingsEntry
                             {
                                 TechnicalPropertyId = Guid.Parse("2a014bb0-8c2a-47fd-a768-18dc1b1ecd27"),
                                 Unit = "m³/h",
                                 ValueMin = settingsSet.VolumeFlowMin * 3.6,
                                 ValueMax = settingsSet.VolumeFlowMax * 3.6,
                                 ValueDefault = double.NaN
                             };
            settings.Add(volumeFlow.TechnicalPropertyId, volumeFlow);

            var upstreamVelocity = new SettingsEntry
                                   {
                                       TechnicalPropertyId = Guid.Parse("8038315a-40d1-4d9c-b52b-ee4172939851"),
                                       Unit = "m/s",
                                       ValueMin = settingsSet.UpstreamVelocityMin,
                                       ValueMax = settingsSet.UpstreamVelocityMax,
                                       ValueDefault = settingsSet.UpstreamVelocityDef
                                   };
            settings.Add(upstreamVelocity.TechnicalPropertyId, upstreamVelocity);

            return settings;
        }

        /// <summary>
        /// Chooses and builds the page for the product data. Null data throws
        /// ArgumentNullException, and data that is not GenericProductData throws ArgumentException.
        /// Data from another plugin gives null. As side effects it subscribes to order code
        /// changes, publishes whether single selection is enabled, and updates UIControl's current
        /// and previous selector types.
        /// </summary>
        protected ProductPage CreateProductPage(IProductData productData)
        {
            if (productData == null)
            {
                throw new ArgumentNullException();
            }

            if (productData is not GenericProductData genericProductData)
            {
                throw new ArgumentException();
            }

            // The type checks above come first, so a foreign plugin's data still throws if it has
            // the wrong type.
            if (productData.PlugInName != PLUGIN_NAME)
            {
                return null;
            }

            // The handler refreshes the button texts whenever an OrderCodeChangedMessage arrives
            // on this module's channel.
            var notificationService = ServiceLocator.Current.GetInstance<INotificationService>();

            notificationService.AddSubscriber<OrderCodeChangedMessage>(new MsgChannel(MESSAGE_CHANNEL_KEY),
                                                                       Ordercode_Changed);

            // Stays true under the unit-test entry assembly, so tests always take the
            // single-selection branch without reading application settings.
            var preferSingleSelection = true;
            // When GetEntryAssembly returns null, the comparison is null, which is not true, so
            // the settings are read.
            if (Assembly.GetEntryAssembly()?.GetName().Name.ToLowerInvariant().Equals("genericmodule.unittest") != true)
            {
                preferSingleSelection = ServiceLocator.Current.GetInstance<ISettingsService>()
                                                      .GetUnsavedSettings<SettingsApplicationData>().PreferSingleSelection;
            }

            // Single selection is reported as disabled only when no dimensions definition exists
            // for the order code id and the ERP category is not "Silencers". Every other case
            // enables it.
            notificationService.Publish(new MsgChannel(MESSAGE_CHANNEL_KEY),
                                        DimensionsFactory.GetDimensionsDefinition(genericProductData.OrderCode.OrdercodeID) == null &&
                                        genericProductData.ErpCategory != "Silencers" ?
                                            new SingleSelectionMessage(enableStatus: false) :
                                            new SingleSelectionMessage(enableStatus: true));

            // A rule set whose name contains "Subproduct" forces single selection even when the
            // settings do not prefer it.
            var subproducts = genericProductData.OrderCode.RuleSetName is not null && genericProductData.OrderCode.RuleSetName.Contains("Subproduct");
            var currentSelectorType = SelectorTypes.SingleSelection;
            // List or matrix is only considered when neither forcing condition applies. A
            // definition without dimensions, or with a dimension type not matched below, keeps
            // single selection.
            if (!preferSingleSelection && !subproducts)
            {
                var dimensionsDefinition = DimensionsFactory.GetDimensionsDefinition(genericProductData.OrderCode.OrdercodeID);

                if (dimensionsDefinition == null || dimensionsDefinition.Dimensions == null)
                {
                    currentSelectorType = SelectorTypes.SingleSelection;
                }
                else if (dimensionsDefinition.Dimensions is DimensionSetList)
                {
                    currentSelectorType = SelectorTypes.List;
                }
                else if (dimensionsDefinition.Dimensions is DimensionSetMatrix)
                {
                    currentSelectorType = SelectorTypes.Matrix;
                }
            }

            // The default case is reached only if currentSelectorType holds a value other than the
            // three assigned above.
            switch (currentSelectorType)
            {
                case SelectorTypes.SingleSelection:
                    // For these series the maximum of two general properties is cleared to NaN.
                    // Without the property set nothing is cleared; both properties must exist
                    // exactly once, or SingleOrDefault and the member access throw.
                    if (new[] { "FV-EU-2014", "FVZ-K30-2014" }.Contains(productData.Code.Serie))
                    {
                        var GeneralPropertySet_ID = Guid.Parse("690cd248-bd91-4291-8993-d43a79f42fad");
                        var LwA_0degID = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");

                        var GeneralPropertySet = genericProductData.Business.Data?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet_ID);
                        if (GeneralPropertySet != null)
                        {
                            GeneralPropertySet.Properties.SingleOrDefault(p => p.TechnicalPropertyId == LwA_0degID).ValueMax = double.NaN;

                            var deltaPtID = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");
                            GeneralPropertySet.Properties.SingleOrDefault(p => p.TechnicalPropertyId == deltaPtID).ValueMax = double.NaN;
                        }
                    }

                    // All three property sets and the three properties named here must exist
                    // exactly once. Each set is dereferenced without a null check, and one maximum
                    // in each set is cleared to NaN.
                    if (new[] { "FKR-EU-2014", "FKRS-EU-2014" }.Contains(productData.Code.Serie))
                    {
                        var GeneralPropertySet1_ID = Guid.Parse("1c54c8be-6dd8-4af6-a6cd-cdbfccf651a6");
                        var LwA_0degID = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");

                        var GeneralPropertySet1 = genericProductData.Business.Data?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet1_ID);
                        GeneralPropertySet1.Properties.SingleOrDefault(p => p.TechnicalPropertyId == LwA_0degID).ValueMax = double.NaN;

                        var GeneralPropertySet2_ID = Guid.Parse("eeff30d4-1cf4-4a0b-be86-25f96b27726e");
                        var GeneralPropertySet2 = genericProductData.Business.Data?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet2_ID);
                        var deltaPtID = Guid.Parse("665a22e2-5487-41cd-bea1-02b6f2b65ddf");
                        GeneralPropertySet2.Properties.SingleOrDefault(p => p.TechnicalPropertyId == deltaPtID).ValueMax = double.NaN;

                        var GeneralPropertySet3_ID = Guid.Parse("6a550253-e785-4770-a086-08581f68913d");
                        var GeneralPropertySet3 = genericProductData.Business.Data?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet3_ID);
                        var vID = Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0");
                        GeneralPropertySet3.Properties.SingleOrDefault(p => p.TechnicalPropertyId == vID).ValueMax = double.NaN;
                    }

                    // For heat transfer series the current volume flow property gets the range of
                    // the series-wide data and may no longer be zero.
                    if (_heatTransferSeriesList.Contains(productData.Code.Serie))
                    {
                        #region VolumeFlow - set min and max to min/max of selectorview and different valuezero behaviour

                        // Fetched from this product's own business data;
                        // GetVolumeFlowTechnicalProperty needs the property set to be present.
                        var volumeFlowTechnicalProperty = GetVolumeFlowTechnicalProperty(productData);
                        // Calculation is switched off while the value, minimum and maximum are
                        // changed, and switched back to TechnicalProperties at the end of the
                        // region.
                        genericProductData.Business.SetCalculationState(CalculationState.Off);
                        volumeFlowTechnicalProperty.ValueZeroAllowed = false;

                        // A second product data object for the same order code from the data
                        // service supplies the series-wide volume flow range.
                        var matrixProductData = ServiceLocator.Current.GetInstance<IDataService>().GetDataBySerie<IProductData>(productData.Code,
                                                                                                                                 "GENERIC_ADAPTER");
                        var volumeFlowTechnicalPropertyAll = GetVolumeFlowTechnicalProperty(matrixProductData);

                        // Only when coming into list mode, or when recovering in multi-selection,
                        // does a zero volume flow get replaced.
                        if (UIControl.CurrentSelectorType == SelectorTypes.List ||
                            (UIControl.CurrentSelectorType == SelectorTypes.MultiSelection && UIControl.IsRecovering))
                        {
                            // A zero value becomes the series maximum. For example, with a series
                            // range of 100 to 5000, a 0 turns into 5000 before the range is
                            // copied.
                            if (volumeFlowTechnicalProperty.Value == 0)
                            {
                                // First throws if no property with this id exists among all
                                // technical properties.
                                genericProductData.Business.AllTechnicalProperties.Where(x =>
                                                                                             x.Id == Guid.Parse("ba195867-7ccc-4932-0002-000000000001")).First()
                                                  .Value = volumeFlowTechnicalPropertyAll.ValueMax;
                            }
                        }

                        // Copying the series range lets the page offer the full span of the
                        // selector view instead of the current product's narrower limits.
                        volumeFlowTechnicalProperty.ValueMin = volumeFlowTechnicalPropertyAll.ValueMin;
                        volumeFlowTechnicalProperty.ValueMax = volumeFlowTechnicalPropertyAll.ValueMax;
                        genericProductData.Business.SetCalculationState(CalculationState.TechnicalProperties);
                        #endregion
                    }

                    // Every single-selection path uses the default page. For the series below it
                    // is built again after the selector types are updated.
                    _productPage = new GenericProductDefaultPage
                                   {
                                       ProductData = productData
                                   };

                    if (_schoolAirSeriesList.Contains(productData.Code.Serie)
                        || _shuttOffThrottlingSeriesList.Contains(productData.Code.Serie)
                        || _heatTransferSeriesList.Contains(productData.Code.Serie))
                    {
                        UIControl.PreviousSelectorType = UIControl.CurrentSelectorType;
                        UIControl.CurrentSelectorType = SelectorTypes.SingleSelection;

                        _productPage = new GenericProductDefaultPage
                                       {
                                           ProductData = productData
                                       };
                    }

                    // Every single-selection path ends with CurrentSelectorType set to
                    // SingleSelection and the prior value in PreviousSelectorType; GetProductPage
                    // reads both.
                    UIControl.PreviousSelectorType = UIControl.CurrentSelectorType;
                    UIControl.CurrentSelectorType = SelectorTypes.SingleSelection;
                    break;

                case SelectorTypes.List:
                    // The list page receives the legacy ranges for the order code, which may be
                    // null for unmapped types or series.
                    _productPage = new GenericProductListPage
                                   {
                                       LegacySettings = GetLegacySettings(genericProductData.OrderCode),
                                       ProductData = productData
                                   };

                    // Previous is overwritten only on a real switch, so re-entering list mode
                    // keeps the selector type that came before the list.
                    if (UIControl.CurrentSelectorType != SelectorTypes.List)
                    {
                        UIControl.PreviousSelectorType = UIControl.CurrentSelectorType;
                        UIControl.CurrentSelectorType = SelectorTypes.List;
                    }

                    break;

                case SelectorTypes.Matrix:
                    // Matrix mode always records the prior selector type, even when it was already
                    // Matrix.
                    _productPage = new GenericProductMatrixPage
                                   {
                                       LegacySettings = GetLegacySettings(ordercode: genericProductData.OrderCode),
                                       ProductData = productData
                                   };

                    UIControl.PreviousSelectorType = UIControl.CurrentSelectorType;
                    UIControl.CurrentSelectorType = SelectorTypes.Matrix;
                    break;

                default:
                    throw new InvalidOperationException();
            }

            // The page is also kept in _productPage; GetProductPage stores the returned value in
            // the same field.
            return _productPage;
        }

        /// <summary>
        /// Returns the volume flow property from one fixed property set. The data must be
        /// GenericProductData or the cast throws. A missing set makes the final member access
        /// throw, and a missing property gives null.
        /// </summary>
        private static TechnicalPropertyData GetVolumeFlowTechnicalProperty(IProductData productData)
        {
            var AirRelatedDataHeatingPropertySetID = Guid.Parse("9953f4bd-53fc-4f28-95e8-2706ec87f8d0");
            var AirRelatedDataHeatingPropertySet = ((GenericProductData)productData).Business.Data?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == AirRelatedDataHeatingPropertySetID);
            var VolumeFlowID = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
            return AirRelatedDataHeatingPropertySet.Properties.SingleOrDefault(p => p.TechnicalPropertyId == VolumeFlowID);
        }

        /// <summary>
        /// Initializes normal or fixed OrderCode buttons.
        /// </summary>
        /// <param name="parentPanel">The  parentPanel.</param>
        public void InitOrderCodeButtons(XtraPanel parentPanel)
        {
            // Without product data no buttons are built, and the refresh below is skipped as well.
            if (_productDataObject == null)
            {
                return;
            }

            // Controls and event hooks are created only once; later calls just refresh the texts.
            if (Equals(_buttonDescriptions, null))
            {
                var orderCode = (_productDataObject as GenericProductData)?.OrderCode;
                // Returning here leaves _buttonDescriptions null. RefreshOrderCodeButtonsText also
                // returns early for the same missing order code, so it does not reach the null
                // field.
                if (orderCode == null)
                {
                    return;
                }

                _buttonDescriptions = new ButtonDescriptions(orderCode);
                // The button controls are placed on the panel passed in, which is the
                // _orderCodeControl panel when called from Initialize.
                _buttonDescriptions.CreateControls(parentPanel);
                _buttonDescriptions.ButtonClick += ButtonDescriptions_ButtonClick;
                _buttonDescriptions.FullOrderCodeButtonClick += ButtonDescriptions_FullOrderCodeButtonClick;
            }

            RefreshOrderCodeButtonsText();
        }

        private void ButtonDescriptions_FullOrderCodeButtonClick(object sender,
                                                                 CYSADEX.Core.Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs e)
        {
            ShowFullOrdercodeEditForm();
        }

        /// <summary>
        /// Opens the form with all order code parts. On OK it writes the edited state into the
        /// current order code object and then refreshes buttons, the dirty flag and the page.
        /// Cancel leaves everything unchanged because the form only edits a copy.
        /// </summary>
        private void ShowFullOrdercodeEditForm()
        {
            using (var editForm = BuildFullOrdercodePartForm())
            {
                if (editForm.ShowDialog() != DialogResult.OK)
                {
                    return;
                }

                var ocService = OCService.GetInstance();
                // The old order code object is the one held by the product data, so applying state
                // to it updates the product in place.
                var orderCodeOld = (_productDataObject as GenericProductData).OrderCode;
                var orderCodeNew = editForm.Ordercode;

                // The edited copy is turned into a state, and that state is applied to the
                // existing order code rather than replacing it with the copy.
                var newState = ocService.GetState(oc: orderCodeNew,
                                                  workOC: null);

                // Unlike the single-part edit, no working order code is passed here.
                ocService.SetState(oc: orderCodeOld,
                                   state: newState,
                                   workOC: null);

                // Buttons are refreshed before the page is notified, and the change is marked
                // dirty so it can be saved.
                RefreshOrderCodeButtonsText();
                SetDirtyFlag();

                // The page gets two notifications in a row: first the order code change, then the
                // data change for the whole product data object.
                var message = new OrderCodeChangedMessage(ProductDataObject.Code);
                _productPage?.OnOrderCodeChanged(message);
                _productPage?.OnDataChangedMessage(productdataobject: ProductDataObject);
            }
        }

        /// <summary>
        /// Builds the full edit form on a copy: the current order code's state is read and a new
        /// order code is rebuilt from it, so edits do not touch the original until it is accepted.
        /// </summary>
        private frmOptionStandardEx BuildFullOrdercodePartForm()
        {
            var ocService = OCService.GetInstance();
            var orderCodeOld = (_productDataObject as GenericProductData).OrderCode;
            var state = ocService.GetState(orderCodeOld);
            var orderCodeNew = ocService.GetOrdercode(state);

            var form = new frmOptionStandardEx
                       {
                           Ordercode = orderCodeNew
                       };
            // A null initial selection means no part is selected when the form opens.
            form.Init(partList: orderCodeNew.GetParts(),
                      initialSelection: null,
                      ShowAllOptions: false);

            return form;
        }

        /// <summary>
        /// Opens the form for the clicked part. On OK it applies the edited state to the current
        /// order code and notifies the page. A zero volume flow is temporarily replaced by its
        /// previous value during the data-changed notification.
        /// </summary>
        private void ShowOrdercodeEditForm(CYSADEX.Core.Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs e)
        {
            // Dispose through using closes the form in both the OK and cancel paths.
            using (var editForm = BuildOrdercodePartForm(e.Button.Part))
            {
                if (editForm.ShowDialog() != DialogResult.OK)
                {
                    return;
                }

                var ocService = OCService.GetInstance();
                var orderCodeOld = (_productDataObject as GenericProductData).OrderCode;
                var orderCodeNew = editForm.Ordercode;

                var newState = ocService.GetState(oc: orderCodeNew,
                                                  workOC: null);
                // Here the edited copy is passed as the working order code, unlike the full-form
                // edit.
                ocService.SetState(oc: orderCodeOld,
                                   state: newState,
                                   workOC: orderCodeNew);

                RefreshOrderCodeButtonsText();
                SetDirtyFlag();

                var message = new OrderCodeChangedMessage(ProductDataObject.Code);
                // Without a page only the buttons and the dirty flag are updated.
                if (_productPage != null)
                {
                    _productPage.OnOrderCodeChanged(message);

                    var setValueZeroLater = false;
                    // This property may be absent, which is why FirstOrDefault is used and checked
                    // for null.
                    var volumeFlowTechnicalProperty = ((GenericProductData)ProductDataObject).Business.AllTechnicalProperties
                                                               .Where(x =>
                                                                        x.Id == Guid.Parse("ba195867-7ccc-4932-0002-000000000001")).FirstOrDefault();
                    // With SetValueOnly set, the previous value is written back only for the
                    // notification below. The zero is restored afterwards, so the page is not
                    // handed a zero volume flow while the stored value still ends up 0.
                    if (volumeFlowTechnicalProperty != null && volumeFlowTechnicalProperty.Value == 0)
                    {
                        ((TechnicalProperty)volumeFlowTechnicalProperty).SetValueOnly = true;
                        volumeFlowTechnicalProperty.Value = volumeFlowTechnicalProperty.PreviousValue;
                        setValueZeroLater = true;
                    }

                    _productPage.OnDataChangedMessage(ProductDataObject);

                    if (setValueZeroLater)
                    {
                        // Restores the zero and clears SetValueOnly in the same order it was set,
                        // so later value changes behave normally again.
                        volumeFlowTechnicalProperty.Value = 0;
                        ((TechnicalProperty)volumeFlowTechnicalProperty).SetValueOnly = false;
                    }
                }
            }
        }

        /// <summary>
        /// Builds the form for one part on a copy rebuilt from the current state. The copy also
        /// receives the current additional infos, and the layout parts for the chosen part are
        /// loaded from OCService.
        /// </summary>
        private frmOptionStandard BuildOrdercodePartForm(IOrderCodePart part)
        {
            var ocService = OCService.GetInstance();
            var orderCode = (_productDataObject as GenericProductData).OrderCode;

            var state = ocService.GetState(orderCode);
            var orderCodeNew = ocService.GetOrdercode(state);

            foreach (var orderCodeAdditionalInfo in orderCode.GetAdditionalInfos())
            {
                orderCodeNew.AddOrderCodeAdditionalInfo(title: orderCodeAdditionalInfo.Title,
                                                        value: orderCodeAdditionalInfo.Value,
                                                        unit: orderCodeAdditionalInfo.Unit);
            }

            // The part is looked up by key in the rebuilt copy, so the form edits the copy's part
            // and not the original's.
            var partToEdit = orderCodeNew.GetPart(part.Key);

            var allParts = ocService.GetFormOptionsLayoutParts(partToEdit,
                                                               orderCodeNew);

            var form = new frmOptionStandard
                       {
                           Ordercode = orderCodeNew
                       };
            // The chosen part is the initial selection, so the form opens on it.
            form.Init(partList: allParts,
                      initialSelection: partToEdit,
                      ShowAllOptions: false);

            return form;
        }

        /// <summary>
        /// Refreshes the titles of all normal OrderCode buttons.
        /// </summary>
        /// <param name="requestStandardVariant">Specifies if the standard variant of the OrderCode parts should be requested.</param>
        public void RefreshOrderCodeButtonsText(bool requestStandardVariant = false)
        {
            // Does nothing without product data or an order code. Otherwise _buttonDescriptions
            // must already have been created by InitOrderCodeButtons.
            if (_productDataObject == null)
            {
                return;
            }

            var orderCode = (_productDataObject as GenericProductData)?.OrderCode;
            if (orderCode == null)
            {
                return;
            }

            _buttonDescriptions.SetButtonProperties(oc: orderCode,
                                                    requestStdVariant: requestStandardVariant);
        }

        /// <summary>
        /// Marks the product data as changed; it is called after each accepted order code edit.
        /// </summary>
        protected void SetDirtyFlag()
        {
            ProductDataObject.IsDirty = true;
        }

        public IOrderCode GetFacadeOrderCode()
        {
            throw new NotImplementedException();
        }

        public IProductData ProductDataObject
        {
            get => _productDataObject;
            set => _productDataObject = value;
        }

        /// <summary>
        /// This module only accepts product data, and initialization from an order code alone
        /// throws.
        /// </summary>
        public void Initialize(ICode orderCode)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Stores the data and builds the button panel. Call it before GetProductPage or
        /// OrderCodeControl, which otherwise return no page or a null panel.
        /// </summary>
        public void Initialize(IProductData dataObject)
        {
            _productDataObject = dataObject;

            _orderCodeControl = new XtraPanel
                                {
                                    BorderStyle = BorderStyle.None
                                };

            InitOrderCodeButtons(_orderCodeControl);
        }

        /// <summary>
        /// Returns the cached page when one exists. Otherwise it builds the page, fills the host
        /// with it and subscribes to order code changes. Heat transfer series reached in list mode
        /// from a selector other than multi or single selection get a one-time notification with a
        /// substituted volume flow.
        /// </summary>
        public Control GetProductPage()
        {
            if (_productPage != null)
            {
                return _productPage;
            }

            _productPage = CreateProductPage(ProductDataObject);

            // CreateProductPage returns null for other plugins; null is passed on and nothing is
            // cached.
            if (_productPage == null)
            {
                return null;
            }

            _productPage.Padding = new Padding(all: 0);
            _productPage.Dock = DockStyle.Fill;

            var notificationService = ServiceLocator.Current.GetInstance<INotificationService>();
            notificationService.AddSubscriber<OrderCodeChangedMessage>(new MsgChannel(MESSAGE_CHANNEL_KEY),
                                                                       Ordercode_Changed);

            // Applies only when list mode did not come from multi or single selection and the
            // series is a heat transfer series.
            if (UIControl.CurrentSelectorType == SelectorTypes.List &&
                !new[] { SelectorTypes.MultiSelection, SelectorTypes.SingleSelection }.Contains(UIControl.PreviousSelectorType) &&
                _heatTransferSeriesList.Contains(ProductDataObject.Code.Serie))
            {
                // Both lookups use First and throw if either property is missing from all
                // technical properties.
                var volumeFlowTechnicalProperty = ((GenericProductData)ProductDataObject).Business.AllTechnicalProperties
                                                                                          .Where(x =>
                                                                                                     x.Id == Guid.Parse("ba195867-7ccc-4932-0002-000000000001")).First();
                var volumeFlowTechnicalPropertyAll =
                    ((GenericProductData)ProductDataObject).Business.AllTechnicalProperties
                                                           .Where(x =>
                                                                      x.Id == Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17")).First();

                ((TechnicalProperty)volumeFlowTechnicalProperty).SetValueOnly = true;
                // With SetValueOnly on, the volume flow takes the other property's value just for
                // the page notification. It is then set to that other property's previous value.
                volumeFlowTechnicalProperty.Value = volumeFlowTechnicalPropertyAll.Value;
                _productPage.OnDataChangedMessage(ProductDataObject);
                volumeFlowTechnicalProperty.Value = volumeFlowTechnicalPropertyAll.PreviousValue;
                ((TechnicalProperty)volumeFlowTechnicalProperty).SetValueOnly = false;
                // Button texts are refreshed after the notification without requesting standard
                // variants.
                RefreshOrderCodeButtonsText(requestStandardVariant: false);
            }

            return _productPage;
        }

        public Control OrderCodeControl()
        {
            return _orderCodeControl;
        }

        public bool HasActionButtons()
        {
            return true;
        }

        /// <summary>
        /// List pages never show accessories; every other page defers to the product data.
        /// </summary>
        public bool CanShowAccessories()
        {
            if (_productPage is GenericProductListPage)
            {
                return false;
            }

            return _productDataObject.CanShowAccessories;
        }

        /// <summary>
        /// This is true if the product has VDI data or if at least one "&lt;serieId&gt;-*.txt" file
        /// exists directly in Data/VDI_Light. For a serieId of 123 the pattern is "123-*.txt".
        /// GetFiles throws when that folder is missing.
        /// </summary>
        public bool CanShowVDIGraphic()
        {
            // For data that is not GenericProductData, vdiService stays null and only the file
            // count decides. The order code on the next line is still read from
            // _productDataObject.
            var productData = _productDataObject as GenericProductData;
            var vdiService = productData?.GetVDIData();

            var serieId = _productDataObject.Code.GetOriginalOrderCode<IOrderCode>().SerieId;
            var enviromentService = ServiceLocator.Current.GetInstance<IEnvironmentService>();
            // The search covers only the top level of the folder, so files in subfolders do not
            // count.
            var numVdiFiles = new DirectoryInfo(Path.Combine(enviromentService.ApplicationStartupPath.FullName,
                                                             "Data",
                                                             "VDI_Light")).GetFiles(searchPattern: serieId + "-*.txt",
                                                                                    searchOption: SearchOption.TopDirectoryOnly).Length;

            return numVdiFiles > 0 || vdiService != null;
        }

        public bool CanShowSpecificationText()
        {
            return true;
        }

        public bool HasAccessoryControl()
        {
            return false;
        }

        public Control GetAccessoryControl()
        {
            return null;
        }

        public string GetAccessoryTitle()
        {
            return "Accessories";
        }

        public string GetAccessoryCaption()
        {
            return "Accessories";
        }

        public CYSADEX.Core.UI.IAccessoryData GetAccessoryData()
        {
            return _productDataObject.GetAccessoryData();
        }

        /// <summary>
        /// Returns the same fixed manufacturer text for every order code.
        /// </summary>
        public string GetManfacturerInfoText(ICode orderCode)
        {
            return "FENTARIO SE";
        }

        public void ResetDataObject()
        {
        }

        /// <summary>
        /// The finalizer passes false, so only the disposed flag is set; managed objects are not
        /// touched from the finalizer thread.
        /// </summary>
        ~GenericModule()
        {
            Dispose(disposing: false);
        }

        /// <summary>
        /// Suppresses finalization after a full dispose, so Dispose(false) does not run later as
        /// well.
        /// </summary>
        public void Dispose()
        {
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposed)
            {
                return;
            }

            // Managed clean-up runs only for an explicit Dispose: the module leaves the
            // notification service, the button bar is unhooked and disposed, and the page is
            // disposed.
            if (disposing)
            {
                ServiceLocator.Current.GetInstance<INotificationService>().RemoveSubscriber(subscriber: this);

                // Clearing the field after disposal lets a later InitOrderCodeButtons build a new
                // button bar.
                if (!Equals(_buttonDescriptions, null))
                {
                    _buttonDescriptions.ButtonClick -= ButtonDescriptions_ButtonClick;
                    _buttonDescriptions.Dispose();
                    _buttonDescriptions = null;
                }

                if (_productPage != null)
                {
                    _productPage.Dispose();
                    // Clearing the cache makes a later GetProductPage build a new page instead of
                    // returning the disposed one.
                    _productPage = null;
                }

                GC.Collect();
            }

            // Set in both paths, so any later call to Dispose(bool) returns at once.
            disposed = true;
        }
    }
}
