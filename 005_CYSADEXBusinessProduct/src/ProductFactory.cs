using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Accessories.Repositories;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Service;
using CYSADEX.Core.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Product;
using CYSADEX.Data.Product.Models;
using CYSADEX.Core.CrossPlatform.Transporters;
using CYSADEX.Core.ProductData;
using NLog;

namespace CYSADEX.Business.Product
{
    /// <summary>
    /// Factory for the products
    /// </summary>
    public class ProductFactory : IProductFactory
    {
        #region General Properties

        /// <summary>
        /// Logtype name
        /// </summary>
        private static readonly string LogTypeName = "ProductFactory";

        /// <summary>
        /// Static logger name
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ProductFactory).FullName);

        #endregion

        #region Visible Functions

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="serieRepository">Series repository</param>
        /// <param name="seriesAccessoriesRepository">SeriesAccessoriesRepository</param>
        /// <param name="environmentService">EnvironmentService</param>
        /// <param name="countryProvider">CountryProvider</param>
        public ProductFactory(ISerieRepository serieRepository, ISeriesAccessoriesMixedRepository seriesAccessoriesRepository, IEnvironmentService environmentService, ICountryProvider countryProvider)
        {
            _serieRepository = serieRepository;
            _seriesAccessoriesRepository = seriesAccessoriesRepository;
            _environmentService = environmentService;
            _countryProvider = countryProvider;
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public ProductFactory()
        {
        }

        /// <summary>
        /// Returns feature default set.
        /// </summary>
        /// <returns>Default feature set</returns>
        public IDefaultProductSelector GetDefaultProductSelector()
        {
            return new DefaultProductSelector();
        }

        /// <summary>
        /// Returns a list with minimum and maximum feature sets based on an ordercode.
        /// </summary>
        /// <param name="ordercode">Ordercode</param>
        /// <returns>list with minimum and maximum feature sets</returns>
        public IListProductSelector GetListProductSelector(IOrderCode ordercode)
        {
            if (ordercode == null)
            {
                throw new ArgumentNullException("ordercode");
            }

            switch (ordercode.ProductType)
            {
                case "LabControl":
                    return new ListProductSelectorLabControl(this);
                case "FilterExt":
                    return new ListProductSelectorFilterProducts(this);
                // Fire dampers and swirl diffusers share one selector.
                case "FireDampersEU":
                case "SwirlDiffuser":
                    return new ListProductSelectorFireDampers(this);
                case "Heat exchanger":
                    return new ListProductSelectorHeatExchangers(this);
                case "DecentralisedVentSystems":
                    // Series aliases starting with "SCHOOLAIR-" (a case-sensitive,
                    // culture-sensitive comparison) get this selector. Every other decentralised
                    // series gets the RA variant.
                    if (ordercode.SerieAlias.StartsWith("SCHOOLAIR-"))
                    {
                        return new ListProductSelectorDecentralizedAirUnits(this);
                    }
                    return new ListProductSelectorDecentralizedAirUnitsRA(this);
                // Any product type not listed has no list selector and throws.
                default:
                    throw new InvalidOperationException(string.Format("No list defined for series {0} of product type {1}.", ordercode.SerieId, ordercode.ProductType));
            }
        }

        /// <summary>
        /// Returns matrix feature sets based on an ordercode.
        /// </summary>
        /// <returns>List of matrix feature sets.</returns>
        public IMatrixProductSelector GetMatrixProductSelector()
        {
            return new MatrixProductSelector(this);
        }

        /// <summary>
        /// Get product instance
        /// </summary>
        /// <param name="serieId">The series Id</param>
        /// <param name="countryIso2L">(Optional) The iso 4217 lowercase country code</param>
        /// <param name="systemOfUnits">(Optional) The system of units to use</param>
        /// <returns>The product instance</returns>
        public IProduct GetProduct(int serieId, string countryIso2L = null, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Default)
        {
            // A null rule set name keeps the ordercode's default rule set.
            return GetProduct(serieId, null, countryIso2L, systemOfUnits);
        }

        /// <summary>
        /// Get product instance
        /// </summary>
        /// <param name="data">The product data</param>
        /// <param name="countryIso2L">(Optional) The iso 4217 lowercase country code</param>
        /// <param name="systemOfUnits">(Optional) The system of units to use</param>
        /// <returns>The product instance</returns>
        public IProduct GetProduct(Data.Product.Models.ProductData data, string countryIso2L = null, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Default)
        {
            var method = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, method);
            var st = System.Diagnostics.Stopwatch.StartNew();

            // Unlike the overload taking a series id, a series without a product definition makes
            // pdId.Value throw InvalidOperationException.
            var pdId = SerieRepository.GetByKey(data.SerieId).ProductDefinitionId;
            var definition = DataService.LoadProductDefinition(pdId.Value);
            var ordercode = OrdercodeService.GetOrdercode(data.SerieId);
            // The ordercode state saved with the data is restored before the product is built, so
            // the product starts from the saved selection.
            OrdercodeService.SetState(ordercode, data.OrdercodeState);
            // A null or empty country code falls back to the country from the settings
            // transporter. The other overloads pass the code straight to the provider.
            var country = string.IsNullOrEmpty(countryIso2L)
                ? SettingsTransporter.GetCountry()
                : CountryProvider.GetCountry(countryIso2L);
            var product = new Objects.Product(definition, data, ordercode, false, this, country, systemOfUnits);
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, method, st.Elapsed);
            return product;
        }

        /// <summary>
        /// Get clone of product instance
        /// </summary>
        /// <param name="product">The product instance</param>
        /// <returns>The product instance</returns>
        public IProduct GetClonedProduct(IProduct product)
        {
            var method = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, method);
            var st = System.Diagnostics.Stopwatch.StartNew();

            // Only Objects.Product instances can be cloned. Any other IProduct makes the cast
            // yield null and the next line throw.
            var p = product as Objects.Product;
            var data = p.Data.CloneDataContract();
            // The data is cloned, but the definition object is reused as is by both products.
            var definition = p.Definition;
            // A new ordercode is built and set to the cloned data's state, so the clone does not
            // share the source product's ordercode.
            var ordercode = OrdercodeService.GetOrdercode(data.SerieId);
            OrdercodeService.SetState(ordercode, data.OrdercodeState);
            // The country is carried over from the source product. No system of units is passed.
            var result = new Objects.Product(definition, data, ordercode, false, this, product.Country);
            st.Stop();
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, method, st.Elapsed);
            return result;
        }

        /// <summary>
        /// Get product instance from given serie Id
        /// </summary>
        /// <param name="serieId">The series Id</param>
        /// <param name="ruleSetName">The Rule Set Name</param>
        /// <param name="countryIso2L">(Optional) The iso 4217 lowercase country code</param>
        /// <param name="systemOfUnits">(Optional) The system of units to use</param>
        /// <returns>The product instance</returns>
        public IProduct GetProduct(int serieId, string ruleSetName, string countryIso2L = null, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Default)
        {
            var method = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, method);
            var st = System.Diagnostics.Stopwatch.StartNew();

            var pdId = SerieRepository.GetByKey(serieId).ProductDefinitionId;
            // A series without a product definition yields null instead of throwing.
            if (!pdId.HasValue)
            {
                return null;
            }

            var definition = DataService.LoadProductDefinition(pdId.Value);
            var ordercode = OrdercodeService.GetOrdercode(serieId);
            // A null or blank name keeps the ordercode's current rule set. This must happen before
            // CreateProductData, which stores the ordercode state.
            if (!string.IsNullOrWhiteSpace(ruleSetName))
            {
                ordercode.SetRuleSetName(ruleSetName);
            }
            var data = CreateProductData(definition, serieId, ordercode);
            // New data names MetricOnly, the value of l/s. A product left to the settings' system
            // of units names none instead, so that this system converts it from its definition's
            // units also where it is l/s.
            if (systemOfUnits == CYSADEXSystemOfUnits.Undefined)
            {
                data.UnitSystem = systemOfUnits.DeclaredName();
            }
            // New products from a series are built in internal expert mode, while products from
            // saved data are not. The country code is passed to the provider as is, even when
            // null.
            var product = new Objects.Product(definition, data, ordercode, initial: true, factory: this, country: CountryProvider.GetCountry(countryIso2L), systemOfUnits: systemOfUnits);
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, method, st.Elapsed);
            return product;
        }

        /// <summary>
        /// Get product instance from given xml base64
        /// </summary>
        /// <param name="xml">The xml base64</param>
        /// <param name="serieId">The series Id</param>
        /// <param name="countryIso2L">The iso 4217 lowercase country code</param>
        /// <returns>The product instance</returns>
        public IProduct GetProduct(string xml, int serieId, string countryIso2L)
        {
            var method = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, method);
            var st = System.Diagnostics.Stopwatch.StartNew();

            // The definition comes from the base64 XML instead of the series repository. The
            // series id is used only for the ordercode and the product data.
            var definition = DataService.LoadFromXmlBase64<Data.Product.Models.ProductDefinitionData>(xml);
            var ordercode = OrdercodeService.GetOrdercode(serieId);
            var data = CreateProductData(definition, serieId, ordercode);
            // Products built from an encoded definition are created in internal expert mode.
            var product = new Objects.Product(definition, data, ordercode, true, this, CountryProvider.GetCountry(countryIso2L));
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, method, st.Elapsed);
            return product;
        }

        /// <summary>
        /// Creates product data from given product definition, serie Id and ordercode
        /// </summary>
        /// <param name="definition">The product definition</param>
        /// <param name="serieId">The series Id</param>
        /// <param name="ordercode">The ordercode</param>
        /// <returns>The product data</returns>
        private Data.Product.Models.ProductData CreateProductData(Data.Product.Models.ProductDefinitionData definition, int serieId, IOrderCode ordercode)
        {
            if (definition == null)
            {
                throw new ArgumentNullException("definition");
            }

            if (ordercode == null)
            {
                throw new ArgumentNullException("ordercode");
            }

            // create product placeholder with series and base product information, like Id, Strategy etc.
            return new Data.Product.Models.ProductData
            {
                Id = Guid.NewGuid(),
                ProductId = definition.Id,
                SerieId = serieId,
                Serie = ordercode.Serie,
                OrdercodeState = OrdercodeService.GetState(ordercode),
                StrategyId = definition.StrategyId,
                TechnicalPropertySets = CreateTechnicalPropertySetsData(definition.TechnicalPropertySets),
                AccessorySelection = new Dictionary<Guid, Data.Product.Models.AccessorySelectionData>(),
                CYSADEXVersion = CommonServiceLocator.ServiceLocator.Current.GetInstance<IEnvironmentService>().Version,
                UnitSystem = CYSADEXSystemOfUnits.MetricOnly.DeclaredName()
            };
        }

        /// <summary>
        /// Create product technical property set data from definitions
        /// </summary>
        /// <param name="definitions">The product technical property set definitions</param>
        /// <returns>The product technical property set datas</returns>
        private static IList<Data.Product.Models.TechnicalPropertySetData> CreateTechnicalPropertySetsData(IList<TechnicalPropertySetDefinitionData> definitions)
        {
            IList<Data.Product.Models.TechnicalPropertySetData> data = new List<Data.Product.Models.TechnicalPropertySetData>();
            foreach (var definition in definitions)
            {
                var technicalPropertySetData = new Data.Product.Models.TechnicalPropertySetData
                {
                    Id = Guid.NewGuid(),
                    TechnicalPropertySetId = definition.Id,
                    Properties = CreateTechnicalPropertiesData(definition.TechnicalProperties)
                };
                data.Add(technicalPropertySetData);
            }
            return data;
        }

        /// <summary>
        /// Create property data from definitions
        /// </summary>
        /// <param name="definitions">The property definitions</param>
        /// <returns>The property data</returns>
        private static IList<Data.Product.Models.TechnicalPropertyData> CreateTechnicalPropertiesData(IList<TechnicalPropertyDefinitionData> definitions)
        {
            IList<Data.Product.Models.TechnicalPropertyData> data = new List<Data.Product.Models.TechnicalPropertyData>();
            foreach (var definition in definitions)
            {
                // NaN marks a value as not set. Missing min and max become NaN, and warn values
                // and thresholds start as NaN so SetThresholds can fill them later.
                var technicalPropertyData = new Data.Product.Models.TechnicalPropertyData
                {
                    Id = Guid.NewGuid(),
                    TechnicalPropertyId = definition.Id,
                    Unit = definition.Unit,
                    Value = double.NaN,
                    ValueEmptyAllowed = false,
                    ValueZeroAllowed = definition.ValueZeroAllowed,
                    ValueMin = definition.ValueMin ?? double.NaN,
                    ValueMinWarn = double.NaN,
                    ValueMinInclusive = definition.ValueMinInclusive,
                    ValueMax = definition.ValueMax ?? double.NaN,
                    ValueMaxWarn = double.NaN,
                    ValueMaxInclusive = definition.ValueMaxInclusive,
                    ValueThresholdLower = double.NaN,
                    ValueThresholdUpper = double.NaN,
                    Mode = definition.Mode,
                    Relevance = definition.Relevance
                };
                data.Add(technicalPropertyData);
            }
            return data;
        }

        /// <summary>
        /// Set thresholds based on unit
        /// </summary>
        /// <param name="property">The property</param>
        /// <remarks>Threshold are only set when not already set.</remarks>
        public static void SetThresholds(Objects.TechnicalProperty property)
        {
            // Only thresholds that are still NaN are filled, so values already set are kept. Units
            // match exactly and case-sensitively, and a null unit falls to the default branch.
            // Example: "Pa" gets 5 to +∞, "dB" and "dB(A)" get 15 to +∞, "in wg" gets 0.02 to +∞,
            // and other units get -∞ to +∞, which is no bound.
            switch (property.Unit)
            {
                case "Pa":
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = 5;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
                case "dB":
                case "dB(A)":
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = 15;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
                case "in wg":
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = 0.02;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
                default:
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = double.NegativeInfinity;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
            }
        }


        /// <summary>
        /// Retrieve accessory data
        /// </summary>
        /// <param name="ordercode">The Ordercode</param>
        /// <param name="parentBusiness">Instance of the IProduct of the parent original container or null, if instance</param>
        /// <returns>The accessory data</returns>
        public IAccessoryData GetAccessoryData(IOrderCode ordercode, IProduct parentBusiness)
        {
            var result = new AccessoryDataBase();

            // only retrieve accessory data instance, if ordercode is not a sub position
            if (string.IsNullOrWhiteSpace(ordercode.ParentOrdercode))
            {
                // Any exception while building groups is logged and null is returned instead of a
                // partial result, so callers must handle null. Sub positions skip this block and
                // get an empty result.
                try
                {
                    foreach (var definition in GetAccessoryDefinitions(ordercode.SerieId).Values)
                    {
                        var groupIndex = result.AddGroup(definition.Id, definition.Title);
                        // Groups and accessories are located by the index that AddGroup and
                        // AddAccessory return. Definition must be assigned on the element at that
                        // index.
                        var group = result.Groups.ToList()[groupIndex];
                        group.Definition = definition;
                        group.LockWhenSubposition = definition.LockWhenSubposition;
                        // A null condition means the accessory is always offered. The condition
                        // receives parentBusiness, which may be null.
                        foreach (var accDef in definition.Accessories.Where(a => a.Conditon == null || a.Conditon(parentBusiness)))
                        {
                            // A child series id of 0 means the accessory has no sub product. It is
                            // added with no ordercode data and a quantity factor of 1.
                            if (accDef.ChildSeriesId != 0)
                            {
                                // A fresh ordercode is fetched for every accessory definition, so
                                // synchronisation for one parent never leaks into another call.
                                var acc = CommonServiceLocator.ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(accDef.ChildSeriesId);
                                accDef.SynchronizeOrdercode?.Invoke(parentBusiness, acc);
                                SetSubProductRuleSet(ordercode, accDef.ChildSeriesId, accDef.Id, acc, acc);
                                if (accDef.GetEnumerator != null)
                                {
                                    var currentPresentations = new List<string>();
                                    using (var variations = accDef.GetEnumerator(ordercode, acc))
                                    {
                                        while (variations.MoveNext())
                                        {
                                            // The clone is taken after each MoveNext, so it
                                            // captures acc in whatever state the enumerator left
                                            // it. Each accessory entry gets its own ordercode
                                            // instead of sharing acc.
                                            var variation = acc.CloneDataContract();
                                            accDef.SynchronizeOrdercode?.Invoke(parentBusiness, variation);
                                            // Duplicates are judged after synchronisation.
                                            // Variations with an already added CurrentPresentation
                                            // are skipped, so each presentation yields at most one
                                            // accessory.
                                            if (currentPresentations.Contains(variation.CurrentPresentation))
                                            {
                                                continue;
                                            }
                                            SetSubProductRuleSet(ordercode, accDef.ChildSeriesId, accDef.Id, acc, variation);
                                            var data = new OrderCodeWrapper(variation);
                                            var index = result.AddAccessory(accDef.Id, accDef.Title, data, groupIndex, IAccessory.InfoType.Technical, accDef.GetQuantityFactor(parentBusiness));
                                            result.Groups.ToList()[groupIndex].Accessories.ToList()[index].Definition = accDef;
                                            currentPresentations.Add(variation.CurrentPresentation);
                                        }
                                    }
                                    // This skips the single-accessory path below, so an enumerated
                                    // accessory never also adds the base ordercode as an entry.
                                    continue;
                                }
                                accDef.SynchronizeOrdercode?.Invoke(parentBusiness, acc);
                                SetSubProductRuleSetIfApplicable(acc);
                                var simpleData = new OrderCodeWrapper(acc);
                                var simpleData_index = result.AddAccessory(accDef.Id, accDef.Title, simpleData, groupIndex, IAccessory.InfoType.Technical, accDef.GetQuantityFactor(parentBusiness));
                                result.Groups.ToList()[groupIndex].Accessories.ToList()[simpleData_index].Definition = accDef;
                            }
                            else
                            {
                                var index = result.AddAccessory(accDef.Id, accDef.Title, null, groupIndex, IAccessory.InfoType.Technical, 1);
                                result.Groups.ToList()[groupIndex].Accessories.ToList()[index].Definition = accDef;
                            }
                        }
                    }

                    return result;
                }
                catch (Exception ex)
                {
                    Log.Error(ex);
                    return null;
                }
            }

            return result;
        }

        /// <summary>
        /// Determines whether the sub product's rule set needs to be changed and if it does then it will change it.
        /// </summary>
        /// <param name="parentOrdercode">The parent ordercode</param>
        /// <param name="accessorySeriesId">The accessory series id.</param>
        /// <param name="accessoryId">The accessory definition id</param>
        /// <param name="accessoryOrdercode">The original accessory ordercode</param>
        /// <param name="currentOrdercode">The current accessory ordercode</param>
        public void SetSubProductRuleSet(IOrderCode parentOrdercode, int accessorySeriesId, Guid accessoryId, IOrderCode accessoryOrdercode, IOrderCode currentOrdercode)
        {
            // For these series the rule set is changed on the original accessory ordercode, not on
            // currentOrdercode. Inside the variation loop of GetAccessoryData, a variation only
            // carries the change because it is cloned from acc after acc was already set.
            if (new int[] { 850, 1237 }.Contains(accessorySeriesId))
            {
                SetSubProductRuleSetIfApplicable(accessoryOrdercode);
            }
            else if (new int[] { 1239, 1240 }.Contains(accessorySeriesId))
            {
                // For these series the rule set name is built from the parent's series alias. It
                // is also applied to the original accessory ordercode only.
                SetAccessorySubproductRuleBasedOnParent(accessoryOrdercode, parentOrdercode, accessoryId);
            }
            else
            {
                // Set only if rule set is applicable.
                SetSubProductRuleSetIfApplicable(currentOrdercode);
            }
        }

        /// <summary>
        /// Sets sub product rule set if applicable.
        /// </summary>
        /// <param name="orderCode">The order code.</param>
        /// <returns>T/F if SubproductRuleSet has changed</returns>
        private bool SetSubProductRuleSetIfApplicable(IOrderCode orderCode)
        {
            bool returnValue = false;

            var ruleSetNames = OrdercodeService.GetAllRuleSetNames(orderCode);
            // The rule set is switched only when the ordercode offers one named exactly
            // "Subproduct". Otherwise nothing changes and false is returned.
            if (ruleSetNames.Contains("Subproduct"))
            {
                returnValue = orderCode.SetRuleSetName("Subproduct");
            }
            return returnValue;
        }

        /// <summary>
        /// Sets the matching subproduct rule set based on the parent series
        /// </summary>
        /// <param name="accessoryOrdercode">The accessory ordercode the ruleset will be applied on.</param>
        /// <param name="parentOrderCode">The parent ordercode that specifies which ruleset must be applied.</param>
        /// <param name="accessoryDefinitionId">The id of the accessory definition.</param>
        private static void SetAccessorySubproductRuleBasedOnParent(IOrderCode accessoryOrdercode, IOrderCode parentOrderCode, Guid accessoryDefinitionId)
        {
            // Only these parent series aliases pick a rule set. For any other parent, the
            // accessory ordercode keeps the rule set it already has.
            if (new string[]{ "TFC", "TFC-NE", "TFEA", "TFM", "TFP", "KSF", "KSFS", "KSFSSP" }.Contains(parentOrderCode.SerieAlias))
            {
                // The accessory id is compared first, so part "01" and option "01" of the parent
                // are only read for that one accessory definition. Example: parent alias "TFC"
                // with signature key "PM" gives "Subproduct_TFC_PM"; any other accessory under
                // "TFC" gets "Subproduct_TFC".
                if(accessoryDefinitionId == Guid.Parse("c8dca6c6-442b-4409-b85a-0640f89de2db") &&
                   parentOrderCode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey == "PM")
                        accessoryOrdercode.SetRuleSetName($"Subproduct_{parentOrderCode.SerieAlias}_PM");
                else
                    accessoryOrdercode.SetRuleSetName($"Subproduct_{parentOrderCode.SerieAlias}");  
            }
        }

        /// <summary>
        /// Retrieve accessory definition data
        /// </summary>
        /// <param name="serieId">Series identifier</param>
        /// <returns>The accessory definition data</returns>
        public Dictionary<Guid, AccessoryGroupDefinition> GetAccessoryDefinitions(int serieId)
        {
            var accRepository = SeriesAccessoriesRepository;
            var definitions = new List<AccessoryGroupDefinition>();

            // The lock serialises repository access between threads that use this factory
            // instance. The lock object is per instance, not shared.
            lock (_lockAccessories)
            {
                if (accRepository.ExistsDefinitionForSeries(serieId))
                {
                    definitions.AddRange(accRepository.GetAccessoryGroupDefinitionsBySeries(serieId));
                }
            }

            // ToDictionary throws if two groups share an Id. A series without a definition yields
            // an empty dictionary.
            return definitions.ToDictionary(entry => entry.Id);
        }

        #endregion

        #region Properties for repositories, factories, providers and services

        /// <summary>
        /// Serie repository
        /// </summary>
        private ISerieRepository _serieRepository;

        /// <summary>
        /// Serie repository
        /// </summary>
        private ISerieRepository SerieRepository
        {
            get
            {
                // The injected repository is used when present. With the parameterless constructor
                // it is resolved from the service locator on each access.
                return _serieRepository ?? CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>();
            }
        }

        /// <summary>
        /// Ordercode service
        /// </summary>
        private IOCService OrdercodeService
        {
            get
            {
                // This service is resolved from the service locator on every access and never
                // cached.
                return CommonServiceLocator.ServiceLocator.Current.GetInstance<IOCService>();
            }
        }

        /// <summary>
        /// Environment service
        /// </summary>
        private IEnvironmentService _environmentService;

        /// <summary>
        /// Environment service
        /// </summary>
        private IEnvironmentService EnvironmentService
        {
            get
            {
                return _environmentService ?? CommonServiceLocator.ServiceLocator.Current.GetInstance<IEnvironmentService>();
            }
        }

        /// <summary>
        /// Countryprovider
        /// </summary>
        private readonly ICountryProvider _countryProvider;

        /// <summary>
        /// Countryprovider
        /// </summary>
        private ICountryProvider CountryProvider
        {
            get
            {
                return _countryProvider ?? CommonServiceLocator.ServiceLocator.Current.GetInstance<ICountryProvider>();
            }
        }

        /// <summary>
        /// SeriesAccessoriesMixedRepository which gets the SeriesAccessoryRepository from the SeriesBasedRepository and converts the entities to AccessoryGroupDefinitions
        /// </summary>
        private ISeriesAccessoriesMixedRepository _seriesAccessoriesRepository;

        /// <summary>
        /// SeriesAccessoriesMixedRepository which gets the SeriesAccessoryRepository from the SeriesBasedRepository and converts the entities to AccessoryGroupDefinitions
        /// </summary>
        private ISeriesAccessoriesMixedRepository SeriesAccessoriesRepository
        {
            get
            {
                // Same fallback rule as SerieRepository: the injected instance first, otherwise
                // the service locator on each access.
                return _seriesAccessoriesRepository ?? CommonServiceLocator.ServiceLocator.Current.GetInstance<ISeriesAccessoriesMixedRepository>();
            }
        }

        /// <summary>
        /// Lock object to avoid, that the database access will be done by more than one thread at the same time
        /// </summary>
        private readonly object _lockAccessories = new object();

        #endregion

    }
}
