using System;
using System.Linq;
using System.Windows.Forms;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Core.Caching;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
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
using NLog;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;

namespace CYSADEX.Productgroup.GenericAdapter.Module
{
    /// <summary>
    /// Builds GenericModule instances and product data. Product data is built only from order codes
    /// whose plug-in name is GenericModule.PLUGIN_NAME.
    /// </summary>
    public class GenericModuleProvider : IModuleProvider
    {
        private static readonly ILogger Log;

        static GenericModuleProvider()
        {
            Log = LogManager.GetLogger(typeof(GenericModuleProvider).FullName);
        }

        private string _plugInName;
        public string PlugInName
        {
            get { return _plugInName; }
            private set { _plugInName = value; }
        }

        /// <summary>
        /// Ctor.
        /// </summary>
        public GenericModuleProvider()
        {
            PlugInName = GenericModule.PLUGIN_NAME;
        }

        #region IModuleProvider Members

        /// <summary>
        /// Gets a new module instance initialized with the data transfered.
        /// </summary>
        /// <param name="data">The data object that holds all data of the module.</param>
        /// <returns>A module instance.</returns>
        public virtual ICysadexModule GetModulByData(IProductData data)
        {
            GenericModule module = new GenericModule();
            module.Initialize(data);
            return module;
        }

        /// <summary>
        /// Gets a new module instance initialized with the data of the ordercode given.
        /// </summary>
        /// <param name="orderCode">The ordercode holding the data for the module.</param>
        /// <returns>A module instance.</returns>
        public virtual ICysadexModule GetModulByOrderCode(ICode orderCode)
        {
            GenericModule module = new GenericModule();
            module.Initialize(orderCode);
            return module;
        }

        /// <summary>
        /// Gets the product data corresponding to the given serie.
        /// </summary>
        /// <param name="orderCode">Ordercode of which serie is the key.</param>
        /// <returns>The data of the corresponding product, </returns>
        public virtual IProductData GetDataBySerie(ICode orderCode)
        {
            // Builds new data on every call, the same as GetDataByOrderCode. Nothing is cached
            // here; GenericModuleProviderCache adds caching per series.
            return CreateProductData(orderCode);
        }

        /// <summary>
        /// Gets a new product data instance initialized with the data of the ordercode given.
        /// </summary>
        /// <param name="orderCode">The ordercode from which the data have to put.</param>
        /// <returns>Product data instance serving the initialized ordercode.</returns>
        public virtual IProductData GetDataByOrderCode(ICode orderCode)
        {
            return CreateProductData(orderCode);
        }

        /// <summary>
        /// Gets a default ordercode for a given serie.
        /// </summary>
        /// <param name="serie">The serie for which a ordercode has to creat.e</param>
        /// <returns>An initialized ordercode from the plug-in of the module provider.</returns>
        public virtual ICode GetDefaultOrderCodeBySerie(string serie)
        {
            try
            {
                //get ordercode
                var orderCode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(serie);
                // The default presentations are adapted before the unit infos are added and before
                // the init rules run.
                OCService.GetInstance().AdaptDynamicalSignaturePresentationsByDefautOC(orderCode);
                var generalSettingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
                var generalSettings = generalSettingsService.GetSettings<SettingsUnitsData>();

                // The cases must match the settings text exactly. Any other value adds no Unit
                // infos, and the order code keeps going without them.
                switch (generalSettings.SystemOfUnits)
                {
                    case "SI units with m³/h":
                        orderCode.AddOrderCodeAdditionalInfo("Unit", "Flow", "m3_h");
                        orderCode.AddOrderCodeAdditionalInfo("Unit", "Pressure", "Pa");
                        break;
                    case "SI units with l/s":
                        orderCode.AddOrderCodeAdditionalInfo("Unit", "Flow", "l_s");
                        orderCode.AddOrderCodeAdditionalInfo("Unit", "Pressure", "Pa");
                        break;
                    case "Imperial/USA units":
                        orderCode.AddOrderCodeAdditionalInfo("Unit", "Flow", "cfm");
                        orderCode.AddOrderCodeAdditionalInfo("Unit", "Pressure", "in_wg");
                        break;
                }
                // Runs after the unit infos are added, so the init rules see them.
                orderCode.ApplyInitRules();
                return new OrderCodeWrapper(orderCode);
            }
            catch (Exception e)
            {
                // Any failure, including an unknown series, is logged and turned into null.
                // Callers must check for null instead of catching.
                Log.Error(e);
                return null;
            }
        }

        /// <summary>
        /// Reset data wich are locally hold for that product group. Can be overwite by classes which hold data locally.
        /// </summary>
        /// <param name="orderCode">Reset locally cached data according to orderCode.Serie.</param>
        public virtual void ResetData(ICode orderCode)
        {
            //Nothing to do here cause we have have no local cache
        }

        /// <summary>
        /// Gets an instance of the settings data object for this module.
        /// If there are no settings for the module it will return null.
        /// </summary>
        /// <returns>An instance of a IPluginSettings object. If there are no settings it will return null.</returns>
        public virtual IPluginSettings GetSettingData()
        {
            return null;
        }

        /// <summary>
        /// Gets a user control to setup and modify the settings for this module.
        /// The control follows the model view controller paradigma.
        /// If there are no settings for the module it will return null.
        /// </summary>
        /// <returns>A usercontrol for the settings of the module. If there are no settings it will return null.</returns>
        public virtual Control GetSettingUI()
        {
            return null;
        }
        #endregion

        /// <summary>
        /// Requires exactly one series row for code.Serie; Single throws when there is none or more
        /// than one.
        /// </summary>
        private IProductData CreateProductData(ICode code)
        {
            //prepare the ordercode
            IOrderCode orderCode = code.GetOriginalOrderCode<IOrderCode>();
            // Guards against order codes from other plug-ins, which are rejected here rather than
            // built with the wrong product.
            if (orderCode.PlugInName != GenericModule.PLUGIN_NAME)
            {
                throw new InvalidOperationException(String.Format("This module provider does not serve ordercodes with plugin name '{0}'.", orderCode.PlugInName));
            }
            //Determine the SerieID of the serie
            SerieLegacy serie = ServiceLocator.Current.GetInstance<ISerieRepository>().Where(new EqualCondition(SerieLegacy.Column.Serie, code.Serie)).Single();

            //prepare the product
            var product = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(serie.SerieID, orderCode?.RuleSetName, null);
            // Must be compared before the next line replaces product.Ordercode. After that, both
            // sides would refer to the same order code.
            bool presentationEquals = orderCode.CurrentPresentation == product.Ordercode.CurrentPresentation;
            //set the already initialized ordercode
            product.Ordercode = orderCode;

            //check if we are TCU_TA product
            if (presentationEquals && product.Id == new Guid("{721CA0E4-3491-4802-A3AC-0A02F31532F7}"))
            {
                //we are the TCU_TA product -> apply the initilization rules
                product.Ordercode.ApplyInitRules();
            }

            // Extra infos are copied only when the product order code is not the original order code
            // and has no info titled Unit, so existing infos are not added twice.
            if (!ReferenceEquals(product.Ordercode, orderCode) && product.Ordercode.GetAdditionalInfos().Where(ai => ai.Title == "Unit").ToList().Count == 0)
            {
                // The cast throws InvalidCastException if the original order code is not the
                // concrete OrderCode type.
                foreach (IOrderCodeAdditionalInfo adInfo in ((OrderCode)orderCode).GetAdditionalInfos())
                {
                    product.Ordercode.AddOrderCodeAdditionalInfo(adInfo.Title, adInfo.Value, adInfo.Unit);
                }
            }

            //return the product data
            return new GenericProductData(product);
        }
    }
}
