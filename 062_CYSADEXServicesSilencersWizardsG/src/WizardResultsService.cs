/*
 * Searches the silencer product configurations for variants that meet a requested set of
 * octave-band attenuations, air velocity and sizes, and returns the matches keyed by a composite
 * string. BuildWizardGridData calls GenerateGenericSilencers. That method first sets the wizard
 * flag, then LoadProducts filters configurations by casing type, series prefix and market area and
 * wraps each one. GenerateSolution then runs all wrappers in parallel and sends each variant
 * through PreValidation and one of four generators (circular, without width, free width, fixed
 * width). Each generator checks candidates with PostValidation and files them as good or wrong
 * through AddGenericSilencerToSolution. When a round yields nothing for a rectangular request,
 * ReduceRequirements relaxes a cloned copy of the request and the search repeats, and
 * GenericWizardResultToResult later turns the results into string rows.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.CrossPlatform.Transporters;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Service;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models;
using CYSADEX.Services.SilencersWizards.Generic.Services.Interfaces;
using CYSADEX.Productgroup.Silencers.Lib;
using Tools.Interchange;
using CommonServiceLocator;

using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Services.SilencersWizards.Generic
{
    public class WizardResultsService
    {
        /// <summary>
        /// Shared by all instances; WriteLine sends its lines here at info level.
        /// </summary>
        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(WizardResultsService).FullName);
        #region Members

        private readonly ISilencersConfiguration _productConfigurations;
        private readonly ISerieRepository _serieRepository;
        private readonly IMarketAreaRepository _marketAreaRepository;
        private readonly IMarketAreaMappingRepository _marketAreaMapping;
        /// <summary>
        /// Maps each series text to its SerieID and is filled once in the constructor. LoadProducts
        /// uses it to turn a configuration's series name into the ID stored in the market-area
        /// mapping.
        /// </summary>
        private readonly Dictionary<string, int> _serieAliasMap;

        /// <summary>
        /// True when no product was passed in. It is set at the start of GenerateGenericSilencers,
        /// and IsValidProduct reads it to decide whether candidates must match the reference
        /// product.
        /// </summary>
        private bool _isWizard;
        /// <summary>
        /// Product instance created by BuildWrapper alongside the wrapper's own product. Because
        /// LoadProducts calls BuildWrapper once per configuration, after loading it holds the
        /// instance from the last configuration built, and IsValidProduct compares candidates
        /// against it.
        /// </summary>
        private IProduct _dataObject;

        /// <summary>
        /// Serialises calls to WriteLine, which can be reached from several threads.
        /// </summary>
        private readonly object _lockFileWrite = new object();

        #endregion Members

        #region Events

        /// <summary>
        /// Progress text for the caller. GenerateSolution raises it from PLINQ worker threads, so
        /// handlers can run on several threads at once.
        /// </summary>
        public event EventHandler<string> OnNextPatternMessage;

        #endregion Events

        #region Constructor

        /// <summary>
        /// Resolves its repositories through the service locator, taking the configuration
        /// registered under a named key. It then reads every series to build the alias map;
        /// ToDictionary throws if two series share the same text.
        /// </summary>
        public WizardResultsService()
        {
            _serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            _productConfigurations = ServiceLocator.Current.GetInstance<ISilencersConfiguration>("SilencerGenericProducts");
            _marketAreaMapping = ServiceLocator.Current.GetInstance<IMarketAreaMappingRepository>();
            _marketAreaRepository = ServiceLocator.Current.GetInstance<IMarketAreaRepository>();
            _serieAliasMap = _serieRepository.GetAll().Select(s => new { Id = s.SerieID, Name = s.SerieText })
                .ToDictionary(k => k.Name, v => v.Id);
        }

        #endregion Constructor

        #region Public Methods

        /// <summary>
        /// A null selectedProduct runs a fresh search; a product supplies its ordercode state to
        /// every candidate built. The returned list is ordered by WizardDataResult.Key.
        /// </summary>
        public SortedList<string, WizardDataResult> BuildWizardGridData(IProduct selectedProduct, ProductSelectionData wizardData)
        {
            return GenerateGenericSilencers(selectedProduct, wizardData);
        }

        #endregion Public Methods

        #region Protected Methods

        /// <summary>
        /// The null-conditional invoke makes this a no-op while nobody is subscribed.
        /// </summary>
        protected void NotifyPatternMessage(string message)
        {
            OnNextPatternMessage?.Invoke(this, message);
        }

        /// <summary>
        /// Takes the lock before logging so concurrent callers write one line at a time.
        /// </summary>
        protected void WriteLine(string content)
        {
            lock (_lockFileWrite)
            {
                Log.Info(content);
            }
        }
        /// <summary>
        /// _isWizard must be set before GenerateSolution runs, because IsValidProduct reads it
        /// during validation. The product group type passed to LoadProducts is always the same
        /// here.
        /// </summary>
        protected SortedList<string, WizardDataResult> GenerateGenericSilencers(IProduct selectedProduct, ProductSelectionData wizardData)
        {
            _isWizard = selectedProduct == null;
            var genericProducts = LoadProducts(Tools.Interchange.OrderCode.eProductGroupType.SILENCERS_RK1_PRODUCT_TYPE, selectedProduct, wizardData);
            return GenerateSolution(wizardData, genericProducts);
        }

        /// <summary>
        /// Relaxes the request by one step and reports whether anything changed; GenerateSolution
        /// repeats its search only while this returns true. Each involved octave band drops by 1
        /// but never below 1, so 10 becomes 9 and a band already at 1 stays at 1. If
        /// AirPressureDrop.Value is between 0 and 200, a tenth of it is added to
        /// AirPressureDropValue: with 150, the value grows by 15. While SoundPowerLevel is below
        /// its MaxValue, 3 is added per round.
        /// </summary>
        public bool ReduceRequirements(ProductSelectionData wizardData)
        {
            bool reduced = false;
            NotifyPatternMessage("Reduce requirements...");
            if (wizardData.InvolveAttenuationAt63Hz && wizardData.AttenuationAt63HzValue > 1)
            {
                wizardData.AttenuationAt63HzValue--;
                reduced = true;
            }
            if (wizardData.InvolveAttenuationAt125Hz && wizardData.AttenuationAt125HzValue > 1)
            {
                wizardData.AttenuationAt125HzValue--;
                reduced = true;
            }
            if (wizardData.InvolveAttenuationAt250Hz && wizardData.AttenuationAt250HzValue > 1)
            {
                wizardData.AttenuationAt250HzValue--;
                reduced = true;
            }
            if (wizardData.InvolveAttenuationAt500Hz && wizardData.AttenuationAt500HzValue > 1)
            {
                wizardData.AttenuationAt500HzValue--;
                reduced = true;
            }
            if (wizardData.InvolveAttenuationAt1kHz && wizardData.AttenuationAt1kHzValue > 1)
            {
                wizardData.AttenuationAt1kHzValue--;
                reduced = true;
            }
            if (wizardData.InvolveAttenuationAt2kHz && wizardData.AttenuationAt2kHzValue > 1)
            {
                wizardData.AttenuationAt2kHzValue--;
                reduced = true;
            }
            if (wizardData.InvolveAttenuationAt4kHz && wizardData.AttenuationAt4kHzValue > 1)
            {
                wizardData.AttenuationAt4kHzValue--;
                reduced = true;
            }
            if (wizardData.InvolveAttenuationAt8kHz && wizardData.AttenuationAt8kHzValue > 1)
            {
                wizardData.AttenuationAt8kHzValue--;
                reduced = true;
            }
            // Both bounds are exclusive, so a value of 0 or of 200 and above is left unchanged and
            // does not count as a reduction.
            if (wizardData.AirPressureDrop.Value > 0 && wizardData.AirPressureDrop.Value < 200)
            {
                wizardData.AirPressureDropValue += wizardData.AirPressureDrop.Value / 10;
                reduced = true;
            }
            // The step is a fixed 3 with no clamp, so the last step can carry the value past
            // MaxValue; after that this branch no longer fires.
            if (wizardData.SoundPowerLevel.Value < wizardData.SoundPowerLevel.MaxValue)
            {
                wizardData.SoundPowerLevelValue += 3;
                reduced = true;
            }

            return reduced;
        }

        #region FixedWidth Solution

        /// <summary>
        /// Tries splitter counts from 1 up to the selector's MaxSplitters; the do-while runs the
        /// first count even if MaxSplitters is below 1. For each count whose airway width the
        /// selector accepts, it hands over thickness and width and walks the configurations. Only
        /// the first configuration for which PostValidation passes is added per splitter count.
        /// </summary>
        private void GenerateFixedWidthSolution(ProductSelectionData wizardData, WizardWrapper genericProduct, ConcurrentBag<WizardDataResult> results, ConcurrentBag<WizardDataResult> wrongResults)
        {
            var productSelector = new FixedWidthProductSelector(wizardData, genericProduct);

            int splitters = 1; //NOTE: for first iteration set the splitters at 1, so the splitter thickness is not divided at the busbar width.
            do
            {
                // The airway width is the rounded share of the initial width minus the splitter
                // thickness. With InitialWidth 1200 and Thickness 100, 2 splitters give 600 - 100
                // = 500 and 3 splitters give 400 - 100 = 300. Math.Round defaults to banker's
                // rounding, so 1001 / 2 = 500.5 rounds to 500.
                var slotWidth = (int)((Math.Round((double)productSelector.InitialWidth / splitters)) - genericProduct.Thickness);
                NotifyPatternMessage($"Check {splitters} splitter(s), {slotWidth} airway width ...");
                if (productSelector.IsValidSlotWidth(slotWidth))
                {
                    productSelector.Thickness = genericProduct.Thickness;
                    productSelector.SlotWidth = slotWidth;

                    foreach (ProductConfiguration productConfiguration in productSelector.NextProductData())
                    {
                        if (PostValidation(wizardData, genericProduct))
                        {
                            AddGenericSilencerToSolution(wizardData, genericProduct, productConfiguration, results, wrongResults);
                            // Stops at the first passing configuration so each splitter count
                            // contributes at most one result.
                            break;
                        }
                    }
                }
                splitters++;
            } while (splitters <= productSelector.MaxSplitters);
        }
        #endregion FixedWidth Solution

        #region WithoutWidth Solution

        /// <summary>
        /// Used when no width is available. Each configuration from the selector is applied to the
        /// wrapper with the requested airflow and then checked. Candidates that fail PostValidation
        /// are dropped rather than recorded, so wrong results here can only come from CheckSizes in
        /// AddGenericSilencerToSolution.
        /// </summary>
        private void GenerateWithoutdWidthSolution(ProductSelectionData wizardData, WizardWrapper genericProduct, ConcurrentBag<WizardDataResult> results, ConcurrentBag<WizardDataResult> wrongResults)
        {
            var productSelector = new WithoutWidthProductSelector(wizardData, genericProduct);
            var airVolumeFlow = wizardData.AirVolumeFlow.Value;
            foreach (var productConfiguration in productSelector.NextProductData())
            {
                genericProduct.ApplyConfiguration(productConfiguration, airVolumeFlow, wizardData.IsWidthAvailable);

                // With WidthMax at 0 the width is forced to 0. CheckSizes then passes the
                // non-fixed width test (0 > 0 is false), and GenerateSolution's break condition on
                // WidthMax also applies.
                if (wizardData.WidthMax.Value == 0)
                {
                    genericProduct.Width = 0;
                }
                NotifyPatternMessage($"Check {genericProduct.Product.Ordercode.CurrentPresentation} ...");
                if (PostValidation(wizardData, genericProduct))
                {
                    AddGenericSilencerToSolution(wizardData, genericProduct, productConfiguration, results, wrongResults);
                }
            }
        }
        #endregion WithoutWidth Solution

        #region FreedWidth Solution

        /// <summary>
        /// Used when a width is available but not fixed; the flow is the same as the without-width
        /// case except that the wrapper's width is kept. Configurations that fail PostValidation
        /// are dropped, and the size check in AddGenericSilencerToSolution decides between good and
        /// wrong.
        /// </summary>
        private void GenerateFreedWidthSolution(ProductSelectionData wizardData, WizardWrapper genericProduct, ConcurrentBag<WizardDataResult> results, ConcurrentBag<WizardDataResult> wrongResults)
        {
            var productSelector = new FreeWidthProductSelector(wizardData, genericProduct);
            var airVolumeFlow = wizardData.AirVolumeFlow.Value;

            var initialThickness = genericProduct.GetThicknessReference();
            foreach (var productConfiguration in productSelector.NextProductData())
            {
                genericProduct.ApplyConfiguration(productConfiguration, airVolumeFlow, wizardData.IsWidthAvailable);

                NotifyPatternMessage($"Check {genericProduct.Product.Ordercode.CurrentPresentation} ...");
                if (PostValidation(wizardData, genericProduct))
                {
                    AddGenericSilencerToSolution(wizardData, genericProduct, productConfiguration, results, wrongResults);
                }
            }
        }
        #endregion FreedWidth Solution

        #region Circular Solution

        /// <summary>
        /// Unlike the rectangular generators, this adds every configuration. A failed
        /// PostValidation, or a failed aerodynamic check when an air volume flow is given, sets
        /// WrongResult and routes the result to the wrong bag. AddGenericSilencerToSolution skips
        /// CheckSizes for circular requests, so this flag alone decides where the result goes.
        /// </summary>
        private void GenerateCircularSolution(ProductSelectionData wizardData, WizardWrapper genericProduct, ConcurrentBag<WizardDataResult> results, ConcurrentBag<WizardDataResult> wrongResults)
        {
            var productSelector = new CircularProductSelector(wizardData, genericProduct);
            var airVolumeFlow = wizardData.AirVolumeFlow.Value;

            foreach (var productConfiguration in productSelector.NextProductData())
            {
                genericProduct.ApplyConfiguration(productConfiguration, airVolumeFlow, wizardData.IsWidthAvailable);
                NotifyPatternMessage($"Check {genericProduct.Product.Ordercode.CurrentPresentation} ...");
                // The aerodynamic check runs only when AirVolumeFlowIsGiven is true, because the
                // || and && short-circuit.
                productConfiguration.WrongResult = !PostValidation(wizardData, genericProduct) ||
                                                   ( wizardData.AirVolumeFlowIsGiven && !productSelector.CheckAeroDynamicValues(wizardData, genericProduct));
                AddGenericSilencerToSolution(wizardData, genericProduct, productConfiguration, results, wrongResults);
            }
        }

        #endregion Circular Solution

        #region ProductHelpers


        /// <summary>
        /// Snapshots the wrapper's current state into a result and drops it into the good or the
        /// wrong bag. ConcurrentBag.Add may be called from several PLINQ workers at once.
        /// </summary>
        private void AddGenericSilencerToSolution(ProductSelectionData wizardData, WizardWrapper genericProduct, ProductConfiguration data, ConcurrentBag<WizardDataResult> results, ConcurrentBag<WizardDataResult> wrongResults)
        {
            var result = AddGenericSilencersToResults(genericProduct, wizardData);
            if (!wizardData.IsCircularType)
            {
                result.NominalSize = data.SlotWidth;
                // For rectangular requests the size check replaces any WrongResult already on the
                // configuration, so only CheckSizes decides here.
                data.WrongResult = CheckSizes(wizardData, genericProduct);
            }
            else
            {
                result.NominalSize = data.SlotWidth;
            }
            if (!data.WrongResult)
            {
                results.Add(result);
            }
            else
            {
                wrongResults.Add(result);
            }
        }

        /// <summary>
        /// Runs one search round per pass of the do-while. The generators and checks work on a
        /// clone of the request, so ReduceRequirements changes the clone and never the caller's
        /// object. The branch flags (circular, width available, width fixed) are read from the
        /// original wizardData. A further round happens only when the round produced no result at
        /// all, the request is not circular and ReduceRequirements changed something.
        /// </summary>
        private SortedList<string, WizardDataResult> GenerateSolution(ProductSelectionData wizardData, IEnumerable<WizardWrapper> productWrappers)
        {
            var result = new SortedList<string, WizardDataResult>();

            // The bags never need clearing between rounds: the loop repeats only when the result
            // list is empty, which means both bags were empty.
            ConcurrentBag<WizardDataResult> preResults = new ConcurrentBag<WizardDataResult>();
            ConcurrentBag<WizardDataResult> preWrongResults = new ConcurrentBag<WizardDataResult>();

            // ReduceRequirements mutates this copy in place, so each later round searches against
            // the relaxed values.
            var clonedWizardData = wizardData.CloneDataContract();

            do
            {
                //NOTE: using Parallel at each iteration with IList and locking the IList collection degraded the performance but using ConcurrentBag don't, seems that Lock doesn't scale  
                productWrappers.AsParallel().ForAll(genericProduct =>
                {
                    try
                    {
                        // Init is called at the start of every round before NextVariant, because
                        // the same wrapper objects are reused across rounds.
                        genericProduct.Init();
                        NotifyPatternMessage("Initializing product...");
                        while (genericProduct.NextVariant())
                        {
                            //NOTE: only for widthfixed/availableand attenuator, because at this point the fork serie hasn't been applied
                            if (wizardData.WidthIsFixed && genericProduct.Product.Ordercode.ProductType == "Attenuator")
                            {
                                // The option is addressed by part "02" and option "01"; if it does
                                // not exist the null-conditional skips the call. The width is
                                // WidthMax times 1000, so 0.6 becomes 600. It is set on every
                                // variant before PreValidation.
                                var widthOption = genericProduct.Product.Ordercode.GetOptionByReference("02", "01");
                                widthOption?.SetCurrentSignatureValue(wizardData.WidthMax.Value * 1000, true);
                            }

                            // Validation uses the cloned request, so relaxed values from earlier
                            // rounds apply here.
                            if (PreValidation(clonedWizardData, genericProduct))
                            {
                                if (wizardData.IsCircularType)
                                {
                                    GenerateCircularSolution(clonedWizardData, genericProduct, preResults, preWrongResults);
                                }
                                else
                                {
                                    //2) Width Boundaries Applied 0=No Width Boundon Limit, otherwise result in the amount of Rectangular Attenuator.
                                    if (!wizardData.IsWidthAvailable) //NOTE: Width can be 0.00mtr
                                    {
                                        //WithoutWidthConstant
                                        GenerateWithoutdWidthSolution(clonedWizardData, genericProduct, preResults, preWrongResults);
                                    }
                                    else if (!wizardData.WidthIsFixed)
                                    {
                                        //FreedWidthConstant
                                        GenerateFreedWidthSolution(clonedWizardData, genericProduct, preResults, preWrongResults);
                                    }
                                    else
                                    {
                                        //FixedWidthConstant
                                        GenerateFixedWidthSolution(clonedWizardData, genericProduct, preResults, preWrongResults);
                                    }
                                    // The break leaves only this wrapper's variant loop; other
                                    // wrappers in the ForAll continue their own variants.
                                    if (clonedWizardData.WidthMax.Value == 0 && !clonedWizardData.IsCircularType) //NOTE: break once width was set to 0 after the first evaluation.
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {
                        // Rethrowing lets the failure leave ForAll, which PLINQ reports to the
                        // caller wrapped in an AggregateException.
                        throw;
                    }
                });

                var index = 0; //NOTE: Result index has to be as same as the series number are.
                // Wrong results are shown only when no variant passed every check. Any wrong
                // result makes the list non-empty, which also ends the relaxation loop.
                foreach (var wizardDataResult in (preResults.Count == 0) ? preWrongResults : preResults)
                {
                    // Keys combine series, sizes, splitter count and ordercode, so variants that
                    // come out identical from different wrappers or configurations are kept once.
                    // ConcurrentBag enumeration order is unspecified, so the Index numbers follow
                    // whatever order the bag yields, while the SortedList itself is ordered by
                    // key.
                    if (!result.ContainsKey(wizardDataResult.Key))
                    {
                        wizardDataResult.Index = ++index;
                        result.Add(wizardDataResult.Key, wizardDataResult);
                    }
                }
            } while (result.Count == 0 && (!clonedWizardData.IsCircularType && ReduceRequirements(clonedWizardData)));
            // Sent once, after the last round, whether or not anything was found.
            NotifyPatternMessage("Done");
            return result;
        }

        /// <summary>
        /// A series qualifies only if it starts with one of the requested product prefixes; an
        /// empty Products list rejects everything. The splitter options are checked before the
        /// circular flag. With prefix "RK", a series starting with "RK" is rejected when a splitter
        /// option is on. With no splitter and no circular request it is accepted.
        /// </summary>
        private bool IsValidSerie(string serie, ProductSelectionData wizardData)
        {
            if (wizardData.Products.Any(p => serie.StartsWith(p)))
            {
                if (wizardData.UseSplitterWithCasing || wizardData.UseSplitterWithoutCasing)
                {
                    return !serie.StartsWith("RK");
                }
                if (wizardData.IsCircularType) //If We are looking for a CirColor serie, RSR Legacy must be exclude
                {
                    return true;
                }
                return serie.StartsWith("RK");
            }
            return false;
        }

        /// <summary>
        /// Treats the two round types as interchangeable and the three rectangular types as
        /// interchangeable; any other type must match exactly. A request for RoundSupplyReturn
        /// therefore also accepts a RoundSupplyExhaust configuration.
        /// </summary>
        private bool IsValidProduct(AttenuatorType requestedType, AttenuatorType currentType)
        {
            switch (requestedType)
            {
                case AttenuatorType.RoundSupplyReturn:
                case AttenuatorType.RoundSupplyExhaust:
                    {
                        return currentType == AttenuatorType.RoundSupplyExhaust || currentType == AttenuatorType.RoundSupplyReturn;
                    }
                case AttenuatorType.RectangularSupplyReturn:
                case AttenuatorType.RectangularSupplyReturnComingTogear:
                case AttenuatorType.RectangularSupplyReturnOffset:
                    {
                        return currentType == AttenuatorType.RectangularSupplyReturn ||
                               currentType == AttenuatorType.RectangularSupplyReturnComingTogear ||
                               currentType == AttenuatorType.RectangularSupplyReturnOffset;
                    }
                default:
                    {
                        return requestedType == currentType;
                    }
            }
        }

        /// <summary>
        /// Finds the market area whose name equals the country's market-area code from the settings
        /// and collects the series IDs mapped to it. It then keeps the configurations that pass the
        /// casing-type and series-prefix checks and whose series ID is in that set, and builds one
        /// wrapper for each.
        /// </summary>
        protected IEnumerable<WizardWrapper> LoadProducts(Tools.Interchange.OrderCode.eProductGroupType productType, IProduct selectedProduct, ProductSelectionData wizardData)
        {

            string countryCode = SettingsTransporter.GetCountry().Marketarea4Country;
            MarketAreaLegacy marketArea = (MarketAreaLegacy)_marketAreaRepository.SingleWhere(new EqualCondition(MarketAreaLegacy.Column.Name, countryCode));
            int marketAreaId = marketArea.Id;
            var raw_series = _marketAreaMapping.Where(new EqualCondition(MarketAreaMappingLegacy.Column.MarketAreaID, marketAreaId)).Select(mam => mam.SerieID);
            ISet<int> eligibleSeries = new SortedSet<int>(raw_series);

            // The null test tells the configuration source whether this is a fresh wizard search.
            var productConfigurations = _productConfigurations.LoadProductsConfigurations(selectedProduct == null, productType).Where(s => IsValidProduct(wizardData.Type, s.CasingType) && IsValidSerie(s.Serie, wizardData));
            var productWrappers = productConfigurations.Where(silencerConfigurationSettings =>
            {
                // Dictionary indexing throws KeyNotFoundException if a configuration names a
                // series that is missing from the alias map.
                int serieId = _serieAliasMap[silencerConfigurationSettings.Serie];
                return eligibleSeries.Contains(serieId); // returns true only if productConfigurations could be represented in the eligible ProductWraper Object...filtered for case
            }
            )
            .Select(conf => BuildWrapper(selectedProduct, conf, wizardData));


            // ToList runs BuildWrapper once per configuration right away. GenerateSolution
            // enumerates the wrappers in every round, and without materialising them a lazy
            // sequence would rebuild the wrappers and overwrite _dataObject on each pass.
            return productWrappers.ToList();
        }

        /// <summary>
        /// Looks up the series by name, expecting exactly one match, and creates two product
        /// instances of it in metric units. The first goes into the wrapper; the second replaces
        /// _dataObject and serves as the reference in IsValidProduct. A selected product copies its
        /// ordercode state onto both; otherwise None and Round casings get a default for option
        /// "01"/"01", and other casings keep their defaults.
        /// </summary>
        protected WizardWrapper BuildWrapper(IProduct selectedProduct, SilencerConfigurationSettings configurationSettings, ProductSelectionData wizardData)
        {
            SerieLegacy serie = _serieRepository.Where(new EqualCondition(SerieLegacy.Column.Serie, configurationSettings.Serie)).Single();
            var product = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(serie.SerieID, systemOfUnits: CYSADEXSystemOfUnits.METRE);
            _dataObject = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(serie.SerieID, systemOfUnits: CYSADEXSystemOfUnits.METRE);

            if (selectedProduct != null)
            {
                ServiceLocator.Current.GetInstance<IOCService>().SetState(product.Ordercode, selectedProduct.Data.OrdercodeState);
                ServiceLocator.Current.GetInstance<IOCService>().SetState(_dataObject.Ordercode, selectedProduct.Data.OrdercodeState);
            }
            else
            {
                //NOTE: Case default option for new product
                switch (configurationSettings.CasingType)
                {
                    case AttenuatorType.None:
                        product.Ordercode.GetOptionByReference("01", "01")?.SetCurrent("none");
                        _dataObject.Ordercode.GetOptionByReference("01", "01")?.SetCurrent("none");
                        break;
                    case AttenuatorType.Round:
                        product.Ordercode.GetOptionByReference("01", "01")?.SetCurrent("OL");
                        _dataObject.Ordercode.GetOptionByReference("01", "01")?.SetCurrent("OL");
                        break;
                }
            }

            // Only the reference instance gets the fixed width here, and only when a product was
            // passed in and it is an attenuator; GenerateSolution sets the same option on the
            // wrapper's product for each variant.
            if (wizardData.WidthIsFixed)
            {
                //NOTE: only for widthfixed/availableand attenuator, because at this point the fork serie hasn't been applied
                if (selectedProduct?.Ordercode.ProductType == "Attenuator")
                {
                    var widthOption = _dataObject.Ordercode.GetOptionByReference("02", "01");
                    widthOption?.SetCurrentSignatureValue(wizardData.WidthMax.Value * 1000, true);
                }
            }

            return new WizardWrapper(product, configurationSettings);
        }

        /// <summary>
        /// Rejects a wrapper whose weight is 0 or NaN; a null Weight is rejected too, because the
        /// ?? turns it into NaN. When a product is being edited and the wrapper has constant
        /// references, each candidate part holding referenced options must have one such option
        /// whose part key, key and current presentation all match the reference product. TrueForAll
        /// returns true on an empty list, so a candidate with no referenced options passes.
        /// </summary>
        private bool IsValidProduct(WizardWrapper genericProduct)
        {
            if (genericProduct.Weight?.Value == 0 || double.IsNaN(genericProduct.Weight?.Value ?? double.NaN))
            {
                return false;
            }

            if (!_isWizard && _dataObject != null && genericProduct.ConstantReferences != null)
            {
                // For each part of the reference product, collects the options named in
                // ConstantReferences and drops parts that have none.
                var baseOrdercodeState = _dataObject.Ordercode.GetParts().Select(p => p.GetOptions().Where(x => genericProduct.ConstantReferences.Exists(r => r.PartKey.Equals(x.Parent.Key) && r.OptionKey.Equals(x.Key)))).Where(r => r.Any()).ToList();
                return genericProduct.Product.Ordercode.GetParts()
                                   .Select(p => p.GetOptions().Where(x => genericProduct.ConstantReferences
                                                                          .Exists(r => r.PartKey.Equals(x.Parent.Key) && r.OptionKey.Equals(x.Key))))
                                   .Where(r => r.Any()).ToList()
                                   .TrueForAll(x => x.Any(y => baseOrdercodeState.Exists(b => b.Any(o => o.Key.Equals(y.Key) && o.Parent.Key.Equals(y.Parent.Key) && o.CurrentPresentation.Equals(y.CurrentPresentation)))));
            }

            return true;
        }

        /// <summary>
        /// Circular requests must fit diameter and length before the general product check. A fixed
        /// value must equal the maximum times 1000; otherwise it may not exceed it. With
        /// DiameterMax 0.4 and a fixed diameter, SlotWidth must be exactly 400. The (int) cast
        /// drops any fraction of the product. Rectangular requests go straight to IsValidProduct,
        /// and their sizes are checked later in CheckSizes.
        /// </summary>
        protected bool PreValidation(ProductSelectionData wizardData, WizardWrapper genericProduct)
        {
            if (wizardData.IsCircularType)
            {
                if ((wizardData.DiameterIsFixed && genericProduct.SlotWidth == (int)(wizardData.DiameterMax.Value * 1000)) ||
                    (!wizardData.DiameterIsFixed && genericProduct.SlotWidth <= (int)(wizardData.DiameterMax.Value * 1000)))
                {
                    if ((wizardData.CircularLengthIsFixed && genericProduct.Length == (int)(wizardData.CircularLengthMax.Value * 1000)) ||
                         (!wizardData.CircularLengthIsFixed && genericProduct.Length <= (int)(wizardData.CircularLengthMax.Value * 1000)))
                    {
                        return IsValidProduct(genericProduct);
                    }
                }
                return false;
            }

            return IsValidProduct(genericProduct);
        }

        /// <summary>
        /// Returns true when the candidate breaks a size rule, which marks it as a wrong result.
        /// For width, height and length in that order, a fixed dimension must equal the maximum
        /// times 1000, and a free one may not exceed it. With HeightMax 0.5 and a free height, a
        /// height of 600 fails because 600 &gt; 500.
        /// </summary>
        private bool CheckSizes(ProductSelectionData wizardData, WizardWrapper genericProduct)
        {
            if (wizardData.WidthIsFixed && genericProduct.Width != (int)(wizardData.WidthMax.Value * 1000))
            {
                return true;
            }
            if (!wizardData.WidthIsFixed && genericProduct.Width > (int)(wizardData.WidthMax.Value * 1000))
            {
                return true;
            }
            if (wizardData.HeightIsFixed && genericProduct.Height != (int)(wizardData.HeightMax.Value * 1000))
            {
                return true;
            }
            if (!wizardData.HeightIsFixed && genericProduct.Height > (int)(wizardData.HeightMax.Value * 1000))
            {
                return true;
            }
            if (wizardData.LengthIsFixed && genericProduct.Length != (int)(wizardData.LengthMax.Value * 1000))
            {
                return true;
            }
            if (!wizardData.LengthIsFixed && genericProduct.Length > (int)(wizardData.LengthMax.Value * 1000))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Fails when the air velocity exceeds the requested maximum, or when any involved octave
        /// band has a NaN insertion loss or falls below the requested attenuation. A NaN velocity
        /// does not fail the first test, because comparisons with NaN are false. Bands that are not
        /// involved are ignored.
        /// </summary>
        private bool PostValidation(ProductSelectionData wizardData, WizardWrapper genericProduct)
        {
            if (genericProduct.AirVelocityProperty.Value > wizardData.AirVelocityValue)
            {
                return false;
            }
            if (wizardData.InvolveAttenuationAt63Hz)
            {
                // Both the product's value and the requested value are rounded with the product
                // band's Precision before comparing, so small differences below that precision do
                // not reject a candidate.
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band63Hz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band63Hz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band63Hz].Precision) <
                     wizardData.AttenuationAt63Hz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band63Hz].Precision))
                {
                    return false;
                }
            }

            if (wizardData.InvolveAttenuationAt125Hz)
            {
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band125Hz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band125Hz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band125Hz].Precision) <
                     wizardData.AttenuationAt125Hz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band125Hz].Precision))
                {
                    return false;
                }
            }

            if (wizardData.InvolveAttenuationAt250Hz)
            {
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band250Hz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band250Hz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band250Hz].Precision) <
                     wizardData.AttenuationAt250Hz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band250Hz].Precision))
                {
                    return false;
                }
            }

            if (wizardData.InvolveAttenuationAt500Hz)
            {
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band500Hz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band500Hz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band500Hz].Precision) <
                     wizardData.AttenuationAt500Hz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band500Hz].Precision))
                {
                    return false;
                }
            }

            if (wizardData.InvolveAttenuationAt1kHz)
            {
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band1kHz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band1kHz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band1kHz].Precision) <
                     wizardData.AttenuationAt1kHz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band1kHz].Precision))
                {
                    return false;
                }
            }

            if (wizardData.InvolveAttenuationAt2kHz)
            {
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band2kHz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band2kHz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band2kHz].Precision) <
                     wizardData.AttenuationAt2kHz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band2kHz].Precision))
                {
                    return false;
                }
            }
            if (wizardData.InvolveAttenuationAt4kHz)
            {
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band4kHz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band4kHz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band4kHz].Precision) <
                     wizardData.AttenuationAt4kHz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band4kHz].Precision))
                {
                    return false;
                }
            }
            if (wizardData.InvolveAttenuationAt8kHz)
            {
                if (double.IsNaN(genericProduct.InsertionLossProperty[eOctavos.Band8kHz].Value) ||
                     genericProduct.InsertionLossProperty[eOctavos.Band8kHz].Value.round(genericProduct.InsertionLossProperty[eOctavos.Band8kHz].Precision) <
                     wizardData.AttenuationAt8kHz.Value.round(genericProduct.InsertionLossProperty[eOctavos.Band8kHz].Precision))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Copies the wrapper's current values into a new result. The wrapper is reused for every
        /// variant and configuration, so these values must be read now. For circular requests the
        /// slot width doubles as the width, both in the Width field and in the Key. The Key for
        /// series X, slot 200, width 600 and 3 splitters reads X_200_600_3 followed by the
        /// ordercode. Index stays 0 until GenerateSolution numbers the result, and the price fields
        /// are left empty.
        /// </summary>
        protected WizardDataResult AddGenericSilencersToResults(WizardWrapper product, ProductSelectionData wizardData)
        {
            var wizardResult = new WizardDataResult
            {
                Product = product.Product.Data.CloneDataContract(),
                OrderCode = product.Product.Ordercode.CurrentPresentation,
                Thickness = product.Thickness,
                Splitters = product.Splitters,
                SlotWidth = product.SlotWidth,
                NominalSize = product.SlotWidth,
                Width = wizardData.IsCircularType ? product.SlotWidth : product.Width,
                Height = product.Height,
                Length = product.Length,
                PressureDrop = product.PressureDropProperty.Value,
                LWa = product.LWaProperty.Value,
                AirVelocity = product.AirVelocityProperty.Value,
                VolumeFlow = wizardData.AirVolumeFlowValue,
                Db63Hz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band63Hz].Value, product.InsertionLossProperty[eOctavos.Band63Hz].DisplayValue),
                Db125Hz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band125Hz].Value, product.InsertionLossProperty[eOctavos.Band125Hz].DisplayValue),
                Db250Hz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band250Hz].Value, product.InsertionLossProperty[eOctavos.Band250Hz].DisplayValue),
                Db500Hz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band500Hz].Value, product.InsertionLossProperty[eOctavos.Band500Hz].DisplayValue),
                Db1kHz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band1kHz].Value, product.InsertionLossProperty[eOctavos.Band1kHz].DisplayValue),
                Db2kHz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band2kHz].Value, product.InsertionLossProperty[eOctavos.Band2kHz].DisplayValue),
                Db4kHz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band4kHz].Value, product.InsertionLossProperty[eOctavos.Band4kHz].DisplayValue),
                Db8kHz = new KeyValuePair<double, string>(product.InsertionLossProperty[eOctavos.Band8kHz].Value, product.InsertionLossProperty[eOctavos.Band8kHz].DisplayValue),
                TotalPrice = "",
                PriceState = "",
                Index = 0,
                Serie = product.Serie,
                SerieAlias = product.SerieAlias,
                ResonatorConstruction = product.ResonatorConstruction,
                HasPerforationPlate = product.HasPerforationPlate,
                PriceKey = product.Product.Ordercode.CurrentPresentationUnmodified,
                Key = $"{product.Serie}_{product.SlotWidth}_{(wizardData.IsCircularType ? product.SlotWidth : product.Width)}_{product.Splitters}_{product.Product.Ordercode.CurrentPresentation}",
                SplitInfo = product.Product.GetSplitInfo(product.Product.Ordercode),
                Weight = product.Weight.Value,
            };

            return wizardResult;
        }

        /// <summary>
        /// Turns each result into a string array indexed by the integer value of each header. The
        /// array is as long as the header enum, so this assumes the values run from 0 without gaps.
        /// NaN weight, pressure drop, sound power and velocity are shown as 0, and the price is
        /// always a translated placeholder.
        /// </summary>
        public SortedList<string, string[]> GenericWizardResultToResult(ProductSelectionData wizardData, SortedList<string, WizardDataResult> wizardResults)
        {
            var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            var units = new clsUnits(SettingsTransporter.GetSystemOfUnitsShortCut());
            var results = new SortedList<string, string[]>();
            foreach (var wizardDatResult in wizardResults)
            {
                var item = new string[Enum.GetValues(typeof(SilencersHeaders.eHeaders)).Length];

                item[(int)SilencersHeaders.eHeaders.Ordercode] = wizardDatResult.Value.OrderCode;
                item[(int)SilencersHeaders.eHeaders.IOC] = OCService.GetInstance().GetSerializedState(wizardDatResult.Value.Product.OrdercodeState);
                item[(int)SilencersHeaders.eHeaders.SplThickness] = wizardDatResult.Value.Thickness.ToString();
                item[(int)SilencersHeaders.eHeaders.SplAmount] = wizardDatResult.Value.Splitters.ToString();
                item[(int)SilencersHeaders.eHeaders.NominalSize] = wizardDatResult.Value.NominalSize.ToString();
                item[(int)SilencersHeaders.eHeaders.Width] = wizardDatResult.Value.Width.ToString();
                item[(int)SilencersHeaders.eHeaders.Height] = wizardDatResult.Value.Height.ToString();
                item[(int)SilencersHeaders.eHeaders.Length] = wizardDatResult.Value.Length.ToString();
                // Weight is the only value formatted with an explicit third argument of 0; the
                // other calls pass the default limit.
                item[(int)SilencersHeaders.eHeaders.Weight] = units.DisplayValue(double.IsNaN(wizardDatResult.Value.Weight) ? 0.0 : wizardDatResult.Value.Weight, clsUnits.eUnit.weight_wet, 0);
                item[(int)SilencersHeaders.eHeaders.PressureDrop] = units.DisplayValue(double.IsNaN(wizardDatResult.Value.PressureDrop) ? 0.0 : wizardDatResult.Value.PressureDrop, clsUnits.eUnit.air_pressure_delta_supply_exhaust, default(clsUnits.eLimit));
                item[(int)SilencersHeaders.eHeaders.LWA] = units.DisplayValue(double.IsNaN(wizardDatResult.Value.LWa) ? 0.0 : wizardDatResult.Value.LWa, clsUnits.eUnit.power_level_weighted_no_unit, default(clsUnits.eLimit));
                item[(int)SilencersHeaders.eHeaders.v_Slot] = units.DisplayValue(double.IsNaN(wizardDatResult.Value.AirVelocity) ? 0.0 : wizardDatResult.Value.AirVelocity, clsUnits.eUnit.velocity_air_speed, default(clsUnits.eLimit));
                // Walks the headers from dB63Hz to dB8kHz by incrementing the enum, which relies
                // on the eight band headers being consecutive. Any other value in that range would
                // match no case and leave its cell null.
                for (SilencersHeaders.eHeaders header = SilencersHeaders.eHeaders.dB63Hz; header <= SilencersHeaders.eHeaders.dB8kHz; header++)
                {
                    switch (header)
                    {
                        case SilencersHeaders.eHeaders.dB63Hz:
                            // Only infinite insertion losses are replaced by 0 here; NaN values
                            // are passed to DisplayValue unchanged.
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db63Hz.Key) ? 0.0 : wizardDatResult.Value.Db63Hz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                        case SilencersHeaders.eHeaders.dB125Hz:
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db125Hz.Key) ? 0.0 : wizardDatResult.Value.Db125Hz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                        case SilencersHeaders.eHeaders.dB250Hz:
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db250Hz.Key) ? 0.0 : wizardDatResult.Value.Db250Hz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                        case SilencersHeaders.eHeaders.dB500Hz:
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db500Hz.Key) ? 0.0 : wizardDatResult.Value.Db500Hz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                        case SilencersHeaders.eHeaders.dB1kHz:
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db1kHz.Key) ? 0.0 : wizardDatResult.Value.Db1kHz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                        case SilencersHeaders.eHeaders.dB2kHz:
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db2kHz.Key) ? 0.0 : wizardDatResult.Value.Db2kHz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                        case SilencersHeaders.eHeaders.dB4kHz:
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db4kHz.Key) ? 0.0 : wizardDatResult.Value.Db4kHz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                        case SilencersHeaders.eHeaders.dB8kHz:
                            item[(int)header] = units.DisplayValue(double.IsInfinity(wizardDatResult.Value.Db8kHz.Key) ? 0.0 : wizardDatResult.Value.Db8kHz.Key, clsUnits.eUnit.insertion_loss, default(clsUnits.eLimit));
                            break;
                    }
                }
                item[(int)SilencersHeaders.eHeaders.TotalPrice] = translatingService.Translate("on request");
                item[(int)SilencersHeaders.eHeaders.Pricestate] = "";
                item[(int)SilencersHeaders.eHeaders.Index] = wizardDatResult.Value.Index.ToString();
                item[(int)SilencersHeaders.eHeaders.Serie] = wizardDatResult.Value.Serie;
                item[(int)SilencersHeaders.eHeaders.SerieAlias] = wizardDatResult.Value.SerieAlias;
                item[(int)SilencersHeaders.eHeaders.Key] = wizardDatResult.Key;
                item[(int)SilencersHeaders.eHeaders.PriceKey] = wizardDatResult.Value.PriceKey;

                // Rows keep the key of their source result.
                if (!results.ContainsKey(wizardDatResult.Key))
                {
                    results.Add(wizardDatResult.Key, item);
                }
            }
            return results;
        }

        #endregion ProductHelpers

        #endregion Protected Methods
    }
}
