/*
 * Models one configured product, built from a definition, stored product data and an order code,
 * and keeps its technical properties, strategies, data loaders, formulas, accessories and
 * calculator in step. The constructor builds these in a fixed order: data and accessory selection
 * first, then properties with unit conversion, formulas, loaders and strategies, and finally the
 * stored or default strategy. After that, changes arrive through order-code events, property Value
 * changes, accessory Calculated events and unit-system messages, and most of them end in
 * Calculate. Calculate runs the current strategy's Calculator with property handlers detached.
 * CalculationState decides whether any calculation runs, and Dispose removes the subscriptions
 * this object made.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;
using CommonServiceLocator;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.CrossPlatform.Transporters;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Service;
using CYSADEX.Data.Product.Models;
using NLog;

namespace CYSADEX.Business.Product.Objects
{
    public class Product : BusinessObjectBase<ProductDefinitionData>, IProduct
    {
        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(Product).FullName);
        private static readonly string LogTypeName = "Product";

        public event EventHandler<OrderCodeChangedEventArgs> OrdercodeChanged;

        protected void OnOrdercodeChanged(OrderCodeChangedEventArgs args)
        {
            OrdercodeChanged?.Invoke(this, args);
        }

        public event EventHandler<ProductInputChangedEventArgs> InputChanged;

        protected void OnInputChanged(ITechnicalProperty property)
        {
            InputChanged?.Invoke(this, new ProductInputChangedEventArgs(property));
        }

        public event EventHandler<ProductStrategyChangedEventArgs> StrategyChanged;

        /// <summary>
        /// Refreshes the applicable strategy list and the accessories before subscribers are told,
        /// so handlers see the product already adjusted to the new strategy.
        /// </summary>
        protected void OnStrategyChanged(IStrategy strategy)
        {
            UpdateStrategies();
            UpdateAccessories();

            StrategyChanged?.Invoke(this, new ProductStrategyChangedEventArgs(strategy.Id, strategy.Name));
        }

        public event EventHandler<EventArgs> Calculated;

        /// <summary>
        /// Raised by both Calculate overloads after a successful calculator run; attached parent
        /// products listen to it through Accessory_Calculated.
        /// </summary>
        protected void OnCalculated()
        {
            Calculated?.Invoke(this, new EventArgs());
        }

        public event EventHandler<EventArgs> AccessoryChanged;

        /// <summary>
        /// Recalculates before raising AccessoryChanged, so subscribers read results that already
        /// include the new accessory set.
        /// </summary>
        protected void OnAccessoryChanged()
        {
            Calculate();

            AccessoryChanged?.Invoke(this, new EventArgs());
        }

        /// <summary>
        /// Only these two states make SetCalculationState trigger a calculation. Switching to
        /// Deactivated or ActivatedWithoutSolvers changes the state without calculating.
        /// </summary>
        private HashSet<CalculationState> StatesThatPerformCaculation = new HashSet<CalculationState>
        {
            CalculationState.Activated,
            CalculationState.ActivatedOnlyDependentItems
        };

        /// <summary>
        /// The ordering below matters: the factory and Root must be set before InitData and the
        /// Init* helpers, because accessory fixing uses the factory and every strategy, formula,
        /// loader and set is built against Root.
        /// </summary>
        internal Product(ProductDefinitionData definition, ProductData data, IOrderCode ordercode, bool initial,
                         IProductFactory factory, Country country, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Undefined, UnitsHelper unitsHelper = null) : base(definition, null)
        {
            string method = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, method);
            var sw = Stopwatch.StartNew();

            _factory = factory;
            _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            Root = this;
            Country = country;

            // Starts as Activated, so the Deactivated and Activated switch inside Convert during
            // InitTechnicalProperties really changes state; at that point no strategies exist yet,
            // so CanCalculate returns false and nothing is calculated.
            _CalculationState = CalculationState.Activated;

            _Accessories = new Dictionary<Guid, IProduct>();
            _AccessoriesReadOnly = new ReadOnlyDictionary<Guid, IProduct>(_Accessories);

            InitData(data, ordercode);
            InitTechnicalProperties(data.TechnicalPropertySets, systemOfUnits);
            InitFormulas();
            InitDataLoaders();
            InitStrategies();

            // With no stored strategy, the applicable one named "Default" is used, else the first
            // applicable one. Assigning StrategyId goes through its setter, which applies the
            // strategy with calculation. First throws if no strategy is applicable, and
            // SingleOrDefault throws if two are named "Default".
            if (this._Data.StrategyId == Guid.Empty)
            {
                this.StrategyId = (this.Strategies.SingleOrDefault(s => s.Name == "Default") ?? this.Strategies.First()).Id;
            }
            else
            {
                // A stored id must match exactly one applicable strategy or Single throws. The
                // strategy is applied directly, calculating only for a new product (initial is
                // true).
                this.ApplyStrategy(this.Strategies.Single(s => s.Id == this._Data.StrategyId), initial);
            }

            if (initial)
            {
                // Initial loaders run only for a new product; a cloned or restored product keeps
                // the values it already carries.
                this.ExecuteInitialLoaders();
            }

            // Runs after the strategy is applied, because the calculator items it executes come
            // from the calculator that ApplyStrategy creates.
            UpdateExternalValidations();

            // An explicit unit system also becomes the global order-code formatter setting, and
            // every order-code option that has a unit is told directly, so option values match the
            // converted properties.
            if (systemOfUnits != CYSADEXSystemOfUnits.Undefined)
            {
                ServiceLocator.Current.GetInstance<IOCService>().OCFormatter.SystemOfUnits = systemOfUnits;
                var segmentOptions = ordercode.GetParts().SelectMany(p => p.GetOptions()).OfType<OrderCodeOption>().Where(o => o.Unit != Core.Model.Enumeration.OptionUnit.None);
                var changeMessage = new SystemOfUnitsChangedMessage(new SystemOfUnits { CYSADEXSystemOfUnits = systemOfUnits });
                foreach (var segmentOption in segmentOptions)
                {
                    segmentOption.SystemOfUnitsChanged(changeMessage);
                }
            }

            // Later unit-system messages convert this product through SystemOfUnitsChanged;
            // Dispose removes this subscription again.
            ServiceLocator.Current.GetInstance<INotificationService>().AddSubscriber<SystemOfUnitsChangedMessage>(this.SystemOfUnitsChanged);

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, method, sw.Elapsed);
        }

        private void InitData(ProductData data, IOrderCode ordercode)
        {
            this._Data = data;
            this._Ordercode = ordercode;
            // Both handlers are attached here and moved to any new order code by the Ordercode
            // setter, and Dispose detaches them.
            this._Ordercode.OrdercodeChanged += this.Ordercode_OrdercodeChanged;
            this._Ordercode.Changed += this.Ordercode_Changed;

            this.FixAccessorySelection();
            // The read-only wrapper is a view over the live dictionary, so later adds and removes
            // in AccessorySelection show through it. It must be created after
            // FixAccessorySelection, which may replace a null dictionary.
            this._AccessorySelectionReadOnly = new ReadOnlyDictionary<Guid, AccessorySelectionData>(this._Data.AccessorySelection);
        }

        /// <summary>
        /// Completes stored selection entries once: AccessoryGroupId from the key, SerieId parsed
        /// from the stored order-code state, and AccessoryId from the single definition that
        /// matches the series, the current quantity factor and the condition. Example: key G with
        /// state SerieId "42" gives SerieId 42 and the id of G's only definition with ChildSeriesId
        /// 42.
        /// </summary>
        private void FixAccessorySelection()
        {
            if (this._Data.AccessorySelection == null)
            {
                this._Data.AccessorySelection = new Dictionary<Guid, AccessorySelectionData>();
            }

            if (this._Data.AccessorySelection.Count == 0)
            {
                return;
            }

            var accDefs = this._factory.GetAccessoryDefinitions(this._Ordercode.SerieId);

            foreach (var entry in this._Data.AccessorySelection)
            {
                // FIXED_ID in Id marks an entry as already completed, so each entry is processed
                // only once even though products are rebuilt from the same data.
                if (entry.Value.Id == Product.FIXED_ID)
                {
                    continue;
                }

                try
                {
                    entry.Value.AccessoryGroupId = entry.Key;
                    entry.Value.SerieId = int.Parse(entry.Value.OrdercodeState.SerieId);

                    // A missing group key throws, and SingleOrDefault throws on more than one
                    // match. Both are caught below, and then the entry is not marked and is tried
                    // again on the next construction.
                    var accDef = accDefs[entry.Key].Accessories
                    .SingleOrDefault(d => entry.Value.SerieId == d.ChildSeriesId &&
                    entry.Value.QuantityFactor == d.GetQuantityFactor((IProduct)this) &&
                    (d.Conditon == null || d.Conditon((IProduct)this)));

                    // When no definition matches, AccessoryId keeps its old value but the entry is
                    // still marked as fixed.
                    if (accDef != null)
                    {
                        entry.Value.AccessoryId = accDef.Id;
                    }

                    entry.Value.Id = Product.FIXED_ID;
                }
                catch (Exception ex)
                {
                    if (Log.IsErrorEnabled)
                    {
                        Log.Error(ex);
                    }
                }
            }
        }

        /// <summary>
        /// Builds one TechnicalPropertySet for each definition set, paired with the single data set
        /// of the same id. It then flattens all properties into one list and an id index,
        /// subscribing to each property's changes. Any failure is logged and rethrown, so the
        /// product cannot be constructed.
        /// </summary>
        private void InitTechnicalProperties(IList<TechnicalPropertySetData> data, CYSADEXSystemOfUnits systemOfUnits)
        {
            this._AllTechnicalProperties = new List<ITechnicalProperty>();
            this._TechnicalPropertyByIdDict = new Dictionary<Guid, ITechnicalProperty>();

            this._TechnicalPropertySets = new ObservableCollection<ITechnicalPropertySet>();
            this._TechnicalPropertySetsInput = new ObservableCollection<ITechnicalPropertySet>();
            this._TechnicalPropertySetsInputFilter = new ObservableCollection<ITechnicalPropertySet>();
            this._TechnicalPropertySetsInternal = new ObservableCollection<ITechnicalPropertySet>();
            this._TechnicalPropertySetsOutput = new ObservableCollection<ITechnicalPropertySet>();
            this._TechnicalPropertySetsOutputAcoustic = new ObservableCollection<ITechnicalPropertySet>();

            if (this.Definition.TechnicalPropertySets != null && this.Definition.TechnicalPropertySets.Count > 0)
            {
                foreach (var tpsDefinition in this.Definition.TechnicalPropertySets)
                {
                    try
                    {
                        TechnicalPropertySetData tpsData;

                        switch (tpsDefinition.Type)
                        {
                            case (int)TechnicalPropertySetType.Standard:
                            case (int)TechnicalPropertySetType.AcousticResult:
                            case (int)TechnicalPropertySetType.AcousticOctave:
                                tpsData = data.Single(d => d.TechnicalPropertySetId == tpsDefinition.Id);

                                this._TechnicalPropertySets.Add(new TechnicalPropertySet(tpsDefinition, tpsData, this.Root));

                                break;

                            default:
                                // Only the three listed set types are accepted; any other type
                                // fails construction after being logged.
                                throw new InvalidOperationException();
                        }
                    }
                    catch (Exception ex)
                    {
                        if (Log.IsErrorEnabled)
                        {
                            Log.Error(ex);
                        }

                        throw;
                    }
                }

                foreach (var tps in this._TechnicalPropertySets)
                {
                    foreach (var tp in tps.Properties)
                    {
                        tp.PropertyChanged += this.AllPropertiesProperty_PropertyChanged;
                        this._AllTechnicalProperties.Add(tp);
                        // Property ids must be unique across all sets, because Dictionary.Add
                        // throws on a duplicate key.
                        this._TechnicalPropertyByIdDict.Add(tp.Id, tp);
                    }
                }
            }

            // Properties are converted to the requested unit system, or to the one from the
            // settings when none is given. Convert returns at once when the data already records
            // that system.
            this.Convert(systemOfUnits == CYSADEXSystemOfUnits.Undefined ? SettingsTransporter.GetSystemOfUnits() : systemOfUnits);
        }

        private void InitFormulas()
        {
            this._Formulas = new ObservableCollection<IFormula>();

            if (this.Definition.Formulas != null && this.Definition.Formulas.Count > 0)
            {
                foreach (var formulaDefinition in this.Definition.Formulas)
                {
                    this._Formulas.Add(new Formula(formulaDefinition, this.Root));
                }
            }
        }

        /// <summary>
        /// Keeps every strategy in Sort order in _AllStrategies and exposes only those whose
        /// Applicable is true right now. UpdateStrategies repeats the filter after later order-code
        /// or strategy changes.
        /// </summary>
        private void InitStrategies()
        {
            this._AllStrategies = new List<IStrategy>();
            this._Strategies = new ObservableCollection<IStrategy>();

            if (this.Definition.Strategies != null && this.Definition.Strategies.Count > 0)
            {
                foreach (var s in this.Definition.Strategies.OrderBy(s => s.Sort))
                {
                    this._AllStrategies.Add(new Strategy(s, this.Root));
                }
            }

            foreach (var s in this._AllStrategies)
            {
                if ((s as Strategy).Applicable)
                {
                    this._Strategies.Add(s);
                }
            }
        }

        /// <summary>
        /// Splits loader definitions by their Initial flag: initial loaders run once at
        /// construction, and the others are reset before every calculation.
        /// </summary>
        private void InitDataLoaders()
        {
            this._Loaders = new ObservableCollection<IDataLoader>();
            this._InitialLoaders = new ObservableCollection<IDataLoader>();

            if (this.Definition.Loaders != null && this.Definition.Loaders.Count > 0)
            {
                foreach (var l in this.Definition.Loaders.Where(dl => !dl.Initial))
                {
                    this._Loaders.Add(new DataLoader(l, this.Root));
                }

                foreach (var l in this.Definition.Loaders.Where(dl => dl.Initial))
                {
                    this._InitialLoaders.Add(new DataLoader(l, this.Root));
                }
            }
        }

        /// <summary>
        /// Pushes each initial loader's value into the mapped target of each mapped property. A
        /// mapping to a property id that is not in the index throws from the dictionary indexer.
        /// </summary>
        private void ExecuteInitialLoaders()
        {
            foreach (var loader in this._InitialLoaders.OfType<DataLoader>())
            {
                ITechnicalPropertyDataSource tpds = loader;

                foreach (var m in loader.Definition.Mappings)
                {
                    var tp = (TechnicalProperty)this.TechnicalPropertiesByIdDict[m.TechnicalPropertyId];

                    tpds.SetValue(tp, (TechnicalPropertyTarget)m.Target);
                }
            }
        }

        /// <summary>
        /// Runs only the calculator items that write ValueMin or ValueMax and have a source, so
        /// input limits are refreshed without a full calculation. One failing item is logged and
        /// the rest still run.
        /// </summary>
        public void UpdateExternalValidations()
        {
            foreach (var ci in this.AllCalculatorItems.Where(c =>
                (c.TargetTargetEnum == TechnicalPropertyTarget.ValueMin || c.TargetTargetEnum == TechnicalPropertyTarget.ValueMax) && c.HasSource))
            {
                try
                {
                    ci.Execute();
                }
                catch (Exception ex)
                {
                    if (Log.IsErrorEnabled)
                    {
                        Log.Error(ex);
                    }
                }
            }
        }

        #region Object interface ================================================================

        public ProductData Data
        {
            get { return this._Data; }
        }

        public Country Country { get; }

        public IOrderCode Ordercode
        {
            get { return this._Ordercode; }
            // The swap happens only when the presentation differs or when the current order code
            // holds any signature whose presentation starts with "NCALC". Otherwise the new value
            // is ignored.
            set
            {
                if (this._Ordercode.CurrentPresentation != value.CurrentPresentation ||
                    this._Ordercode.GetParts()?.SelectMany(p => p?.GetOptions())?.SelectMany(o => o?.GetSignatures() ?? Enumerable.Empty<ISignature>())?.Count(s => s?.Presentation?.StartsWith("NCALC") == true) > 0 == true)
                {
                    this.NotifyPropertyChanging("Ordercode");
                    // Handlers come off the old order code before the swap and go onto the new one
                    // only after UpdateAfterOCChange, so events the new order code raises during
                    // the update are not handled here.
                    this._Ordercode.OrdercodeChanged -= this.Ordercode_OrdercodeChanged;
                    this._Ordercode.Changed -= this.Ordercode_Changed;
                    this._Ordercode = value;
                    this.UpdateAfterOCChange();
                    this._Ordercode.OrdercodeChanged += this.Ordercode_OrdercodeChanged;
                    this._Ordercode.Changed += this.Ordercode_Changed;
                    this.NotifyPropertyChanged("Ordercode");
                }
            }
        }

        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInput
        {
            get { return this._TechnicalPropertySetsInput; }
        }

        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInputFilter
        {
            get { return this._TechnicalPropertySetsInputFilter; }
        }

        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInternal
        {
            get { return this._TechnicalPropertySetsInternal; }
        }

        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutput
        {
            get { return this._TechnicalPropertySetsOutput; }
        }

        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutputAcoustic
        {
            get { return this._TechnicalPropertySetsOutputAcoustic; }
        }

        public IList<ITechnicalProperty> AllTechnicalProperties
        {
            get { return this._AllTechnicalProperties; }
        }

        public IDictionary<Guid, ITechnicalProperty> TechnicalPropertiesByIdDict
        {
            get { return this._TechnicalPropertyByIdDict; }
            set { }
        }

        public IList<CalculatorItem> AllCalculatorItems
        {
            // Null until a strategy has been applied, because the calculator is created in
            // ApplyStrategy and set to null in Dispose.
            get { return this._Calculator?.SortedItems; }
        }

        public ObservableCollection<IStrategy> Strategies
        {
            get
            {
                return this._Strategies;
            }
        }

        public Guid StrategyId
        {
            get { return this._Data.StrategyId; }
            set
            {
                // Assigning the current id again does nothing. Otherwise the id resolves to an
                // applicable strategy, or to an applicable one with the same name
                // (case-insensitive) as the requested strategy, or to the first applicable one.
                // Example: a non-applicable "Fast" id falls back to an applicable "fast". First
                // throws when none is applicable.
                if (this._Data.StrategyId != value)
                {
                    NotifyPropertyChanging("StrategyId");

                    var strategy = this.Strategies.FirstOrDefault(s => s.Id == value);

                    if (strategy == null)
                    {
                        var someStrategyWithThisId = this._AllStrategies.FirstOrDefault(s => s.Id == value);

                        if (someStrategyWithThisId != null)
                        {
                            // new solvers may have been added
                            strategy = this.Strategies.FirstOrDefault(s => s.Name.Equals(someStrategyWithThisId.Name, StringComparison.InvariantCultureIgnoreCase));
                        }
                    }

                    if (strategy == null)
                    {
                        strategy = this.Strategies.First();
                    }

                    // The resolved id is stored, not the requested one, so reading StrategyId
                    // right after setting it can return a different id.
                    this._Data.StrategyId = strategy.Id;
                    // Applies with calculation, then OnStrategyChanged refreshes strategies and
                    // accessories. Because UpdateStrategies may set StrategyId again, this setter
                    // can re-enter once, but the nested call ends as soon as the id is applicable.
                    this.ApplyStrategy(strategy, true);
                    this.OnStrategyChanged(strategy);
                    this.NotifyPropertyChanged("StrategyId");
                }
            }
        }

        internal ObservableCollection<IFormula> Formulas
        {
            get { return this._Formulas; }
        }

        internal ObservableCollection<IDataLoader> DataLoaders
        {
            get { return this._Loaders; }
        }

        public ReadOnlyDictionary<Guid, IProduct> Accessories
        {
            get { return this._AccessoriesReadOnly; }
        }

        public ReadOnlyDictionary<Guid, AccessorySelectionData> AccessorySelection
        {
            get { return this._AccessorySelectionReadOnly; }
        }

        public string ProductUnitSystem
        {
            get { return this._Data.UnitSystem; }
            set { this._Data.UnitSystem = value; }
        }

        public string CurrentStrategyName
        {
            // Single throws if the current id is not among the applicable strategies, so read this
            // only after a strategy has been resolved.
            get { return this.Strategies.Single(s => s.Id == this.StrategyId).Name; }
        }

        public ITranslatingService TranslationService
        {
            get { return this._translationService; }
            set { this._translationService = value; }
        }

        public string ListFilterData
        {
            get { return this.Data.ListFilterData; }
            set { this.Data.ListFilterData = value; }
        }
        public bool? ReduceView
        {
            get { return this.Data.ReduceView; }
            set { this.Data.ReduceView = value; }
        }
        #endregion

        private void SystemOfUnitsChanged(SystemOfUnitsChangedMessage message)
        {
            this.Convert(message.SystemOfUnits.CYSADEXSystemOfUnits);
        }

        /// <summary>
        /// Converts every property to the target system and resets its thresholds while calculation
        /// is deactivated, then reactivates, which triggers one Calculate. A system already
        /// recorded in the data returns at once. An exception is logged and rethrown before
        /// reactivation, so the state stays Deactivated.
        /// </summary>
        public void Convert(CYSADEXSystemOfUnits targetSystem)
        {
            if (this._Data.UnitSystem == targetSystem.DeclaredName())
            {
                return;
            }

            this.SetCalculationState(CalculationState.Deactivated);

            try
            {
                // The cast requires every property to be a concrete TechnicalProperty.
                foreach (TechnicalProperty tp in this.AllTechnicalProperties.Cast<TechnicalProperty>())
                {
                    UnitsHelper.ConvertTechnicalProperty(targetSystem, tp);
                    ProductFactory.SetThresholds(tp);
                }
                // The unit system is recorded only after every property converted, so a failure
                // partway leaves the old name and a later Convert to the same system is not
                // skipped.
                this._Data.UnitSystem = targetSystem.DeclaredName();
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }
                throw;
            }

            this.SetCalculationState(CalculationState.Activated);
        }

        #region Product interface ==============================================================

        /// <summary>
        /// Handles a change made inside the current order code. SetValueOnly is cleared on the
        /// properties in the input-filter view, then strategies, accessories and results are
        /// refreshed before OrdercodeChanged is raised. The additional info is refreshed from the
        /// new outputs afterwards.
        /// </summary>
        private void Ordercode_OrdercodeChanged(IOrderCode sender, OrderCodeChangedEventArgs e)
        {
            foreach (var tps in this.TechnicalPropertySetsInputFilter.Where(x => x.Properties.Count > 0))
            {
                foreach (var tp in tps.Properties)
                {
                    ((TechnicalProperty)tp).SetValueOnly = false;
                }
            }
            this.UpdateAfterOCChange();
            this.OnOrdercodeChanged(e);
            this.UpdateOrderCodeAdditionalInfo();
            this.NotifyPropertyChanged("Ordercode");
        }

        public void Ordercode_Changed(IOrderCode sender, List<OrdercodeChangeInfo> changes)
        {
        }

        /// <summary>
        /// Reacts only to Value changes on Input or InputFilter properties, and ignores every
        /// change while _IgnoreTPChnages is set. Calculate detaches this handler during the
        /// calculator run, so values written by the calculator do not come back through here.
        /// </summary>
        private void AllPropertiesProperty_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (this._IgnoreTPChnages)
            {
                return;
            }

            ITechnicalProperty tp = sender as ITechnicalProperty;

            if (tp != null)
            {
                if (tp.Mode == TechnicalPropertyMode.Input || tp.Mode == TechnicalPropertyMode.InputFilter)
                {
                    if (e.PropertyName == "Value")
                    {
                        var accDefs = this._factory.GetAccessoryDefinitions(this.Ordercode.SerieId);

                        // Each attached accessory is synchronized with the changed input through
                        // its definition's SynchronizeProduct callback. An attached accessory
                        // without both a selection entry and a group definition throws
                        // InvalidOperationException.
                        foreach (var pair in this.Accessories)
                        {
                            {
                                AccessorySelectionData accessorySelection;
                                AccessoryGroupDefinition accessoryGroupDefinition;

                                if (this.AccessorySelection.TryGetValue(pair.Key, out accessorySelection) &&
                                    accDefs.TryGetValue(pair.Key, out accessoryGroupDefinition))
                                {
                                    var accs = accessoryGroupDefinition.Accessories
                                        .Where(a => a.ChildSeriesId == pair.Value.Ordercode.SerieId);

                                    AccessoryDefinition acc;

                                    // With one definition for the accessory's series that
                                    // definition is used; with several, the one whose current
                                    // quantity factor equals the stored selection's. First throws
                                    // if none matches.
                                    if (accs.Count() == 1)
                                    {
                                        acc = accs.First();
                                    }
                                    else
                                    {
                                        acc = accs.First(a => a.GetQuantityFactor((IProduct)this) == accessorySelection.QuantityFactor);
                                    }

                                    acc.SynchronizeProduct?.Invoke((IProduct)this, pair.Value);
                                }
                                else
                                {
                                    throw new InvalidOperationException();
                                }
                            }
                        }

                        // DoNotCalculate lets a property change skip the recalculation while
                        // InputChanged is still raised and the additional info is still refreshed.
                        if (!((TechnicalProperty)sender).DoNotCalculate)
                        {
                            this.Calculate();
                        }

                        this.OnInputChanged(tp);
                        ((TechnicalProperty)sender).SetValueOnly = false;

                        this.UpdateOrderCodeAdditionalInfo();
                    }
                }
            }
        }

        /// <summary>
        /// Copies each Output2OC property's displayed value into the order code's additional info
        /// whenever it differs from the stored "Property2OC" entry, and reapplies the order code's
        /// init rules once if anything was written.
        /// </summary>
        private void UpdateOrderCodeAdditionalInfo()
        {
            bool apl = false;

            var socListProps = this._AllTechnicalProperties.Where(x => x.Mode == TechnicalPropertyMode.Output2OC);

            foreach (var prop in socListProps)
            {
                double asDouble = double.NaN;
                string specPoint = this._Ordercode.GetAdditionalInfos().Where(x => x.Title == "Property2OC").FirstOrDefault()?.Value;
                string val = prop.DisplayValue;

                // Parses with the current culture first and falls back to the invariant culture,
                // so "1,5" under a comma-decimal culture and "1.5" both give 1.5. If both parses
                // fail, TryParse leaves 0, while an empty display value stays NaN.
                if (!string.IsNullOrEmpty(val) && !Double.TryParse(val, NumberStyles.Any, CultureInfo.CurrentCulture, out asDouble))
                {
                    Double.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, out asDouble);
                }

                // No stored entry always counts as a change. NaN never equals anything, so an
                // empty display value counts as changed whenever an entry exists.
                if (specPoint == null || (specPoint != null && Double.Parse(specPoint, CultureInfo.InvariantCulture) != asDouble))
                {
                    this._Ordercode.ClearParticularOrderCodeAdditionalInfo("Property2OC");
                    this._Ordercode.AddOrderCodeAdditionalInfo(prop.Name,
                                                        asDouble.ToString(CultureInfo.InvariantCulture),
                                                        prop.DisplayUnit);
                    apl = true;

                }
            }

            if (apl == true)
            {
                this._Ordercode.ApplyInitRules();
            }

        }

        /// <summary>
        /// Collects this object's own property validations, then each technical property set's
        /// recursive validations, in set order.
        /// </summary>
        public override IList<ValidationResult> ValidateAllRecursive()
        {
            var ret = new List<ValidationResult>();

            ret.AddRange(this.ValidateAllProperties());

            foreach (TechnicalPropertySet tps in this._TechnicalPropertySets)
            {
                ret.AddRange(tps.ValidateAllRecursive());
            }

            return ret;
        }

        /// <summary>
        /// Makes the target's accessories a copy of this product's. The target is first cleared
        /// silently, which disposes its current accessory products. Each selection is then cloned,
        /// together with a cloned accessory product where one is attached. With silent false the
        /// target recalculates once per added accessory.
        /// </summary>
        public void CopyAccessories(IProduct target, bool silent = false)
        {
            target.RemoveAllAccessories(true);

            foreach (var pair in this.Data.AccessorySelection)
            {
                IProduct clonedAccessory = null;

                if (this.Accessories.ContainsKey(pair.Key))
                {
                    clonedAccessory = this._factory.GetClonedProduct(this.Accessories[pair.Key]);
                }

                target.AddOrUpdateAccessory(pair.Value.CloneDataContract(), clonedAccessory, silent);
            }
        }

        /// <summary>
        /// Upserts the selection under its AccessoryGroupId, then attaches, replaces or, when
        /// accessory is null, detaches the accessory product. A null accessory removes the product
        /// but keeps the selection. Moving the Calculated subscription with the product keeps
        /// exactly one handler on each attached accessory.
        /// </summary>
        public void AddOrUpdateAccessory(AccessorySelectionData accessoryData, IProduct accessory, bool silent = false)
        {
            if (this.Data.AccessorySelection.ContainsKey(accessoryData.AccessoryGroupId))
            {
                this.Data.AccessorySelection[accessoryData.AccessoryGroupId] = accessoryData;
            }
            else
            {
                this.Data.AccessorySelection.Add(accessoryData.AccessoryGroupId, accessoryData);
            }

            if (accessory != null)
            {
                if (this._Accessories.ContainsKey(accessoryData.AccessoryGroupId))
                {
                    this._Accessories[accessoryData.AccessoryGroupId].Calculated -= this.Accessory_Calculated;
                    this._Accessories[accessoryData.AccessoryGroupId] = accessory;
                    this._Accessories[accessoryData.AccessoryGroupId].Calculated += this.Accessory_Calculated;
                }
                else
                {
                    this._Accessories.Add(accessoryData.AccessoryGroupId, accessory);
                    this._Accessories[accessoryData.AccessoryGroupId].Calculated += this.Accessory_Calculated;
                }
            }
            else if (this._Accessories.ContainsKey(accessoryData.AccessoryGroupId))
            {
                this._Accessories[accessoryData.AccessoryGroupId].Calculated -= this.Accessory_Calculated;
                this._Accessories.Remove(accessoryData.AccessoryGroupId);
            }

            if (!silent)
            {
                this.OnAccessoryChanged();
            }
        }

        /// <summary>
        /// Same attach, replace or detach logic as AddOrUpdateAccessory, but AccessorySelection is
        /// left as it is, for restoring products whose selection data is already in place.
        /// </summary>
        public void AddOrUpdateAccessoryForRestore(Guid accessoryGroupId, IProduct accessory, bool silent = false)
        {
            if (accessory != null)
            {
                if (this._Accessories.ContainsKey(accessoryGroupId))
                {
                    this._Accessories[accessoryGroupId].Calculated -= this.Accessory_Calculated;
                    this._Accessories[accessoryGroupId] = accessory;
                    this._Accessories[accessoryGroupId].Calculated += this.Accessory_Calculated;
                }
                else
                {
                    this._Accessories.Add(accessoryGroupId, accessory);
                    this._Accessories[accessoryGroupId].Calculated += this.Accessory_Calculated;
                }
            }
            else if (this._Accessories.ContainsKey(accessoryGroupId))
            {
                this._Accessories[accessoryGroupId].Calculated -= this.Accessory_Calculated;
                this._Accessories.Remove(accessoryGroupId);
            }

            if (!silent)
            {
                this.OnAccessoryChanged();
            }
        }

        /// <summary>
        /// The selection entry is removed whenever present, but AccessoryChanged and the
        /// recalculation happen only if a product was attached. The detached product is not
        /// disposed here, unlike in RemoveAllAccessories.
        /// </summary>
        public void RemoveAccessory(Guid id, bool silent = false)
        {
            if (this.Data.AccessorySelection.ContainsKey(id))
            {
                this.Data.AccessorySelection.Remove(id);
            }

            if (this._Accessories.ContainsKey(id))
            {
                this._Accessories[id].Calculated -= this.Accessory_Calculated;
                this._Accessories.Remove(id);

                if (!silent)
                {
                    this.OnAccessoryChanged();
                }
            }
        }

        /// <summary>
        /// The selection is always cleared, while products are unsubscribed and disposed, and an
        /// event raised, only when some were attached.
        /// </summary>
        public void RemoveAllAccessories(bool silent = false)
        {
            this.Data.AccessorySelection.Clear();

            if (this._Accessories.Count > 0)
            {
                foreach (var acc in this._Accessories.Values)
                {
                    acc.Calculated -= this.Accessory_Calculated;
                    acc.Dispose();
                }

                this._Accessories.Clear();

                if (!silent)
                {
                    this.OnAccessoryChanged();
                }
            }
        }

        public void PropagateAccessories()
        {
            this.OnAccessoryChanged();
        }

        /// <summary>
        /// A recalculated accessory recalculates its parent, so accessory results reach the
        /// parent's outputs.
        /// </summary>
        private void Accessory_Calculated(object sender, EventArgs e)
        {
            this.Calculate();
        }

        public IList<ITechnicalProperty> GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance relevance)
        {
            return this.GetRelevantTechnicalProperties(this.TechnicalPropertySetsInput, relevance);
        }

        public IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance relevance)
        {
            return this.GetRelevantTechnicalProperties(this.TechnicalPropertySetsOutput, relevance);
        }

        public IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutputAcoustic(TechnicalPropertyRelevance relevance)
        {
            return this.GetRelevantTechnicalProperties(this.TechnicalPropertySetsOutputAcoustic, relevance);
        }

        /// <summary>
        /// Keeps set order and property order within each set; the relevance comparison is left to
        /// TechnicalPropertyRelevanceHelper.IsRelevant.
        /// </summary>
        private IList<ITechnicalProperty> GetRelevantTechnicalProperties(IList<ITechnicalPropertySet> source, TechnicalPropertyRelevance relevance)
        {
            List<ITechnicalProperty> ret = new List<ITechnicalProperty>();

            foreach (var tps in source)
            {
                ret.AddRange(tps.Properties.Where(tp => TechnicalPropertyRelevanceHelper.IsRelevant(tp.Relevance, relevance)));
            }

            return ret;
        }

        public bool CanCalculate
        {
            get
            {
                // Strategies is still null while Convert runs inside construction, and this check
                // turns that calculation into a no-op.
                if (this.Strategies == null)
                {
                    return false;
                }

                var strategy = this.Strategies.SingleOrDefault(s => s.Id == this.StrategyId);

                // Calculation needs the current id among the applicable strategies and that
                // strategy's definition to have StrategyFormulas; otherwise both Calculate
                // overloads skip silently.
                return strategy != null && (strategy as Strategy).Definition.StrategyFormulas != null;
            }
        }

        /// <summary>
        /// <c>true</c> if this <see cref="Product"/> has more than one <see cref="IStrategy"/>.
        /// </summary>
        public bool CanSwitchStrategy
        {
            // Counts every strategy, not just the currently applicable ones.
            get { return this._AllStrategies.Count > 1; }
        }

        public CalculationState CalculationState
        {
            get { return this._CalculationState; }
        }

        public CalculationMode CalculationMode { get; set; }

        /// <summary>
        /// Sets the calc state.
        /// </summary>
        /// <param name="state">The state.</param>
        public void SetCalculationState(CalculationState state)
        {
            // Setting the current state again does nothing, so no extra calculation is triggered.
            if (this._CalculationState == state)
            {
                return;
            }

            this._CalculationState = state;

            if (this.StatesThatPerformCaculation.Contains(this._CalculationState))
            {
                this.Calculate();
            }
        }

        /// <summary>
        /// Applies strategy (strategy technical properties mode and relevance, and sorts)
        /// </summary>
        private void ApplyStrategy(IStrategy strategy, bool calculate = false)
        {
            // Sets are processed in Sort order and each is moved to index Sort. Example: a set at
            // index 2 with Sort 0 moves to the front and the others shift down. Sort values must
            // be valid indexes and each id must match exactly one set or property, or Move or
            // Single throws.
            foreach (var strategyTechnicalPropertySet in (strategy as Strategy).Definition.StrategyTechnicalPropertySets.OrderBy(stps => stps.Sort))
            {
                var tps = (TechnicalPropertySet)this._TechnicalPropertySets.Single(set => set.Id == strategyTechnicalPropertySet.TechnicalPropertySetId);
                int oldIndex = this._TechnicalPropertySets.IndexOf(tps);
                this._TechnicalPropertySets.Move(oldIndex, strategyTechnicalPropertySet.Sort);

                foreach (var strategyTechnicalProperty in strategyTechnicalPropertySet.StrategyTechnicalProperties.OrderBy(stp => stp.Sort))
                {
                    var tp = (TechnicalProperty)tps.Properties.Single(p => p.Id == strategyTechnicalProperty.TechnicalPropertyId);
                    oldIndex = tps.Properties.IndexOf((ITechnicalProperty)tp);
                    tps.Properties.Move(oldIndex, strategyTechnicalProperty.Sort);
                    tp.Mode = (TechnicalPropertyMode)strategyTechnicalProperty.Mode;
                    tp.Relevance = (TechnicalPropertyRelevance)strategyTechnicalProperty.Relevance;
                }
            }

            // The five views are rebuilt from scratch after reordering, so they follow the new
            // order and the modes this strategy has just set.
            this._TechnicalPropertySetsInput.Clear();
            this._TechnicalPropertySetsInputFilter.Clear();
            this._TechnicalPropertySetsInternal.Clear();
            this._TechnicalPropertySetsOutput.Clear();
            this._TechnicalPropertySetsOutputAcoustic.Clear();
            foreach (TechnicalPropertySet tps in this._TechnicalPropertySets.OfType<TechnicalPropertySet>())
            {
                switch (tps.Type)
                {
                    // A standard set appears in the input, input-filter, internal and output
                    // views, each filtered by its mode; acoustic sets appear only in the acoustic
                    // output view.
                    case TechnicalPropertySetType.Standard:
                        this._TechnicalPropertySetsInput.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Input));
                        this._TechnicalPropertySetsInputFilter.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.InputFilter));
                        this._TechnicalPropertySetsInternal.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Internal));
                        this._TechnicalPropertySetsOutput.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Output));

                        break;

                    case TechnicalPropertySetType.AcousticResult:
                    case TechnicalPropertySetType.AcousticOctave:
                        this._TechnicalPropertySetsOutputAcoustic.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Output));

                        break;
                }
            }

            // A new calculator is built for each applied strategy, replacing any earlier one or
            // one given through SetCalculator.
            this._Calculator = new Calculator(this, strategy);

            if (calculate)
            {
                // The flag is reset in finally, so property changes are handled again even if the
                // calculation throws.
                this._IgnoreTPChnages = true;
                try
                {
                    this.Calculate();
                }
                finally
                {
                    this._IgnoreTPChnages = false;
                }
            }
        }

        private void UnsubscribeProperties()
        {
            foreach (TechnicalProperty tp in this._AllTechnicalProperties)
            {
                tp.PropertyChanged -= this.AllPropertiesProperty_PropertyChanged;
            }
        }

        private void SubscribeProperties()
        {
            foreach (TechnicalProperty tp in this._AllTechnicalProperties)
            {
                tp.PropertyChanged += this.AllPropertiesProperty_PropertyChanged;
            }
        }

        private void ResetDataLoaders()
        {
            if (this._Loaders != null)
            {
                foreach (var l in this._Loaders.OfType<DataLoader>())
                {
                    l.Reset();
                }
            }
        }

        /// <summary>
        /// Snapshots the order-code state into the data first, since that snapshot is what the
        /// product data keeps. Then strategies and accessories are adapted before the
        /// recalculation.
        /// </summary>
        private void UpdateAfterOCChange()
        {
            this.Data.OrdercodeState = ServiceLocator.Current.GetInstance<IOCService>().GetState(this._Ordercode, null);

            this.UpdateStrategies();
            this.UpdateAccessories();
            this.Calculate();
        }

        /// <summary>
        /// Called form <see cref="UpdateAfterOCChange"/> in case ordercode changed.
        /// </summary>
        /// <remarks>
        /// Sets the actual available <see cref="IStrategy"/> list <see cref="_Strategies"/>.
        /// </remarks>
        private void UpdateStrategies()
        {
            this._Strategies?.Clear();
            foreach (var s in this._AllStrategies)
            {
                if ((s as Strategy).Applicable)
                {
                    this._Strategies.Add(s);
                }
            }

            // The current strategy may have stopped being applicable. Then the applicable strategy
            // with the same name, or else the first applicable one, is chosen through the
            // StrategyId setter, which applies it with calculation.
            if (this.Strategies.FirstOrDefault(s => s.Id == this.StrategyId) == null)
            {
                string currentStrategyName = this._AllStrategies.First(s => s.Id == this.StrategyId).Name;
                var setStrategy = this.Strategies.FirstOrDefault(s => s.Name == currentStrategyName);

                if (setStrategy != null)
                {
                    this.StrategyId = setStrategy.Id;
                }
                else
                {
                    this.StrategyId = this.Strategies.First().Id;
                }
            }
        }

        /// <summary>
        /// Walks every accessory group defined for the current series. An accessory whose
        /// definition condition still holds gets its order code synchronized with this product;
        /// otherwise it is removed, and each removal recalculates. Errors are logged and rethrown.
        /// </summary>
        private void UpdateAccessories()
        {
            foreach (var groupDef in this._factory.GetAccessoryDefinitions(this.Ordercode.SerieId))
            {
                try
                {
                    IProduct accProduct;

                    if (this.Accessories.TryGetValue(groupDef.Key, out accProduct))
                    {
                        // The selection's AccessoryId must match exactly one definition in the
                        // group; a missing selection entry or no single match throws and is
                        // rethrown below.
                        var accDef = groupDef.Value.Accessories.Single(a => a.Id == this.AccessorySelection[groupDef.Key].AccessoryId);

                        if (accDef.Conditon == null || accDef.Conditon((IProduct)this))
                        {
                            accDef.SynchronizeOrdercode?.Invoke((IProduct)this, accProduct.Ordercode);
                        }
                        else //condition not met anymore
                        {
                            this.RemoveAccessory(groupDef.Key);
                        }
                    }
                    else
                    {
                        AccessorySelectionData accSel;

                        if (this.AccessorySelection.TryGetValue(groupDef.Key, out accSel))
                        {
                            var accDef = groupDef.Value.Accessories.Single(a => a.Id == this.AccessorySelection[groupDef.Key].AccessoryId);

                            if (accDef.Conditon == null || accDef.Conditon((IProduct)this))
                            {
                                // With no product attached, the accessory order code is rebuilt
                                // from the stored selection state so that it can still be
                                // synchronized.
                                var ret = OCService.GetInstance().GetOrdercode(accSel.OrdercodeState);

                                accDef.SynchronizeOrdercode?.Invoke((IProduct)this, ret);
                            }
                            else //condition not met anymore
                            {
                                this.RemoveAccessory(groupDef.Key);
                            }
                        }
                        else
                        {
                            // A group with neither product nor selection goes through
                            // RemoveAccessory, which raises nothing because no product is
                            // attached.
                            this.RemoveAccessory(groupDef.Key);
                        }
                    }
                }
                catch (Exception ex)
                {
                    if (Log.IsErrorEnabled)
                    {
                        Log.Error(ex);
                    }
                    throw;
                }
            }
        }

        /// <summary>
        /// Resets the data loaders, then runs the calculator in any of the three activated states
        /// while property handlers are detached. ActivatedWithoutSolvers and
        /// ActivatedOnlyDependentItems become the calculator's two flags. Any failure is logged and
        /// wrapped in ProductCalculationException.
        /// </summary>
        internal void Calculate()
        {
            var sw = Stopwatch.StartNew();

            try
            {
                this.ResetDataLoaders();

                if (this.CalculationState == CalculationState.Activated ||
                    this.CalculationState == CalculationState.ActivatedWithoutSolvers ||
                    this.CalculationState == CalculationState.ActivatedOnlyDependentItems)
                {

                    if (this.CanCalculate)
                    {
                        this.UnsubscribeProperties();

                        try
                        {
                            this._Calculator.Calculate(this.CalculationState == CalculationState.ActivatedWithoutSolvers, this.CalculationState == CalculationState.ActivatedOnlyDependentItems);
                        }
                        finally
                        {
                            // Resubscribing in finally keeps input handling working after a failed
                            // calculation.
                            this.SubscribeProperties();
                        }

                        this.OnCalculated();
                    }
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }
                throw new ProductCalculationException("Calculation failed.", ex);
            }
            finally
            {
                sw.Stop();

                // Written in finally, so the time of a failed calculation is recorded too.
                this._LastCalculationTime = sw.Elapsed;
            }
        }

        /// <summary>
        /// Calculates starting from one property. Unlike the parameterless overload it runs only in
        /// Activated or ActivatedWithoutSolvers, and property handlers stay attached while the
        /// calculator runs.
        /// </summary>
        public void Calculate(ITechnicalProperty property)
        {
            var sw = Stopwatch.StartNew();

            try
            {
                this.ResetDataLoaders();
                if (this.CalculationState == CalculationState.Activated || this.CalculationState == CalculationState.ActivatedWithoutSolvers)
                {
                    if (this.CanCalculate)
                    {
                        this._Calculator.Calculate(property, this.CalculationState == CalculationState.ActivatedWithoutSolvers);

                        this.OnCalculated();
                    }
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }

                throw new ProductCalculationException("Calculation failed.", ex);
            }
            finally
            {
                sw.Stop();

                this._LastCalculationTime = sw.Elapsed;
            }
        }

        public void SetTechnicalPropertyDependentCalculatorItems(ITechnicalProperty property)
        {
            try
            {
                this._Calculator.SetTechnicalPropertyDependentItems(property);
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }

                throw new ProductCalculationException("SetTechnicalPropertyDependentCalculatorItems", ex);
            }
        }

        /// <summary>
        /// Clears every Input property that has no value list to NaN with change handling
        /// suppressed, then reactivates, which gives one calculation. The product always ends
        /// Activated, whatever its state was before.
        /// </summary>
        public void ResetInputs()
        {
            this.SetCalculationState(CalculationState.Deactivated);

            var tps = this.AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input && (tp.Values == null || tp.Values.Count == 0)).ToList();

            this._IgnoreTPChnages = true;
            tps.ForEach(tp => tp.Value = double.NaN);
            this._IgnoreTPChnages = false;

            this.SetCalculationState(CalculationState.Activated);
        }

        /// <summary>
        /// Builds an independent product from the same definition with cloned data and a cloned
        /// order code. With initial false, initial loaders do not run and the stored strategy is
        /// applied without calculating. Attached accessory products are not carried over;
        /// CopyAccessories does that.
        /// </summary>
        public IProduct GetClonedProduct()
        {
            string method = MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, method);
            var sw = Stopwatch.StartNew();

            var result = new Product(this.Definition, this.Data.CloneDataContract(), (IOrderCode)((ICloneable)this.Ordercode).Clone(), false, this._factory, this.Country);

            #region log

            sw.Stop();
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, method, sw.Elapsed);

            #endregion log

            return result;
        }

        public void SetCalculator(Calculator calculator)
        {
            this._Calculator = calculator;
        }

        public Calculator GetCalculator()
        {
            return this._Calculator;
        }

        public IOCSplitInfo GetSplitInfo(IOrderCode ordercode)
        {
            // Only order codes whose product type is "splitter" (case-insensitive) and whose
            // series alias is not two characters long get split information; all others return
            // null.
            if (ordercode.ProductType.ToLowerInvariant() != "splitter" || ordercode.SerieAlias.Length == 2)
            {
                return null;
            }
            else
            {
                var ret = new OCSplitInfo();

                bool accFound = false;

                ITechnicalProperty gtp;

                // If this property exists and is not an input, it is set to 1 before any
                // quantities are read.
                if (this.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0"), out gtp) && gtp.Mode != TechnicalPropertyMode.Input)
                {
                    gtp.Value = 1;
                }

                Guid quantitySwitchId = Guid.Parse("7b58eb11-cc53-4504-8f87-77411e17f6f4");

                ITechnicalProperty quantitySwitchP;

                // A positive value adds one accessory line; the quantity is truncated by the int
                // cast, so 2.7 gives 2.
                if (this.TechnicalPropertiesByIdDict.TryGetValue(quantitySwitchId, out quantitySwitchP)
                    && quantitySwitchP.Value > 0
                )
                {
                    accFound = true;

                    string escType = null;

                    // For the three listed series the value is read from option "02"/"05", for all
                    // others from "01"/"01".
                    int flow = ordercode.SerieId == 1653 || ordercode.SerieId == 1698 || ordercode.SerieId == 1697 ?
                        ordercode.GetOptionByReference("02", "05").CurrentSignature.GetValue<int>() :
                        ordercode.GetOptionByReference("01", "01").CurrentSignature.GetValue<int>();

                    // Only the four listed values map to an accessory code; any other value throws
                    // InvalidOperationException. Example: 200 with a quantity of 3 adds "E320GX4"
                    // with Quantity 3.
                    switch (flow)
                    {
                        case 100: escType = "E320GX1"; break;
                        case 200: escType = "E320GX4"; break;
                        case 230: escType = "E320GX5"; break;
                        case 300: escType = "E320GX6"; break;

                        default:
                            throw new InvalidOperationException();
                    }

                    ret.Accessories.Add(new OCSplitInfoAccessory { Accessory = escType, Quantity = (int)(quantitySwitchP.Value) });
                }

                Guid spsId = Guid.Parse("839cc797-e08a-4edb-b2d4-7fe79a6617df");

                ITechnicalProperty spsP;

                if (this.TechnicalPropertiesByIdDict.TryGetValue(spsId, out spsP)
                    && spsP.Value > 0
                )
                {
                    accFound = true;

                    ret.Accessories.Add(new OCSplitInfoAccessory { Accessory = "E316DE2", Quantity = (int)(spsP.Value) });
                }

                // Once any accessory line was added, all four properties read below must exist,
                // because the dictionary indexer throws on a missing key.
                if (accFound)
                {
                    Guid csCheckId = Guid.Parse("18f7321f-6b31-4a6f-97ce-87ebafffd417");
                    var csCheckP = this.TechnicalPropertiesByIdDict[csCheckId];

                    Guid videCheckId = Guid.Parse("f3c7113f-2d7f-4839-85ad-7c29ccfa410f");
                    var videCheckP = this.TechnicalPropertiesByIdDict[videCheckId];

                    Guid gaugeCountCheckId = Guid.Parse("28f1928d-e9fe-4161-825a-4da608c8de17");
                    var gaugeCountCheckP = this.TechnicalPropertiesByIdDict[gaugeCountCheckId];

                    Guid highTempCheckId = Guid.Parse("4e7c61b0-d744-42e5-bea8-381d579753e2");
                    var highTempCheckP = this.TechnicalPropertiesByIdDict[highTempCheckId];

                    Guid csStandardQuantityId = Guid.Parse("e8b880a3-1f85-43f6-b9ce-09874abe3cf2");
                    ITechnicalProperty csStandardQuantityP;

                    // Each positive quantity adds a clone of the order code with options "02"/"02"
                    // and "02"/"03" set from the matching properties, so up to four order-code
                    // lines can be added.
                    if (this.TechnicalPropertiesByIdDict.TryGetValue(csStandardQuantityId, out csStandardQuantityP)
                        && csStandardQuantityP.Value > 0
                    )
                    {
                        var oc = ordercode.CloneDataContract();
                        oc.GetOptionByReference("02", "02").SetCurrentSignatureValue(csCheckP.Value, true);
                        oc.GetOptionByReference("02", "03").SetCurrentSignatureValue(gaugeCountCheckP.Value, true);

                        ret.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = oc, Quantity = (int)csStandardQuantityP.Value });
                    }

                    Guid csHighTempQuantityId = Guid.Parse("a47c835c-1e2c-4338-b016-bb11d81d730a");
                    ITechnicalProperty csHighTempQuantityP;

                    if (this.TechnicalPropertiesByIdDict.TryGetValue(csHighTempQuantityId, out csHighTempQuantityP)
                        && csHighTempQuantityP.Value > 0
                    )
                    {
                        var oc = ordercode.CloneDataContract();
                        oc.GetOptionByReference("02", "02").SetCurrentSignatureValue(csCheckP.Value, true);
                        oc.GetOptionByReference("02", "03").SetCurrentSignatureValue(highTempCheckP.Value, true);

                        ret.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = oc, Quantity = (int)csHighTempQuantityP.Value });
                    }

                    Guid videStandardQuantityId = Guid.Parse("657d1d55-ec36-4da2-9434-7f0244b95000");
                    ITechnicalProperty videStandardQuantityP;

                    if (this.TechnicalPropertiesByIdDict.TryGetValue(videStandardQuantityId, out videStandardQuantityP)
                        && videStandardQuantityP.Value > 0
                    )
                    {
                        var oc = ordercode.CloneDataContract();
                        oc.GetOptionByReference("02", "02").SetCurrentSignatureValue(videCheckP.Value, true);
                        oc.GetOptionByReference("02", "03").SetCurrentSignatureValue(gaugeCountCheckP.Value, true);

                        ret.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = oc, Quantity = (int)videStandardQuantityP.Value });
                    }

                    Guid videHighTempQuantityId = Guid.Parse("b49489e4-2e4d-4c11-8639-ca4446521012");
                    ITechnicalProperty videHighTempQuantityP;

                    if (this.TechnicalPropertiesByIdDict.TryGetValue(videHighTempQuantityId, out videHighTempQuantityP)
                        && videHighTempQuantityP.Value > 0
                    )
                    {
                        var oc = ordercode.CloneDataContract();
                        oc.GetOptionByReference("02", "02").SetCurrentSignatureValue(videCheckP.Value, true);
                        oc.GetOptionByReference("02", "03").SetCurrentSignatureValue(highTempCheckP.Value, true);

                        ret.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = oc, Quantity = (int)videHighTempQuantityP.Value });
                    }
                }

                return ret;
            }
        }

        /// <summary>
        /// Runs once: a second call returns at once. Subscriptions are removed before the owned
        /// properties, sets, loaders, formulas, strategies and calculator are disposed. Attached
        /// accessories are only unsubscribed, not disposed. base.Dispose runs whether or not
        /// disposing is true.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (this._Disposed)
            {
                return;
            }

            if (disposing)
            {
                ServiceLocator.Current.GetInstance<INotificationService>().RemoveSubscriber(this);

                if (this._Ordercode != null)
                {
                    this._Ordercode.OrdercodeChanged -= this.Ordercode_OrdercodeChanged;
                    this._Ordercode.Changed -= this.Ordercode_Changed;
                    this._Ordercode = null;
                }

                this._TechnicalPropertyByIdDict?.Clear();

                if (this._AllTechnicalProperties != null)
                {
                    foreach (TechnicalProperty tp in this._AllTechnicalProperties)
                    {
                        tp.PropertyChanged -= this.AllPropertiesProperty_PropertyChanged;
                        tp.Dispose();
                    }
                    this._AllTechnicalProperties.Clear();
                }

                this._TechnicalPropertySetsInput?.Clear();
                this._TechnicalPropertySetsInputFilter?.Clear();
                this._TechnicalPropertySetsInternal?.Clear();
                this._TechnicalPropertySetsOutput?.Clear();
                this._TechnicalPropertySetsOutputAcoustic?.Clear();

                if (this._TechnicalPropertySets != null)
                {
                    foreach (TechnicalPropertySet tps in this._TechnicalPropertySets)
                    {
                        tps.Dispose();
                    }
                    this._TechnicalPropertySets.Clear();
                }

                if (this._Loaders != null)
                {
                    foreach (DataLoader dl in this._Loaders)
                    {

                        dl.Dispose();
                    }
                    this._Loaders.Clear();
                }

                if (this._Formulas != null)
                {
                    foreach (var s in this._Formulas)
                    {
                        s.Dispose();
                    }
                    this._Formulas.Clear();
                }

                this._Strategies?.Clear();

                if (this._AllStrategies != null)
                {
                    this._AllStrategies.ForEach(s => s.Dispose());
                    this._AllStrategies.Clear();
                }

                if (this._Calculator != null)
                {
                    this._Calculator.Dispose();
                    this._Calculator = null;
                }

                this._AccessoriesReadOnly = null;
                this._AccessorySelectionReadOnly = null;
                this._Accessories.Values.ToList().ForEach(a => a.Calculated -= this.Accessory_Calculated);
                this._Accessories.Clear();
                this._Accessories = null;
            }

            this._Disposed = true;

            base.Dispose(disposing);
        }

        public void SetTechnicalPropertySetsOutput(ObservableCollection<ITechnicalPropertySet> technicalPropertySetsOutput)
        {
            // Replaces the output view; the next ApplyStrategy clears and refills whatever
            // collection the field then holds.
            this._TechnicalPropertySetsOutput = technicalPropertySetsOutput;
        }

        #endregion Product interface ==============================================================

        #region Privates ========================================================================

        /// <summary>
        /// Written into AccessorySelectionData.Id by FixAccessorySelection to mark an entry as
        /// already completed.
        /// </summary>
        public static readonly Guid FIXED_ID = Guid.Parse("2212b9cb-7b0b-4657-bd2c-fa5965b816c4");

        private IOrderCode _Ordercode;
        private ProductData _Data;
        private List<ITechnicalProperty> _AllTechnicalProperties;
        private Dictionary<Guid, ITechnicalProperty> _TechnicalPropertyByIdDict;
        private readonly IProductFactory _factory;

        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsInput;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsInputFilter;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsInternal;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsOutput;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsOutputAcoustic;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySets;
        private ObservableCollection<IDataLoader> _Loaders;
        private ObservableCollection<IDataLoader> _InitialLoaders;
        private ObservableCollection<IFormula> _Formulas;

        /// <summary>
        /// Contains all <see cref="IStrategy"/> of this <see cref="Product"/>.
        /// </summary>
        /// <seealso cref="Strategies" />
        private List<IStrategy> _AllStrategies;

        /// <summary>
        /// Contains <see cref="IStrategy"/> of interest, depending on <see cref="IStrategy.Applicable"/>.
        /// </summary>
        /// <see cref="_AllStrategies"/>
        private ObservableCollection<IStrategy> _Strategies;

        /// <summary>
        /// Calculator for the solvers of the applied strategy.
        /// </summary>
        private Calculator _Calculator;

        private CalculationState _CalculationState;
        /// <summary>
        /// Wall time of the last Calculate call, failed ones included.
        /// </summary>
        private TimeSpan _LastCalculationTime;
        private ITranslatingService _translationService;

        private Dictionary<Guid, IProduct> _Accessories;
        private ReadOnlyDictionary<Guid, IProduct> _AccessoriesReadOnly;
        private ReadOnlyDictionary<Guid, AccessorySelectionData> _AccessorySelectionReadOnly;
        private readonly UnitsHelper _unitsHelper;

        /// <summary>
        /// While true, AllPropertiesProperty_PropertyChanged returns at once. It is set during
        /// ApplyStrategy's calculation and while ResetInputs clears values.
        /// </summary>
        private bool _IgnoreTPChnages;

        private bool _Disposed;

        #endregion Privates ========================================================================
    }
}
