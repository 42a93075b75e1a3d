/*
 * Connects generic product data to the host as a module. Initialize stores the product data and
 * builds a panel of order-code buttons. GetProductPage later creates and caches one page: a
 * default, list or matrix page, chosen from the user's selection preference and the dimension
 * definition of the order code. Clicking a button opens a dialog on a cloned order code. On OK the
 * clone's state is written back to the original, the buttons are relabelled, the data is marked
 * dirty and the page is told of the change. For list and matrix pages, min, max and default ranges
 * come from other product groups' settings, keyed by technical property id, and Dispose releases
 * the subscriptions, buttons and page.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CommonServiceLocator;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraLayout;
using DevExpress.XtraLayout.Utils;
using CYSADEX.Core;
using CYSADEX.Core.Common;
using CYSADEX.Core.Converter;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Forms.Checklist;
using CYSADEX.Core.Forms.Filter;
using CYSADEX.Core.Forms.Governor;
using CYSADEX.Core.Forms.Linkages;
using CYSADEX.Core.Forms.NozzleTube;
using CYSADEX.Core.Forms.OrderCodeBar;
using CYSADEX.Core.Forms.Silencers;
using CYSADEX.Core.GenericProduct;
using CYSADEX.Core.GenericProduct.Forms;
using CYSADEX.Core.GenericProduct.Forms.Dimensions;
using CYSADEX.Core.Model.Browser.FileTypes;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Settings;
using CYSADEX.Core.PerformanceCalculation;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.UI;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.Air_Diffuser_Ext.Data.Calculation;
using CYSADEX.Productgroup.AirDiffuserExt.Data.Product;
using CYSADEX.Productgroup.FilterExt.Data;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Pages;
using CYSADEX.Productgroup.Jalousie.Data;
using CYSADEX.Productgroup.LabControl.Data;
using CYSADEX.Productgroup.NozzleTube.Data;
using CYSADEX.Productgroup.Silencers.Data;
using SelectorTypes = CYSADEX.Business.Product.SelectorTypes;

namespace CYSADEX.Productgroup.GenericAdapter.Module
{
    /// <summary>
    /// Owns the button panel, the product page and the notification subscriptions it creates, and
    /// releases them in Dispose.
    /// </summary>
    public class GenericModule : ICysadexModule, IDisposable
    {
        /// <summary>
        /// Only product data whose PlugInName equals this value gets a page; CreateProductPage
        /// returns null for data from any other plugin.
        /// </summary>
        internal static readonly string PLUGIN_NAME = "GENERIC_ADAPTER";
        /// <summary>
        /// Fixed channel on which the module subscribes to OrderCodeChangedMessage and publishes
        /// SingleSelectionMessage, so only messages sent with this key reach Ordercode_Changed.
        /// </summary>
        internal static readonly Guid MESSAGE_CHANNEL_KEY = new Guid("7A39FB25-A0EE-4D0F-9FBE-B3772D7EFA96");
        /// <summary>
        /// Set by Initialize or the ProductDataObject property; the order-code methods cast it to
        /// GenericProductData, and most of them return early while it is null.
        /// </summary>
        private IProductData _productDataObject;
        /// <summary>
        /// Cached by GetProductPage so the page is built once; disposed and cleared in Dispose.
        /// </summary>
        private ProductPage _productPage;
        /// <summary>
        /// Built once by InitOrderCodeButtons from the order code; RefreshOrderCodeButtonsText
        /// relies on it having been created.
        /// </summary>
        private ButtonDescriptions _buttonDescriptions;
        /// <summary>
        /// Borderless panel created in Initialize to host the order-code buttons; OrderCodeControl
        /// returns it, so it is null before Initialize runs.
        /// </summary>
        private XtraPanel _orderCodeControl;
        /// <summary>
        /// Makes the cleanup in Dispose(bool) run once; later calls find it set and do nothing.
        /// </summary>
        private bool disposed;

        #region Konstruktor

        public GenericModule()
        {
            
        }

        #endregion

        #region Private events methods

        /// <summary>
        /// Each button carries its order-code part, and the handler opens the single-part editor
        /// for exactly that part.
        /// </summary>
        private void ButtonDescriptions_ButtonClick(object sender, ButtonDescriptions.ButtonEventArgs e)
        {
            ShowOrdercodeEditForm(e);
        }

        /// <summary>
        /// Runs for order-code changes published on MESSAGE_CHANNEL_KEY and passes true to request
        /// a standard variant, whereas the refreshes after a dialog pass false.
        /// </summary>
        private void Ordercode_Changed(OrderCodeChangedMessage message)
        {
            RefreshOrderCodeButtonsText(true);
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Chooses the settings reader by the order code's product type. The fire-damper and
        /// smoke-control types share one reader, and multileaf dampers and weather louvres share
        /// another. Any other product type yields null, which list and matrix pages then receive as
        /// their LegacySettings.
        /// </summary>
        private Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry> GetLegacySettings(IOrderCode ordercode)
        {
            // The service is fetched once here and passed to whichever reader is chosen.
            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();

            switch (ordercode.ProductType)
            {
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

                default:
                    return null;
            }
        }

        /// <summary>
        /// Returns two entries, pressure drop and sound power level, taking min and max from the
        /// silencer settings and leaving the default as NaN; the order code argument is not read.
        /// </summary>
        private Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry> GetLegacySettingsCircularSilencer(IOrderCode ordercode, ISettingsService settingsService)
        {
            var settings = settingsService.GetUnsavedSettings<CYSADEX.Productgroup.Silencers.Data.SettingsData>();

            var entries = new Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry>();

            var entry1 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf"),
                Unit = "Pa",
                ValueMin = settings.AirPressureDrop_MinMaxValue.MinValue,
                ValueMax = settings.AirPressureDrop_MinMaxValue.MaxValue,
                ValueDefault = Double.NaN
            };
            // Dictionary.Add throws on a repeated key, so every entry built in these readers must
            // have its own TechnicalPropertyId.
            entries.Add(entry1.TechnicalPropertyId, entry1);

            var entry3 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                Unit = "db(A)",
                ValueMin = settings.SoundPowerLevel_MinMaxValue.MinValue,
                ValueMax = settings.SoundPowerLevel_MinMaxValue.MaxValue,
                ValueDefault = Double.NaN
            };
            entries.Add(entry3.TechnicalPropertyId, entry3);

            return entries;
        }

        /// <summary>
        /// Maps the order code's series to a fire-damper settings set and returns four entries,
        /// pressure drop, sound power, volume flow and upstream velocity; a series that does not
        /// parse gives null.
        /// </summary>
        private Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry> GetLegacySettingsFireProtection(IOrderCode ordercode, ISettingsService settingsService)
        {
            CYSADEX.Productgroup.FireDampersEU.Data.eFireDampersSerie dataset;
            // The series is normalised before parsing: "FKR-EU-2014" loses "-2014" to give
            // "FKR-EU", then dashes become underscores to give "FKR_EU". "-Transfer" and
            // "-AirTran" are removed the same way before the dash replacement.
            if (!Enum.TryParse(ordercode.Serie.Replace("-2014", "").Replace("-Transfer", string.Empty).Replace("-AirTran", string.Empty).Replace("-", "_"), out dataset))
            {
                return null;
            }

            var entries = new Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry>();

            // Indexing SettingsSets by the parsed series selects that series' ranges, and all
            // entries below read from this one set.
            var settings = settingsService.GetUnsavedSettings<CYSADEX.Productgroup.FireDampersEU.Data.SettingsData>().SettingsSets[dataset];

            var entry1 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd"),
                Unit = "Pa",
                ValueMin = settings.PressureDropMin,
                ValueMax = settings.PressureDropMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry1.TechnicalPropertyId, entry1);

            var entry3 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                Unit = "db(A)",
                ValueMin = settings.SoundPowerLevelMin,
                ValueMax = settings.SoundPowerLevelMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry3.TechnicalPropertyId, entry3);

            // Volume flow limits are multiplied by 3.6 to fill the entry labelled m³/h; for
            // example a stored minimum of 50 becomes 180.
            var entry5 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("2a014bb0-8c2a-47fd-a768-18dc1b1ecd27"),
                Unit = "m³/h",
                ValueMin = settings.VolumeFlowMin * 3.6,
                ValueMax = settings.VolumeFlowMax * 3.6,
                ValueDefault = Double.NaN
            };
            entries.Add(entry5.TechnicalPropertyId, entry5);

            // Only the velocity entry takes a real default from the settings set; every other
            // entry keeps NaN as its default.
            var entry6 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("8038315a-40d1-4d9c-b52b-ee4172939851"),
                Unit = "m/s",
                ValueMin = settings.UpstreamVelocityMin,
                ValueMax = settings.UpstreamVelocityMax,
                ValueDefault = settings.UpstreamVelocityDef
            };
            entries.Add(entry6.TechnicalPropertyId, entry6);

            return entries;
        }

        /// <summary>
        /// Uses the same series normalisation and settings set as the fire-damper reader but builds
        /// six entries. Two pressure-drop ids share the pressure-drop range, two sound ids share
        /// the sound range, and the volume-flow id differs from the one the damper readers use.
        /// </summary>
        private Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry> GetLegacySettingsFireProtectionValves(IOrderCode ordercode, ISettingsService settingsService)
        {
            CYSADEX.Productgroup.FireDampersEU.Data.eFireDampersSerie dataset;
            if (!Enum.TryParse(ordercode.Serie.Replace("-2014", "").Replace("-Transfer", string.Empty).Replace("-AirTran", string.Empty).Replace("-", "_"), out dataset))
            {
                return null;
            }

            var entries = new Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry>();

            var settings = settingsService.GetUnsavedSettings<CYSADEX.Productgroup.FireDampersEU.Data.SettingsData>().SettingsSets[dataset];

            var entry1 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf"),
                Unit = "Pa",
                ValueMin = settings.PressureDropMin,
                ValueMax = settings.PressureDropMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry1.TechnicalPropertyId, entry1);

            var entry2 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd"),
                Unit = "Pa",
                ValueMin = settings.PressureDropMin,
                ValueMax = settings.PressureDropMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry2.TechnicalPropertyId, entry2);

            // This is the same id whose ValueMax CreateProductPage sets to NaN for the two valve
            // series on the default page.
            var entry3 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("ba195867-7ccc-4932-2002-000000015938"), // LwA,0°
                Unit = "db(A)",
                ValueMin = settings.SoundPowerLevelMin,
                ValueMax = settings.SoundPowerLevelMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry3.TechnicalPropertyId, entry3);

            var entry4 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                Unit = "db(A)",
                ValueMin = settings.SoundPowerLevelMin,
                ValueMax = settings.SoundPowerLevelMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry4.TechnicalPropertyId, entry4);

            var entry5 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17"),
                Unit = "m³/h",
                ValueMin = settings.VolumeFlowMin * 3.6,
                ValueMax = settings.VolumeFlowMax * 3.6,
                ValueDefault = Double.NaN
            };
            entries.Add(entry5.TechnicalPropertyId, entry5);

            var entry6 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("8038315a-40d1-4d9c-b52b-ee4172939851"),
                Unit = "m/s",
                ValueMin = settings.UpstreamVelocityMin,
                ValueMax = settings.UpstreamVelocityMax,
                ValueDefault = settings.UpstreamVelocityDef
            };
            entries.Add(entry6.TechnicalPropertyId, entry6);

            return entries;
        }

        /// <summary>
        /// Resolves the jalousie settings set from the series. "WG-2014", "WGK-2014" and "WGF-2014"
        /// map directly to the three motorised variants, and any other series goes through
        /// eJalousieHelper. An Unknown result yields null; otherwise four entries are built like
        /// the damper ones.
        /// </summary>
        private Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry> GetLegacySettingsMultileafDampers(IOrderCode ordercode, ISettingsService settingsService)
        {
            Jalousie.Data.eJalousieSeries dataset;
            switch (ordercode.Serie)
            {
                case "WG-2014":
                    dataset = Jalousie.Data.eJalousieSeries.Motorized;
                    break;

                case "WGK-2014":
                    dataset = Jalousie.Data.eJalousieSeries.Motorized_with_sealing;
                    break;

                case "WGF-2014":
                    dataset = Jalousie.Data.eJalousieSeries.Motorized_without_sealing;
                    break;

                default:
                    dataset = Jalousie.Data.eJalousieHelper.GetEnumBySeries(ordercode.Serie);
                    break;
            }

            // This check must come before the SettingsSets lookup below, which is indexed by the
            // resolved value.
            if (dataset == Jalousie.Data.eJalousieSeries.Unknown)
            {
                return null;
            }

            var entries = new Dictionary<Guid, CYSADEX.Business.Product.SettingsEntry>();

            var settings = settingsService.GetUnsavedSettings<CYSADEX.Productgroup.Jalousie.Data.SettingsData>().SettingsSets[dataset];

            var entry1 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd"),
                Unit = "Pa",
                ValueMin = settings.PressureDropMin,
                ValueMax = settings.PressureDropMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry1.TechnicalPropertyId, entry1);

            var entry2 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4"),
                Unit = "db(A)",
                ValueMin = settings.SoundPowerLevelMin,
                ValueMax = settings.SoundPowerLevelMax,
                ValueDefault = Double.NaN
            };
            entries.Add(entry2.TechnicalPropertyId, entry2);

            var entry3 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("2a014bb0-8c2a-47fd-a768-18dc1b1ecd27"),
                Unit = "m³/h",
                ValueMin = settings.VolumeFlowMin * 3.6,
                ValueMax = settings.VolumeFlowMax * 3.6,
                ValueDefault = Double.NaN
            };
            entries.Add(entry3.TechnicalPropertyId, entry3);

            var entry5 = new CYSADEX.Business.Product.SettingsEntry
            {
                TechnicalPropertyId = Guid.Parse("8038315a-40d1-4d9c-b52b-ee4172939851"),
                Unit = "m/s",
                ValueMin = settings.UpstreamVelocityMin,
                ValueMax = settings.UpstreamVelocityMax,
                ValueDefault = settings.UpstreamVelocityDef
            };
            entries.Add(entry5.TechnicalPropertyId, entry5);

            return entries;
        }

        /// <summary>
        /// Builds the page for generic product data. Null data throws ArgumentNullException and
        /// data of another type throws ArgumentException. Data from another plugin returns null
        /// before anything is subscribed or published.
        /// </summary>
        protected ProductPage CreateProductPage(IProductData productData)
        {
            if (productData == null)
            {
                throw new ArgumentNullException();
            }

            if (!(productData is GenericProductData))
            {
                throw new ArgumentException();
            }

            if (productData.PlugInName != PLUGIN_NAME)
            {
                return null;
            }

            var data = (GenericProductData) productData;

            var notificationService = ServiceLocator.Current.GetInstance<INotificationService>();
            // Ordercode_Changed is registered here, and GetProductPage registers it on the same
            // channel again after this method returns.
            notificationService.AddSubscriber<OrderCodeChangedMessage>(new MsgChannel(MESSAGE_CHANNEL_KEY), Ordercode_Changed);

            // auswahl der Ansicht
            var preferSingleSelection = true;
            // preferSingleSelection stays true only when the entry assembly's name, lower-cased,
            // is "genericmodule.unittest". A null entry assembly makes the comparison null, which
            // is not true, so the settings are read.
            if (Assembly.GetEntryAssembly()?.GetName().Name.ToLowerInvariant().Equals("genericmodule.unittest") != true)
            {
                preferSingleSelection = ServiceLocator.Current.GetInstance<ISettingsService>().GetUnsavedSettings<SettingsApplicationData>().PreferSingleSelection;
            }

            // Tells listeners on the channel whether single selection applies. It sends false only
            // when the order code has no dimensions definition and the ERP category is not
            // "Silencers", and true otherwise.
            notificationService.Publish(new MsgChannel(MESSAGE_CHANNEL_KEY),
                (CYSADEX.Core.Service.DimensionsFactory.GetDimensionsDefinition(data.OrderCode.OrdercodeID) == null && data.ErpCategory != "Silencers")
                    ? new SingleSelectionMessage(false)
                    : new SingleSelectionMessage(true));

            // A rule set name containing "Subproduct" keeps the selector at Default whatever the
            // preference says.
            var isSubproduct = !string.IsNullOrWhiteSpace(data.OrderCode.RuleSetName) && data.OrderCode.RuleSetName.Contains("Subproduct");

            // selection type
            var selectorType = SelectorTypes.Default;

            // The dimension definition picks the page only when single selection is not preferred
            // and the order code is not a subproduct. A list gives Other1 and a matrix gives
            // Other2. A missing definition, missing dimensions or any other dimensions type keeps
            // Default.
            if (preferSingleSelection == false
                && isSubproduct == false)
            {
                var generatedDimensionSet = CYSADEX.Core.Service.DimensionsFactory.GetDimensionsDefinition(data.OrderCode.OrdercodeID);

                if (generatedDimensionSet == null || generatedDimensionSet.Dimensions == null)
                {
                    selectorType = SelectorTypes.Default;
                }
                else if (generatedDimensionSet.Dimensions is DimensionSetList)
                {
                    selectorType = SelectorTypes.Other1;
                }
                else if (generatedDimensionSet.Dimensions is DimensionSetMatrix)
                {
                    selectorType = SelectorTypes.Other2;
                }
            }

            switch (selectorType)
            {
                case SelectorTypes.Default:

                    // For these two valve series, the upper limits of two properties in the
                    // general property set of the business data are set to NaN before the default
                    // page receives the data. Nothing changes when the data or that set is absent.
                    if (new[] { "FV-EU-2014", "FVZ-K30-2014" }.Contains(productData.Code.Serie))
                    {
                        var GeneralPropertySet_ID = Guid.Parse("690cd248-bd91-4291-8993-d43a79f42fad");
                        var LwA_0degID = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");  // LwA,0°
                        var data1 = ((GenericProductData) productData).Business.Data;

                        var tech1 = data1?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet_ID);
                        if (tech1 != null)
                        {
                            tech1.Properties.SingleOrDefault(p => p.TechnicalPropertyId == LwA_0degID).ValueMax = double.NaN;

                            var deltaPtID = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");
                            tech1.Properties.SingleOrDefault(p => p.TechnicalPropertyId == deltaPtID).ValueMax = double.NaN;
                        }
                    }

                    // For these two damper series, three property sets each have one property's
                    // ValueMax set to NaN. Each set and property is found by id with
                    // SingleOrDefault, which throws if more than one item matches.
                    if (new[] { "FKR-EU-2014", "FKRS-EU-2014" }.Contains(productData.Code.Serie))
                    {
                        var GeneralPropertySet1_ID = Guid.Parse("1c54c8be-6dd8-4af6-a6cd-cdbfccf651a6");
                        var LwA_0degID = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");  // LwA,0°
                        var data1 = ((GenericProductData) productData).Business.Data;

                        var tech1 = data1?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet1_ID);

                        tech1.Properties.SingleOrDefault(p => p.TechnicalPropertyId == LwA_0degID).ValueMax = double.NaN;

                        var GeneralPropertySet2_ID = Guid.Parse("eeff30d4-1cf4-4a0b-be86-25f96b27726e");
                        var tech2 = data1?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet2_ID);
                        var deltaPtID = Guid.Parse("665a22e2-5487-41cd-bea1-02b6f2b65ddf");
                        tech2.Properties.SingleOrDefault(p => p.TechnicalPropertyId == deltaPtID).ValueMax = double.NaN;

                        var GeneralPropertySet3_ID = Guid.Parse("6a550253-e785-4770-a086-08581f68913d");
                        var tech3 = data1?.TechnicalPropertySets.SingleOrDefault(p => p.TechnicalPropertySetId == GeneralPropertySet3_ID);
                        var vID = Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0");
                        tech3.Properties.SingleOrDefault(p => p.TechnicalPropertyId == vID).ValueMax = double.NaN;
                    }

                    // The default page gets only the product data and no legacy settings.
                    _productPage = new GenericProductDefaultPage { ProductData = productData };
                    break;

                case SelectorTypes.Other1:
                    // List and matrix pages also receive the ranges from GetLegacySettings, which
                    // is null for product types it does not handle.
                    _productPage = new GenericProductListPage
                    {
                        LegacySettings = GetLegacySettings(data.OrderCode),
                        ProductData = productData
                    };
                    break;

                case SelectorTypes.Other2:
                    _productPage = new GenericProductMatrixPage
                    {
                        LegacySettings = GetLegacySettings(data.OrderCode),
                        ProductData = productData
                    };
                    break;

                default:
                    throw new InvalidOperationException();
            }

            // The page is cached in _productPage here, and GetProductPage assigns the same return
            // value to it again.
            return _productPage;
        }

        #endregion
        #region Ordercode part handling

        /// <summary>
        /// Build Buttons with ClickEvent für Ordercode Selection
        /// </summary>
        /// <param name="parentPanel"></param>
        public void InitOrderCodeButtons(XtraPanel parentPanel)
        {
            if (_productDataObject == null) { return; }

            // Controls and click handlers are created only on the first call; later calls just
            // relabel the existing buttons.
            if (Object.Equals(_buttonDescriptions, null))
            {
                var oc = (_productDataObject as GenericProductData).OrderCode;
                // With no order code the method returns before creating anything, so
                // _buttonDescriptions stays null.
                if (oc == null)
                {
                    return;
                }

                _buttonDescriptions = new ButtonDescriptions(oc);
                _buttonDescriptions.CreateControls(parentPanel);
                _buttonDescriptions.ButtonClick += ButtonDescriptions_ButtonClick;
                _buttonDescriptions.FullOrderCodeButtonClick += ButtonDescriptions_FullOrderCodeButtonClick;
            }

            RefreshOrderCodeButtonsText();
        }

        private void ButtonDescriptions_FullOrderCodeButtonClick(object sender, ButtonDescriptions.ButtonEventArgs e)
        {
            ShowFullOrdercodeEditForm();
        }

        /// <summary>
        /// Edits a clone of the whole order code, and Cancel simply discards it. OK copies the
        /// clone's state onto the original order code, so the product data keeps its own order-code
        /// object.
        /// </summary>
        private void ShowFullOrdercodeEditForm()
        {
            using (var frmParameter = BuildFullOrdercodePartForm())
            {
                var result = frmParameter.ShowDialog();
                if (result == DialogResult.OK)
                {
                    var ocService = OCService.GetInstance();
                    ocService.SetState((_productDataObject as GenericProductData).OrderCode, ocService.GetState(frmParameter.Ordercode));
                    // After the write-back the buttons are relabelled and the data is marked
                    // dirty. If a page exists, it is told of the order-code change first and then
                    // given the updated data.
                    RefreshOrderCodeButtonsText();
                    SetDirtyFlag();

                    var message = new OrderCodeChangedMessage(ProductDataObject.Code);

                    if (_productPage != null)
                    {
                        _productPage.OnOrderCodeChanged(message);
                        _productPage.OnDataChangedMessage(ProductDataObject);
                    }
                }
            }
        }

        /// <summary>
        /// The clone is built from the original's state, so dialog edits do not touch the original
        /// until the caller writes the state back. The form is initialised with all of the clone's
        /// parts.
        /// </summary>
        private frmOptionStandardEx BuildFullOrdercodePartForm()
        {
            var ocService = OCService.GetInstance();

            var orgOrdercode = (_productDataObject as GenericProductData).OrderCode;

            var ordercodeState = ocService.GetState(orgOrdercode);
            var clonedOrdercode = ocService.GetOrdercode(ordercodeState);

            var frm = new frmOptionStandardEx
            {
                Ordercode = clonedOrdercode
            };

            frm.Init(clonedOrdercode.GetParts());

            return frm;
        }


        /// <summary>
        /// Follows the same flow as the full editor but for a single part. The dialog edits a
        /// clone, and on OK the state is copied back, the buttons are relabelled, the data is
        /// marked dirty and the page is notified.
        /// </summary>
        private void ShowOrdercodeEditForm(ButtonDescriptions.ButtonEventArgs e)
        {
            using (var frmParameter = BuildOrdercodePartForm(e.Button.Part))
            {
                var result = frmParameter.ShowDialog();
                if (result == DialogResult.OK)
                {
                    var ocService = OCService.GetInstance();
                    ocService.SetState((_productDataObject as GenericProductData).OrderCode, ocService.GetState(frmParameter.Ordercode));

                    RefreshOrderCodeButtonsText();
                    SetDirtyFlag();

                    var message = new OrderCodeChangedMessage(ProductDataObject.Code);

                    if (_productPage != null)
                    {
                        _productPage.OnOrderCodeChanged(message);
                        _productPage.OnDataChangedMessage(ProductDataObject);
                    }
                }
            }
        }

        /// <summary>
        /// Builds a dialog for one part. It clones the order code through its state, copies the
        /// additional infos onto the clone, and lays out the options for that part in the context
        /// of the whole clone.
        /// </summary>
        private frmOptionStandard BuildOrdercodePartForm(IOrderCodePart part)
        {
            var ocService = OCService.GetInstance();

            var orgOrdercode = (_productDataObject as GenericProductData).OrderCode;

            var ordercodeState = ocService.GetState(orgOrdercode);
            var clonedOrdercode = ocService.GetOrdercode(ordercodeState);

            // put additional info in new ordercode
            foreach (var info in orgOrdercode.GetAdditionalInfos())
            {
                // Each additional info's title, value and unit is added to the clone, which
                // GetOrdercode builds from the state.
                clonedOrdercode.AddOrderCodeAdditionalInfo(info.Title, info.Value, info.Unit);
            }

            // The part is looked up on the clone by key, so the form edits the clone's part and
            // not the part object passed in from the button.
            var orgPart = clonedOrdercode.GetPart(part.Key);

            var frmParts = ocService.GetFormOptionsLayoutParts(orgPart, clonedOrdercode);

            var frm = new frmOptionStandard
            {
                Ordercode = clonedOrdercode
            };

            frm.Init(frmParts, orgPart);

            return frm;
        }

        /// <summary>
        /// Anzeige der selektierten Ordercode-Part Texten auf Buttons 
        /// </summary>
        /// <param name="requestStandardVariant"></param>
        public void RefreshOrderCodeButtonsText(bool requestStandardVariant = false)
        {
            if (_productDataObject == null)
            {
                return;
            }

            var oc = (_productDataObject as GenericProductData).OrderCode;
            if (oc == null)
            {
                return;
            }

            // Needs the buttons built by InitOrderCodeButtons. requestStandardVariant is passed
            // through: true when called from Ordercode_Changed, false after a dialog or on page
            // creation.
            _buttonDescriptions.SetButtonProperties(oc, requestStandardVariant);
        }

        #endregion

        /// <summary>
        /// Called after a dialog writes a new order-code state back, so the product data reports
        /// that it has changed.
        /// </summary>
        protected void SetDirtyFlag()
        {
            ProductDataObject.IsDirty = true;
        }

        /// <summary>
        /// Always throws NotSupportedException.
        /// </summary>
        public IOrderCode GetFacadeOrderCode()
        {
            throw new NotSupportedException();
        }

        public IProductData ProductDataObject
        {
            get { return _productDataObject; }
            set { _productDataObject = value; }
        }

        /// <summary>
        /// Always throws; only the IProductData overload initialises the module.
        /// </summary>
        public void Initialize(ICode orderCode)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Must run before OrderCodeControl and the button methods. It stores the data, creates the
        /// borderless host panel and builds the buttons into it. With null data the panel stays
        /// empty.
        /// </summary>
        public void Initialize(IProductData dataObject)
        {
            _productDataObject = dataObject;

            _orderCodeControl = new XtraPanel { BorderStyle = BorderStyle.None };
            InitOrderCodeButtons(_orderCodeControl);
        }

        /// <summary>
        /// Returns the cached page when there is one, otherwise builds it. A null result, for data
        /// from another plugin, leaves _productPage null, so a later call tries again. A new page
        /// fills its host with no padding, subscribes for order-code changes, gets the current data
        /// and triggers a button relabel.
        /// </summary>
        public Control GetProductPage()
        {
            if (_productPage != null)
            {
                return _productPage;
            }

            _productPage = CreateProductPage(ProductDataObject);

            if (_productPage == null)
            {
                return null;
            }

            _productPage.Padding = new Padding(0);
            _productPage.Dock = DockStyle.Fill;

            var notificationService = ServiceLocator.Current.GetInstance<INotificationService>();
            notificationService.AddSubscriber<OrderCodeChangedMessage>(new MsgChannel(MESSAGE_CHANNEL_KEY), Ordercode_Changed);

            _productPage.OnDataChangedMessage(ProductDataObject);
            RefreshOrderCodeButtonsText();
            return _productPage;
        }

        /// <summary>
        /// Returns null until Initialize has run.
        /// </summary>
        public Control OrderCodeControl()
        {
            return _orderCodeControl;
        }

        public bool HasActionButtons()
        {
            return true;
        }

        /// <summary>
        /// False whenever the page is the list page; otherwise it follows the product data's own
        /// CanShowAccessories flag.
        /// </summary>
        public bool CanShowAccessories()
        {
            return !(_productPage is GenericProductListPage) && _productDataObject.CanShowAccessories;
        }

        /// <summary>
        /// Returns true whenever VDI data is present. The file search looks, one level deep, in
        /// Data/VDI_Light under the startup path for files named like "&lt;SerieId&gt;-*.txt".
        /// </summary>
        public bool CanShowVDIGraphic()
        {
            var vdiData = ((_productDataObject as GenericProductData)?.GetVDIData());
            var orgOrdercode = _productDataObject.Code.GetOriginalOrderCode<IOrderCode>();

            return (Directory.GetFiles(new DirectoryInfo(Path.Combine(ServiceLocator.Current.GetInstance<CYSADEX.Core.IEnvironmentService>().ApplicationStartupPath.FullName, "Data", "VDI_Light")).FullName, $"{orgOrdercode.SerieId}-*.txt", SearchOption.TopDirectoryOnly).Length > 0 && vdiData != null)
                        ? true
                        : vdiData != null;
        }

        public bool CanShowSpecificationText()
        {
            return true;
        }

        /// <summary>
        /// The module has no accessory control of its own, and GetAccessoryControl returns null
        /// accordingly.
        /// </summary>
        public bool HasAccessoryControl()
        {
            return false;
        }

        public Control GetAccessoryControl()
        {
            return null;
        }

        /// <summary>
        /// Title and caption return the same fixed string.
        /// </summary>
        public string GetAccessoryTitle()
        {
            return "Accessories";
        }

        public string GetAccessoryCaption()
        {
            return "Accessories";
        }

        /// <summary>
        /// Accessory data comes straight from the product data, which therefore must be set.
        /// </summary>
        public IAccessoryData GetAccessoryData()
        {
            return _productDataObject.GetAccessoryData();
        }

        /// <summary>
        /// Returns a fixed text; the order code argument is not read.
        /// </summary>
        public string GetManfacturerInfoText(ICode orderCode)
        {
            return "FENTARIO GmbH";
        }

        public void ResetDataObject()
        {
        }



        #region IDisposable

        /// <summary>
        /// The finalizer passes false, so it only sets the disposed flag. Notification, button and
        /// page cleanup happen only on an explicit Dispose.
        /// </summary>
        ~GenericModule()
        {
            Dispose(false);
        }

        /// <summary>
        /// Explicit disposal runs the managed cleanup and then suppresses the finalizer.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Runs its cleanup once, and later calls do nothing. With disposing true it removes this
        /// module's subscriptions, detaches the part-button click handler, disposes the buttons and
        /// the page, clears both fields and then forces a garbage collection.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposed)
            {
                if (disposing)
                {
                    var notificationService = ServiceLocator.Current.GetInstance<INotificationService>();
                    // Removes the subscriptions registered by CreateProductPage and GetProductPage
                    // for this module.
                    notificationService.RemoveSubscriber(this);

                    if (!Equals(_buttonDescriptions, null))
                    {
                        _buttonDescriptions.ButtonClick -= ButtonDescriptions_ButtonClick;
                        _buttonDescriptions.Dispose();
                        _buttonDescriptions = null;
                    }

                    if (_productPage != null)
                    {
                        _productPage.Dispose();
                        _productPage = null;
                    }

                    GC.Collect();
                 }

                disposed = true;
            }
        }

        #endregion
    }
}
