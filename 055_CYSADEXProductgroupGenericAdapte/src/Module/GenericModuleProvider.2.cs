/*
 * Serves modules and product data for order codes whose plugin name matches the generic module's.
 * Modules are created new on each request and initialized from either product data or an order
 * code. Serie and order code lookups both go through one private builder, which rejects foreign
 * order codes, finds the serie ID, builds the product with a fixed unit set and wraps it. Default
 * order codes come from the order-code service, get flow and pressure unit infos taken from the
 * unit-system setting, and then have their init rules applied.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using CommonServiceLocator;
using NLog;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Caching;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms.Dialogs;
using CYSADEX.Core.GenericProduct.Model;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Module
{
    /// <summary>
    /// Public members are virtual so a subclass such as GenericModuleProviderCache can put caching
    /// around the data lookups.
    /// </summary>
    public class GenericModuleProvider : IModuleProvider
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(GenericModuleProvider).FullName);
        private string _plugInName;
        public string PlugInName
        {
            get { return _plugInName; }
            private set { _plugInName = value; }
        }

        public GenericModuleProvider()
        {
            // Fixed at construction to the same plugin name that CreateProductData checks incoming
            // order codes against.
            PlugInName = GenericModule.PLUGIN_NAME;
        }

        public virtual ICysadexModule GetModulByData(IProductData data)
        {
            // A new module is built for each call, and no instance is reused.
            var module = new GenericModule();
            module.Initialize( data );
            return module;
        }

        public virtual ICysadexModule GetModulByOrderCode(ICode orderCode)
        {
            var module = new GenericModule();
            module.Initialize(orderCode);
            return module;
        }

        public virtual IProductData GetDataBySerie(ICode orderCode)
        {
            // Serie and order code lookups share one builder, so both throw
            // InvalidOperationException for order codes that belong to another plugin.
            return CreateProductData(orderCode);
        }

        public virtual IProductData GetDataByOrderCode(ICode orderCode)
        {
            return CreateProductData(orderCode);
        }

        public virtual ICode GetDefaultOrderCodeBySerie(string serie)
        {
            try
            {
                var oc = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(serie, false);
                
                var setting = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>(null);
                // The setting must match one of these three strings exactly; any other value adds
                // no unit infos and leaves the order code as the service returned it.
                switch (setting.SystemOfUnits)
                {
                    case "SI units with m³/h":
                        oc.AddOrderCodeAdditionalInfo("Unit", "Flow", "m3_h");
                        oc.AddOrderCodeAdditionalInfo("Unit", "Pressure", "Pa");
                        break;
                    case "SI units with l/s":
                        oc.AddOrderCodeAdditionalInfo("Unit", "Flow", "l_s");
                        oc.AddOrderCodeAdditionalInfo("Unit", "Pressure", "Pa");
                        break;
                    case "Imperial/USA units":
                        oc.AddOrderCodeAdditionalInfo("Unit", "Flow", "cfm");
                        oc.AddOrderCodeAdditionalInfo("Unit", "Pressure", "in_wg");
                        break;
                }
                // Init rules run after the unit infos are added, so the rules see the chosen
                // units.
                oc.ApplyInitRules();
                return new OrderCodeWrapper(oc);
            }
            catch (Exception ex)
            {
                // Any failure, such as a missing service or setting, is logged and turned into a
                // null result, so callers must check for null.
                Log.Error(ex);
                return null;
            }
        }

        /// <summary>
        /// Does nothing here because this class keeps no state per order code; the caching subclass
        /// overrides it.
        /// </summary>
        public virtual void ResetData(ICode orderCode)
        {
        }

        public virtual IPluginSettings GetSettingData()
        {
            // A null result means this plugin offers no settings data, and GetSettingUI likewise
            // offers no settings control.
            return null;
        }

        public virtual Control GetSettingUI()
        {
            return null;
        }

        private IProductData CreateProductData(ICode code)
        {
            // The wrapped order code is unwrapped before the plugin check, and the later steps
            // read its rule set name.
            var oc = code.GetOriginalOrderCode<IOrderCode>();
            if (oc.PlugInName != GenericModule.PLUGIN_NAME)
            {
                throw new InvalidOperationException(string.Format("This module provider does not serve ordercodes with plugin name '{0}'.", oc.PlugInName));
            }

            // Single() throws unless exactly one serie has this name. The unit flags are combined
            // with bitwise OR and are fixed, so the user's unit setting is not applied here.
            IProduct product = ProductFactory.GetProduct(ServiceLocator.Current.GetInstance<ISerieRepository>().Where(new EqualCondition(SerieLegacy.Column.SerieName, code.Serie)).Single().SerieID, (oc != null ? oc.RuleSetName : null), ( CYSADEXSystemOfUnits.m3_h
                 | CYSADEXSystemOfUnits.Pa
                 | CYSADEXSystemOfUnits.Percent
                 | CYSADEXSystemOfUnits.C
                 | CYSADEXSystemOfUnits.mm));
            
            product.Ordercode = oc;

            // Infos are copied only when the product order code is not the original order code
            // and has no info titled "Unit" yet, so existing infos are never duplicated.
            if(!ReferenceEquals(product.Ordercode, oc) && product.Ordercode.GetAdditionalInfos().Where(ai => ai.Title == "Unit").ToList().Count == 0)
            {   
                foreach (IOrderCodeAdditionalInfo ai in oc.GetAdditionalInfos())
                {
                    product.Ordercode.AddOrderCodeAdditionalInfo(ai.Title, ai.Value, ai.Unit);
                }
            }

            return new GenericProductData(product);
        }
    }
}
