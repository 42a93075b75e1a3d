/*
 * Models a configurable product: technical properties grouped into sets, strategies that order
 * those sets and give each property a mode and relevance, formulas, data loaders, one calculator
 * and child accessory products keyed by accessory group id. The constructor builds these in a
 * fixed order (data and order code, properties converted to a unit system, formulas, loaders,
 * strategies), then applies a strategy and, for a new product, runs the initial loaders. Input
 * value changes, order code changes, accessory recalculations, accessory edits and unit system
 * messages can all lead to Calculate. Calculate runs the calculator with property change handlers
 * detached and then raises Calculated. Accessory selection data (persisted in ProductData) and
 * live accessory products are kept in two parallel dictionaries that share the group id as key.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics;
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
    /// <summary>
    /// Public contract for a product; Product below implements every member, and accessories are
    /// themselves IProduct instances, so the same calls work one level down.
    /// </summary>
    public interface IProduct : IBusinessObjectBase, INotifyPropertyChanging
    {
        event EventHandler<CYSADEX.Core.OrderCodeChangedEventArgs> OrdercodeChanged;
        event EventHandler<ProductInputChangedEventArgs> InputChanged;
        event EventHandler<ProductStrategyChangedEventArgs> StrategyChanged;
        event EventHandler<EventArgs> Calculated;
        event EventHandler<EventArgs> AccessoryChanged;

        /// <summary>
        /// The five set collections are views that ApplyStrategy rebuilds each time a strategy is
        /// applied, so a caller holding one sees its contents replaced rather than a new
        /// collection.
        /// </summary>
        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInput { get; }
        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInputFilter { get; }
        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInternal { get; }
        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutput { get; }
        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutputAcoustic { get; }
        IList<ITechnicalProperty> AllTechnicalProperties { get; }
        IDictionary<Guid, ITechnicalProperty> TechnicalPropertiesByIdDict { get; }
        ObservableCollection<IStrategy> Strategies { get; }

        IList<CalculatorItem> AllCalculatorItems { get; }
        Guid StrategyId { get; set; }
        CYSADEX.Core.Model.IOC.IOrderCode Ordercode { get; set; }
        CYSADEX.Data.Product.Models.ProductData Data { get; }
        /// <summary>
        /// Both dictionaries are keyed by accessory group id; a group can have a selection entry
        /// without a live product, but a live product is normally paired with a selection.
        /// </summary>
        ReadOnlyDictionary<Guid, IProduct> Accessories { get; }
        ReadOnlyDictionary<Guid, CYSADEX.Data.Product.Models.AccessorySelectionData> AccessorySelection { get; }
        bool CanCalculate { get; }
        bool CanSwitchStrategy { get; }
        CalculationState CalculationState { get; }
        string ProductUnitSystem { get; set; }
        string CurrentStrategyName { get; }
        ITranslatingService TranslationService { get; set; }

        IList<ValidationResult> ValidateAllRecursive();
        void CopyAccessories(IProduct target, bool silent = false);
        void AddOrUpdateAccessory(AccessorySelectionData accessoryData, IProduct accessory, bool silent = false);
        void AddOrUpdateAccessoryForRestore(Guid accessoryGroupId, IProduct accessory, bool silent = false);
        void RemoveAccessory(Guid id, bool silent = false);
        void RemoveAllAccessories(bool silent = false);
        void PropagateAccessories();
        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance relevance);
        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance relevance);
        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutputAcoustic(TechnicalPropertyRelevance relevance);
        void ResetInputs();
        IOCSplitInfo GetSplitInfo(IOrderCode ordercode);
        string ListFilterData { get; set; }
        bool? ReduceView { get; set; }
    }

    /// <summary>
    /// Root is set to the product itself before any child object is created, so every set, formula,
    /// loader and strategy built here receives this product as its root.
    /// </summary>
    public class Product : BusinessObjectBase<ProductDefinitionData>, IProduct
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(Product).FullName);
        private static readonly string LogTypeName = nameof(Product);
        /// <summary>
        /// Marker written into AccessorySelectionData.Id once FixAccessorySelection has filled in
        /// an entry's derived fields, so each stored entry is repaired at most once.
        /// </summary>
        public static readonly Guid FIXED_ID = Guid.Parse("2212b9cb-7b0b-4657-bd2c-fa5965b816c4");

        public event EventHandler<CYSADEX.Core.OrderCodeChangedEventArgs> OrdercodeChanged;
        protected void OnOrdercodeChanged(CYSADEX.Core.OrderCodeChangedEventArgs args)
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
        /// Strategies and accessories are refreshed before the event is raised, so handlers see the
        /// applicable strategy list and the accessory state that match the new strategy.
        /// </summary>
        protected void OnStrategyChanged(IStrategy strategy)
        {
            UpdateStrategies();
            UpdateAccessories();

            StrategyChanged?.Invoke(this, new ProductStrategyChangedEventArgs(strategy.Id, strategy.Name));
        }
        public event EventHandler<EventArgs> Calculated;
        protected void OnCalculated()
        {
            Calculated?.Invoke(this, new EventArgs());
        }
        public event EventHandler<EventArgs> AccessoryChanged;
        /// <summary>
        /// Recalculates before raising AccessoryChanged, so handlers read results that include the
        /// accessory change; if Calculate throws, the event is not raised.
        /// </summary>
        protected void OnAccessoryChanged()
        {
            Calculate();

            AccessoryChanged?.Invoke(this, new EventArgs());
        }

        #region Private members
        /// <summary>
        /// Stored state; StrategyId, UnitSystem, AccessorySelection and OrdercodeState are written
        /// straight into it, so it always carries what is persisted for the product.
        /// </summary>
        private IOrderCode _Ordercode;
        private ProductData _Data;
        private List<ITechnicalProperty> _AllTechnicalProperties;
        private Dictionary<Guid, ITechnicalProperty> _TechnicalPropertyByIdDict;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsInput;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsInputFilter;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsInternal;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsOutput;
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySetsOutputAcoustic;
        /// <summary>
        /// Master list of all sets in the order the current strategy gives; the five set
        /// collections above are rebuilt from it.
        /// </summary>
        private ObservableCollection<ITechnicalPropertySet> _TechnicalPropertySets;
        /// <summary>
        /// Loaders that are reset before every calculation, as opposed to _InitialLoaders, which
        /// run once for a new product.
        /// </summary>
        private ObservableCollection<IDataLoader> _Loaders;
        private ObservableCollection<IDataLoader> _InitialLoaders;
        private ObservableCollection<IFormula> _Formulas;
        /// <summary>
        /// Every strategy of the definition in Sort order; _Strategies holds only those that were
        /// applicable at the last refresh.
        /// </summary>
        private List<IStrategy> _AllStrategies;
        private ObservableCollection<IStrategy> _Strategies;
        /// <summary>
        /// Replaced by ApplyStrategy each time a strategy is applied; null until the first one, so
        /// AllCalculatorItems is null until then.
        /// </summary>
        private Calculator _Calculator;
        private CalculationState _CalculationState;
        private TimeSpan _LastCalculationTime;
        private ITranslatingService _translationService;
        private Dictionary<Guid, IProduct> _Accessories;
        /// <summary>
        /// Read-only wrapper over _Accessories itself, so later additions and removals show through
        /// it without re-wrapping.
        /// </summary>
        private ReadOnlyDictionary<Guid, IProduct> _AccessoriesReadOnly;
        private ReadOnlyDictionary<Guid, AccessorySelectionData> _AccessorySelectionReadOnly;
        private readonly UnitsHelper _unitsHelper;
        #endregion

        /// <summary>
        /// The init steps run in this order because later ones read what earlier ones built:
        /// FixAccessorySelection needs _Ordercode, and ApplyStrategy looks up the sets that
        /// InitTechnicalProperties created.
        /// </summary>
        internal Product(ProductDefinitionData definition, ProductData data, IOrderCode ordercode, bool initial, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.NA, UnitsHelper unitsHelper = null)
            : base(definition)
        {
            string method = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, method);
            Stopwatch sw = Stopwatch.StartNew();
            _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            Root = this;
            _CalculationState = CYSADEX.Business.Product.Objects.CalculationState.Activated;
            _Accessories = new Dictionary<Guid, IProduct>();
            _AccessoriesReadOnly = new ReadOnlyDictionary<Guid, IProduct>(_Accessories);

            InitData(data, ordercode);
            InitTechnicalProperties(data.TechnicalPropertySets, systemOfUnits);
            InitFormulas();
            InitDataLoaders();
            InitStrategies();

            // With no stored strategy, the StrategyId setter is used: it picks the applicable
            // strategy named "Default" or else the first one, applies it with calculation and
            // raises StrategyChanged. SingleOrDefault throws if two are named "Default", First
            // throws if none is applicable. A stored id instead goes straight to ApplyStrategy,
            // calculating only when initial is true and raising no event; Single throws if that id
            // is not among the applicable strategies.
            if (_Data.StrategyId == Guid.Empty)
            {
                StrategyId = (Strategies.SingleOrDefault(s => s.Name == "Default") ?? Strategies.First()).Id;
            }
            else
            {
                ApplyStrategy(Strategies.Single(s => s.Id == _Data.StrategyId), initial);
            }

            if (initial)
            {
                // Initial loaders run only for a new product, after the strategy has set each
                // property's mode and order.
                ExecuteInitialLoaders();
            }
            // Needs the calculator created by the strategy step above; AllCalculatorItems is null
            // before that.
            UpdateExternalValidations();
            // Properties were already converted in InitTechnicalProperties; here the shared order
            // code formatter is switched and each order code option that carries a unit gets the
            // same message the notification service would send.
            if (systemOfUnits != CYSADEXSystemOfUnits.NA)
            {
                ServiceLocator.Current.GetInstance<IOCService>().OCFormatter.SystemOfUnits = systemOfUnits;
                var parts = ordercode.GetParts();
                var segmentsToConvert = parts.SelectMany(p => p.GetOptions()).OfType<OrderCodeOption>().Where(o => o.Unit != 0);
                var systemOfUnitsChangedMessage = new SystemOfUnitsChangedMessage(new SystemOfUnits { CYSADEXSystemOfUnits = systemOfUnits });
                foreach (var segment in segmentsToConvert)
                {
                    segment.SystemOfUnitsChanged(systemOfUnitsChangedMessage);
                }
            }
            // Later unit system changes reach Convert through this subscription; Dispose removes
            // it with RemoveSubscriber(this).
            ServiceLocator.Current.GetInstance<INotificationService>().AddSubscriber<SystemOfUnitsChangedMessage>(SystemOfUnitsChanged);
            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, method, sw.Elapsed);
        }

        /// <summary>
        /// Attaches this product's handlers to the order code; the Ordercode setter and Dispose
        /// detach them again.
        /// </summary>
        private void InitData(ProductData data, IOrderCode ordercode)
        {
            _Data = data;

            _Ordercode = ordercode;
            _Ordercode.OrdercodeChanged += Ordercode_OrdercodeChanged;
            _Ordercode.Changed += Ordercode_Changed;

            FixAccessorySelection();
            // Created after FixAccessorySelection because that call replaces a null dictionary;
            // ReadOnlyDictionary rejects a null source.
            _AccessorySelectionReadOnly = new ReadOnlyDictionary<Guid, AccessorySelectionData>(_Data.AccessorySelection);
        }

        /// <summary>
        /// Each stored entry not yet marked with FIXED_ID gets its dictionary key copied into
        /// AccessoryGroupId and its SerieId parsed from the stored order code state. The method
        /// then looks for the one definition in that group whose child series and quantity factor
        /// match and whose condition holds. Example: key G, state SerieId "42", QuantityFactor 2: a
        /// definition in group G with ChildSeriesId 42 and factor 2 supplies AccessoryId. If none
        /// matches, AccessoryId is left as is but the entry is still marked.
        /// </summary>
        private void FixAccessorySelection()
        {
            if (_Data.AccessorySelection == null)
            {
                _Data.AccessorySelection = new Dictionary<Guid, AccessorySelectionData>();
            }

            // An empty selection returns before the accessory definitions for the series are
            // fetched.
            if (_Data.AccessorySelection.Count == 0)
            {
                return;
            }

            var accGroupDefs = ProductFactory.GetAccessoryDefinitions(_Ordercode.SerieId);
            // Fix missing accessory fields
            foreach (var entry in _Data.AccessorySelection)
            {
                if (entry.Value.Id != FIXED_ID)
                {
                    try
                    {
                        entry.Value.AccessoryGroupId = entry.Key;
                        entry.Value.SerieId = int.Parse(entry.Value.OrdercodeState.SerieId);
                        var accessory = accGroupDefs[entry.Key].Accessories.SingleOrDefault(d => entry.Value.SerieId == d.ChildSeriesId && entry.Value.QuantityFactor == d.GetQuantityFactor(this) && (d.Conditon == null || d.Conditon(this)));
                        if (accessory != null)
                        {
                            entry.Value.AccessoryId = accessory.Id;
                        }
                        entry.Value.Id = FIXED_ID;
                    }
                    catch (Exception e)
                    {
                        if(Log.IsErrorEnabled)Log.Error(e);
                    }
                }
            }            
        }

        /// <summary>
        /// Builds one set per set definition, then indexes every property of every set in a flat
        /// list and by id, subscribing each one to input handling. Only Input, Output and
        /// OutputAcoustic set types are accepted; any other type throws, is logged and rethrown,
        /// which aborts construction. A property id occurring in two sets makes Dictionary.Add
        /// throw.
        /// </summary>
        private void InitTechnicalProperties(IList<TechnicalPropertySetData> data, CYSADEXSystemOfUnits systemOfUnits)
        {
            _AllTechnicalProperties = new List<ITechnicalProperty>();
            _TechnicalPropertyByIdDict = new Dictionary<Guid, ITechnicalProperty>();
            _TechnicalPropertySets = new ObservableCollection<ITechnicalPropertySet>();
            _TechnicalPropertySetsInput = new ObservableCollection<ITechnicalPropertySet>();
            _TechnicalPropertySetsInputFilter = new ObservableCollection<ITechnicalPropertySet>();
            _TechnicalPropertySetsInternal = new ObservableCollection<ITechnicalPropertySet>();
            _TechnicalPropertySetsOutput = new ObservableCollection<ITechnicalPropertySet>();
            _TechnicalPropertySetsOutputAcoustic = new ObservableCollection<ITechnicalPropertySet>();

            if (Definition.TechnicalPropertySets != null && Definition.TechnicalPropertySets.Count > 0)
            {
                foreach (TechnicalPropertySetDefinitionData definition in Definition.TechnicalPropertySets)
                {
                    try
                    {
                        switch (definition.Type)
                        {
                            case (int)TechnicalPropertySetType.Input:
                            case (int)TechnicalPropertySetType.Output:
                            case (int)TechnicalPropertySetType.OutputAcoustic:
                                // Single: each set definition needs exactly one data entry with
                                // its id; none or several throw.
                                var data1 = data.Single(d => d.TechnicalPropertySetId == definition.Id);
                                _TechnicalPropertySets.Add(new TechnicalPropertySet(definition, data1, Root));
                                break;
                            default:
                                throw new InvalidOperationException();
                        }
                    }
                    catch (Exception e)
                    {
                        if(Log.IsErrorEnabled)Log.Error(e);
                        throw;
                    }
                }

                foreach (var tps in _TechnicalPropertySets)
                {
                    foreach (var tp in tps.Properties)
                    {
                        tp.PropertyChanged += new PropertyChangedEventHandler(AllPropertiesProperty_PropertyChanged);
                        _AllTechnicalProperties.Add(tp);
                        _TechnicalPropertyByIdDict.Add(tp.Id, tp);
                    }
                }
            }

            // Convert returns at once when the data already names this unit system. Otherwise its
            // final re-activation calls Calculate, which does nothing yet because Strategies is
            // still null here, so CanCalculate is false.
            Convert(systemOfUnits == CYSADEXSystemOfUnits.NA ? SettingsTransporter.GetSystemOfUnits() : systemOfUnits);
        }

        /// <summary>
        /// One Formula per definition in definition order; an absent or empty list leaves the
        /// collection empty.
        /// </summary>
        private void InitFormulas()
        {
            _Formulas = new ObservableCollection<IFormula>();

            if (Definition.Formulas != null && Definition.Formulas.Count > 0)
            {
                foreach (var definition in Definition.Formulas)
                {
                    _Formulas.Add(new Formula(definition, Root));
                }
            }
        }

        /// <summary>
        /// All strategies are built in Sort order, but only those whose Applicable is true at this
        /// moment enter _Strategies; UpdateStrategies repeats that filter later.
        /// </summary>
        private void InitStrategies()
        {
            _AllStrategies = new List<IStrategy>();
            _Strategies = new ObservableCollection<IStrategy>();

            if (Definition.Strategies != null && Definition.Strategies.Count > 0)
            {
                foreach (var definition in Definition.Strategies.OrderBy(s => s.Sort))
                {
                    _AllStrategies.Add(new Strategy(definition, Root));
                }
            }

            foreach (var strategy in _AllStrategies)
            {
                if ((strategy as Strategy).Applicable)
                {
                    _Strategies.Add(strategy);
                }
            }
        }

        /// <summary>
        /// Loaders are split by their Initial flag: initial ones run once in ExecuteInitialLoaders,
        /// the others are reset at the start of every calculation.
        /// </summary>
        private void InitDataLoaders()
        {
            _Loaders = new ObservableCollection<IDataLoader>();
            _InitialLoaders = new ObservableCollection<IDataLoader>();

            if (Definition.Loaders != null && Definition.Loaders.Count > 0)
            {
                foreach (var definition in Definition.Loaders.Where(dl => !dl.Initial))
                {
                    _Loaders.Add(new DataLoader(definition, Root));
                }
                foreach (var definition in Definition.Loaders.Where(dl => dl.Initial))
                {
                    _InitialLoaders.Add(new DataLoader(definition, Root));
                }
            }
        }

        /// <summary>
        /// For each mapping of each initial loader, the loader writes into the property with the
        /// mapped id at the mapped target; an unknown property id makes the dictionary indexer
        /// throw KeyNotFoundException.
        /// </summary>
        private void ExecuteInitialLoaders()
        {
            foreach (DataLoader loader in _InitialLoaders.OfType<DataLoader>())
            {
                ITechnicalPropertyDataSource dataSource = loader;

                foreach (var mapping in loader.Definition.Mappings)
                {
                    var tp = (TechnicalProperty)TechnicalPropertiesByIdDict[mapping.TechnicalPropertyId];
                    dataSource.SetValue(tp, (TechnicalPropertyTarget)mapping.Target);
                }
            }
        }

        /// <summary>
        /// Runs only the calculator items that write a Min or Max target and have a source, each on
        /// its own, so one failing item is logged and the rest still run.
        /// </summary>
        public void UpdateExternalValidations()
        {
            var externalValidationCalculatorItems = AllCalculatorItems.Where(c =>  (c.TargetTargetEnum == TechnicalPropertyTarget.Min || c.TargetTargetEnum == TechnicalPropertyTarget.Max) && c.HasSource);

            foreach (var item in externalValidationCalculatorItems)
            {
                try
                {
                    item.Execute();
                }
                catch (Exception e)
                {
                    if(Log.IsErrorEnabled)Log.Error(e);
                }
            }
        }

        public ProductData Data
        {
            get { return _Data; }
        }
        /// <summary>
        /// Setting an order code whose CurrentPresentation equals the current one is ignored, even
        /// when it is a different object. Otherwise the handlers move from the old order code to
        /// the new one, with UpdateAfterOCChange running before the new handlers are attached. A
        /// null value throws when CurrentPresentation is read.
        /// </summary>
        public IOrderCode Ordercode
        {
            get { return _Ordercode; }
            set
            {
                if (_Ordercode.CurrentPresentation != value.CurrentPresentation)
                {
                    NotifyPropertyChanging("Ordercode");

                    _Ordercode.OrdercodeChanged -= Ordercode_OrdercodeChanged;
                    _Ordercode.Changed -= Ordercode_Changed;

                    _Ordercode = value;
                    UpdateAfterOCChange();

                    _Ordercode.OrdercodeChanged += Ordercode_OrdercodeChanged;
                    _Ordercode.Changed += Ordercode_Changed;
                    NotifyPropertyChanged("Ordercode");
                }
            }
        }
        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInput
        {
            get { return _TechnicalPropertySetsInput; }
        }
        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInputFilter
        {
            get { return _TechnicalPropertySetsInputFilter; }
        }
        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInternal
        {
            get { return _TechnicalPropertySetsInternal; }
        }
        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutput
        {
            get { return _TechnicalPropertySetsOutput; }
        }
        public ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutputAcoustic
        {
            get { return _TechnicalPropertySetsOutputAcoustic; }
        }
        public IList<ITechnicalProperty> AllTechnicalProperties
        {
            get { return _AllTechnicalProperties; }
        }
        public IDictionary<Guid, ITechnicalProperty> TechnicalPropertiesByIdDict
        {
            get { return _TechnicalPropertyByIdDict; }
        }
        public IList<CalculatorItem> AllCalculatorItems
        {
            get { return _Calculator?.SortedItems; }
        }
        public ObservableCollection<IStrategy> Strategies
        {
            get { return _Strategies; }
        }
        /// <summary>
        /// The requested id is resolved in three steps: an applicable strategy with that id; else a
        /// strategy of the full list with that id, replaced by an applicable one with the same name
        /// ignoring case; else the first applicable one. Example: X is not applicable and is named
        /// "Default", while applicable Y is named "default": Y is stored and applied. The early
        /// check compares against the stored id, so asking for X again repeats the resolution.
        /// </summary>
        public Guid StrategyId
        {
            get { return _Data.StrategyId; }
            set
            {
                if (_Data.StrategyId != value)
                {
                    NotifyPropertyChanging("StrategyId");

                    var strategy = Strategies.FirstOrDefault(s => s.Id.Equals(value));
                    if (strategy == null)
                    {
                        var someStrategyWithThisId = _AllStrategies.FirstOrDefault(s => s.Id == value);
                        if (someStrategyWithThisId != null)
                        {
                            strategy = Strategies.FirstOrDefault(s => s.Name.Equals(someStrategyWithThisId.Name, StringComparison.InvariantCultureIgnoreCase));
                        }
                    }
                    if (strategy == null)
                    {
                        strategy = Strategies.First();
                    }

                    _Data.StrategyId = strategy.Id;
                    // Applying with calculation and then raising OnStrategyChanged refreshes the
                    // strategy list and accessories for the new strategy.
                    ApplyStrategy(strategy, true);

                    OnStrategyChanged(strategy);
                    NotifyPropertyChanged("StrategyId");
                }
            }
        }
        internal ObservableCollection<IFormula> Formulas
        {
            get { return _Formulas; }
        }
        internal ObservableCollection<IDataLoader> DataLoaders
        {
            get { return _Loaders; }
        }
        public ReadOnlyDictionary<Guid, IProduct> Accessories
        {
            get { return _AccessoriesReadOnly; }
        }
        public ReadOnlyDictionary<Guid, AccessorySelectionData> AccessorySelection
        {
            get { return _AccessorySelectionReadOnly; }
        }
        public string ProductUnitSystem
        {
            get { return _Data.UnitSystem; }
            set { _Data.UnitSystem = value; }
        }
        public string CurrentStrategyName
        {
            // Single throws when the current strategy id is not in the applicable list.
            get { return Strategies.Single(s => s.Id == StrategyId).Name; }
        }
        public ITranslatingService TranslationService
        {
            get { return _translationService; }
            set { _translationService = value; }
        }
        public string ListFilterData
        {
            get { return Data.ListFilterData; }
            set { Data.ListFilterData = value; }
        }
        public bool? ReduceView
        {
            get { return Data.ReduceView; }
            set { Data.ReduceView = value; }


        }
        /// <summary>
        /// Called through the notification service subscription made in the constructor.
        /// </summary>
        private void SystemOfUnitsChanged(SystemOfUnitsChangedMessage message)
        {
            Convert(message.SystemOfUnits.CYSADEXSystemOfUnits);
        }

        /// <summary>
        /// Returns when the stored unit system string already equals the target's name. Calculation
        /// is deactivated first, so any Calculate set off by converted values does nothing, and
        /// re-activation runs one calculation over the whole converted set. Thresholds are set
        /// again after each conversion. A failure, including a property that is not a
        /// TechnicalProperty in Cast, is logged and rethrown before _Data.UnitSystem is updated.
        /// </summary>
        public void Convert(CYSADEXSystemOfUnits targetSystem)
        {
            if (_Data.UnitSystem == targetSystem.ToString())
            {
                return;
            }
            SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Deactivated);
            try
            {
                var allTechnicalProperties = AllTechnicalProperties.Cast<TechnicalProperty>();
                foreach (var technicalProperty in allTechnicalProperties)
                {
                    UnitsHelper.ConvertTechnicalProperty(targetSystem, technicalProperty);
                    ProductFactory.SetThresholds(technicalProperty);
                }
                _Data.UnitSystem = targetSystem.ToString();
            }
            catch (Exception e)
            {
                if(Log.IsErrorEnabled)Log.Error(e);
                throw;
            }
            SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Activated);
        }

        #region INotifyPropertyChanged members

        /// <summary>
        /// Refreshes stored state, strategies, accessories and results before raising
        /// OrdercodeChanged, so handlers see the updated product.
        /// </summary>
        private void Ordercode_OrdercodeChanged(IOrderCode sender, CYSADEX.Core.OrderCodeChangedEventArgs e)
        {
            UpdateAfterOCChange();
            OnOrdercodeChanged(e);
            NotifyPropertyChanged("Ordercode");
        }

        public void Ordercode_Changed(IOrderCode sender, List<OrdercodeChangeInfo> changes)
        {
            
        }

        #endregion

        #region IProductPrivate members
        /// <summary>
        /// Set by ApplyStrategy and ResetInputs to make AllPropertiesProperty_PropertyChanged
        /// return at once while they write values.
        /// </summary>
        bool _IgnoreTPChnages;

        /// <summary>
        /// Reacts only to Value changes on Input or InputFilter properties. Each live accessory
        /// must have both a selection and a group definition, otherwise InvalidOperationException
        /// is thrown. Its definition is the only one for the accessory's series, or else the first
        /// whose quantity factor matches the selection; no match makes First throw.
        /// SynchronizeProduct then updates the accessory product before this product recalculates
        /// and raises InputChanged. Calculate detaches this handler during the calculator run, so
        /// calculated values do not re-enter here.
        /// </summary>
        private void AllPropertiesProperty_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (_IgnoreTPChnages)
            {
                return;
            }
            var tp = sender as ITechnicalProperty;

            if (tp != null)
            {
                if (tp.Mode == TechnicalPropertyMode.Input || tp.Mode == TechnicalPropertyMode.InputFilter)
                {
                    if (e.PropertyName == "Value")
                    {
                        var accDefs = ProductFactory.GetAccessoryDefinitions(Ordercode.SerieId);
                        foreach (var pair in Accessories)
                        {
                            AccessorySelectionData accSelData;
                            AccessoryGroupDefinition accGroupDef;
                            if(AccessorySelection.TryGetValue(pair.Key, out accSelData) && accDefs.TryGetValue(pair.Key, out accGroupDef))
                            {
                                var accDefsForSeries = accGroupDef.Accessories.Where(a => a.ChildSeriesId == pair.Value.Ordercode.SerieId);
                                AccessoryDefinition accDef;
                                // Example: a group with two definitions for series 42, with
                                // factors 1 and 2, and a selection factor of 2 picks the second.
                                if(accDefsForSeries.Count() == 1)
                                {
                                    accDef = accDefsForSeries.First();
                                }
                                else
                                {
                                    accDef = accDefsForSeries.First(a=> a.GetQuantityFactor(this) == accSelData.QuantityFactor);
                                }
                                accDef.SynchronizeProduct?.Invoke(this, pair.Value);
                            }
                            else
                            {
                                throw new InvalidOperationException();
                            }
                        }
                        Calculate();
                        OnInputChanged(tp);
                    }
                }
            }
        }

        /// <summary>
        /// The product's own properties are validated first, then each set in the current display
        /// order, with all results collected into one list.
        /// </summary>
        public override IList<ValidationResult> ValidateAllRecursive()
        {
            List<ValidationResult> vrs = new List<ValidationResult>();
            vrs.AddRange(ValidateAllProperties());
            foreach (var item in _TechnicalPropertySets)
            {
                vrs.AddRange(item.ValidateAllRecursive());
            }
            return vrs;
        }

        /// <summary>
        /// The target is emptied silently first, whatever silent says. Each selection is cloned,
        /// and the live accessory product is cloned only when one exists, so a selection-only entry
        /// arrives at the target with a null product. Unless silent, the target recalculates and
        /// raises AccessoryChanged once per entry.
        /// </summary>
        public void CopyAccessories(IProduct target, bool silent = false)
        {
            target.RemoveAllAccessories(true);
            foreach (var accessory in Data.AccessorySelection)
            {
                IProduct accessoryProduct = null;

                if (Accessories.ContainsKey(accessory.Key))
                {
                    accessoryProduct = ProductFactory.GetClonedProduct(Accessories[accessory.Key]);
                }

                target.AddOrUpdateAccessory(accessory.Value.CloneDataContract(), accessoryProduct, silent);
            }
        }

        /// <summary>
        /// The selection keyed by accessoryData.AccessoryGroupId is replaced or added. A live
        /// product for the group is swapped with the Calculated handler moved across, so only the
        /// current product triggers recalculation here. Unless silent, the product then
        /// recalculates and raises AccessoryChanged.
        /// </summary>
        public void AddOrUpdateAccessory(AccessorySelectionData accessoryData, IProduct accessory, bool silent = false)
        {
            if (Data.AccessorySelection.ContainsKey(accessoryData.AccessoryGroupId))
            {
                Data.AccessorySelection[accessoryData.AccessoryGroupId] = accessoryData;
            }
            else
            {
                Data.AccessorySelection.Add(accessoryData.AccessoryGroupId, accessoryData);
            }
            if (accessory != null)
            {
                if (_Accessories.ContainsKey(accessoryData.AccessoryGroupId))
                {
                    _Accessories[accessoryData.AccessoryGroupId].Calculated -= Accessory_Calculated;
                    _Accessories[accessoryData.AccessoryGroupId] = accessory;
                    _Accessories[accessoryData.AccessoryGroupId].Calculated += Accessory_Calculated;
                }
                else
                {
                    _Accessories.Add(accessoryData.AccessoryGroupId, accessory);
                    _Accessories[accessoryData.AccessoryGroupId].Calculated += Accessory_Calculated;
                }
            }
            else
            {
                // A null product clears the live accessory for the group but keeps the selection,
                // so it can be rebuilt from its stored order code state. The removed product is
                // unsubscribed from Accessory_Calculated.
                if (_Accessories.ContainsKey(accessoryData.AccessoryGroupId))
                {
                    _Accessories[accessoryData.AccessoryGroupId].Calculated -= Accessory_Calculated;
                    _Accessories.Remove(accessoryData.AccessoryGroupId);
                }
            }
            if (!silent)
            {
                OnAccessoryChanged();
            }
        }

        /// <summary>
        /// Same product handling as AddOrUpdateAccessory, but Data.AccessorySelection is not
        /// touched, so the stored selection for the group stays as it is.
        /// </summary>
        public void AddOrUpdateAccessoryForRestore(Guid accessoryGroupId, IProduct accessory, bool silent = false)
        {
            if (accessory != null)
            {
                if (_Accessories.ContainsKey(accessoryGroupId))
                {
                    _Accessories[accessoryGroupId].Calculated -= Accessory_Calculated;
                    _Accessories[accessoryGroupId] = accessory;
                    _Accessories[accessoryGroupId].Calculated += Accessory_Calculated;
                }
                else
                {
                    _Accessories.Add(accessoryGroupId, accessory);
                    _Accessories[accessoryGroupId].Calculated += Accessory_Calculated;
                }
            }
            else
            {
                if (_Accessories.ContainsKey(accessoryGroupId))
                {
                    _Accessories[accessoryGroupId].Calculated -= Accessory_Calculated;
                    _Accessories.Remove(accessoryGroupId);
                }
            }
            if (!silent)
            {
                OnAccessoryChanged();
            }
        }

        /// <summary>
        /// Removes the group from both dictionaries; AccessoryChanged and recalculation happen only
        /// when a live product was removed, so dropping a selection-only entry raises nothing.
        /// </summary>
        public void RemoveAccessory(Guid id, bool silent = false)
        {
            if (Data.AccessorySelection.ContainsKey(id))
            {
                Data.AccessorySelection.Remove(id);
            }
            if (_Accessories.ContainsKey(id))
            {
                _Accessories[id].Calculated -= Accessory_Calculated;
                _Accessories.Remove(id);
                if (!silent)
                {
                    OnAccessoryChanged();
                }
            }
        }

        /// <summary>
        /// The selection is always cleared; each live product is detached and disposed, and
        /// notification happens only when at least one product existed.
        /// </summary>
        public void RemoveAllAccessories(bool silent = false)
        {
            Data.AccessorySelection.Clear();
            if (_Accessories.Count > 0)
            {
                foreach (var dp in _Accessories.Values)
                {
                    dp.Calculated -= Accessory_Calculated;
                    dp.Dispose();
                }
                _Accessories.Clear();
                
                if (!silent)
                {
                    OnAccessoryChanged();
                }
            }
        }

        /// <summary>
        /// Recalculates and raises AccessoryChanged without changing any accessory, so listeners
        /// pick up the current accessory state.
        /// </summary>
        public void PropagateAccessories()
        {
            OnAccessoryChanged();
        }

        /// <summary>
        /// An accessory's recalculation recalculates this product, whose own Calculated event can
        /// in turn reach a product that holds this one as an accessory.
        /// </summary>
        private void Accessory_Calculated(object sender, EventArgs e)
        {
            Calculate();
        }

        public IList<ITechnicalProperty> GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance relevance)
        {
            return GetRelevantTechnicalProperties(TechnicalPropertySetsInput, relevance);
        }

        public IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance relevance)
        {
            return GetRelevantTechnicalProperties(TechnicalPropertySetsOutput, relevance);
        }

        public IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutputAcoustic(TechnicalPropertyRelevance relevance)
        {
            return GetRelevantTechnicalProperties(TechnicalPropertySetsOutputAcoustic, relevance);
        }

        /// <summary>
        /// Concatenates the properties of each set in set order, keeping those whose relevance
        /// matches the requested one.
        /// </summary>
        private IList<ITechnicalProperty> GetRelevantTechnicalProperties(IList<ITechnicalPropertySet> source, TechnicalPropertyRelevance relevance)
        {
            List<ITechnicalProperty> tps = new List<ITechnicalProperty>();
            foreach (ITechnicalPropertySet tps1 in source)
            {
                tps.AddRange(tps1.Properties.Where(tp => tp.Relevance.IsRelevant(relevance)));
            }

            return tps;
        }

        /// <summary>
        /// True only when the applicable list exists, the current strategy is in it and its
        /// definition has a non-null StrategyFormulas list, even an empty one. SingleOrDefault
        /// throws if the list holds the same id twice.
        /// </summary>
        public bool CanCalculate
        {
            get
            {
                if (Strategies == null)
                {
                    return false;
                }

                IStrategy strategy = Strategies.SingleOrDefault(s => s.Id == StrategyId);
                return strategy != null && ((Strategy)strategy).Definition.StrategyFormulas != null;
            }
        }

        public bool CanSwitchStrategy
        {
            //A strategy can be swithced if there are more than 1 strategies for given series.
            get { return _AllStrategies.Count > 1; }
        }

        public CalculationState CalculationState
        {
            get { return _CalculationState; }
        }

        /// <summary>
        /// Only a change into Activated recalculates; entering Deactivated or
        /// ActivatedWithoutSolvers just stores the state. Example: Deactivated to Activated runs
        /// Calculate, Activated to Activated returns at once.
        /// </summary>
        public void SetCalculationState(CalculationState state)
        {
            if (_CalculationState == state)
            {
                return;
            }
            _CalculationState = state;

            if (_CalculationState == CYSADEX.Business.Product.Objects.CalculationState.Activated)
            {
                Calculate();
            }
        }

        #endregion

        /// <summary>
        /// For each strategy set in Sort order, the matching set moves to index Sort, then each of
        /// its strategy properties in Sort order moves to its index and receives its mode and
        /// relevance. Example: sets [A, B, C], strategy C at 0 and A at 1: after C the list is [C,
        /// A, B] and A is already at 1. A missing id makes Single throw; a Sort beyond the list
        /// makes Move throw.
        /// </summary>
        private void ApplyStrategy(IStrategy strategy, bool calculate = false)
        {
            foreach (var strategyTechnicalPropertySet in ((Strategy)strategy).Definition.StrategyTechnicalPropertySets.OrderBy(stps => stps.Sort))
            {
                var tps = _TechnicalPropertySets.Single(tps1 => tps1.Id.Equals(strategyTechnicalPropertySet.TechnicalPropertySetId));
                var currentOldIndex = _TechnicalPropertySets.IndexOf(tps);
                _TechnicalPropertySets.Move(currentOldIndex, strategyTechnicalPropertySet.Sort);
                foreach (var strategyTechnicalProperty in strategyTechnicalPropertySet.StrategyTechnicalProperties.OrderBy(stp => stp.Sort))
                {
                    var tp = (TechnicalProperty)tps.Properties.Single(tp1 => tp1.Id.Equals(strategyTechnicalProperty.TechnicalPropertyId));
                    var currentOldIndex1 = tps.Properties.IndexOf(tp);
                    tps.Properties.Move(currentOldIndex1, strategyTechnicalProperty.Sort);
                    tp.Mode = (TechnicalPropertyMode)strategyTechnicalProperty.Mode;
                    tp.Relevance = (TechnicalPropertyRelevance)strategyTechnicalProperty.Relevance;
                }
            }

            // The views are rebuilt from scratch: sets of type Input feed the input, input filter,
            // internal and output views by property mode, while sets of type Output and
            // OutputAcoustic feed only the OutputAcoustic view.
            _TechnicalPropertySetsInput.Clear();
            _TechnicalPropertySetsInputFilter.Clear();
            _TechnicalPropertySetsInternal.Clear();
            _TechnicalPropertySetsOutput.Clear();
            _TechnicalPropertySetsOutputAcoustic.Clear();

            foreach (TechnicalPropertySet tps in _TechnicalPropertySets.OfType<TechnicalPropertySet>())
            {
                switch (tps.Type)
                {
                    case TechnicalPropertySetType.Input:
                        _TechnicalPropertySetsInput.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Input));
                        _TechnicalPropertySetsInputFilter.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.InputFilter));
                        _TechnicalPropertySetsInternal.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Internal));
                        _TechnicalPropertySetsOutput.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Output));
                        break;
                    case TechnicalPropertySetType.Output:
                    case TechnicalPropertySetType.OutputAcoustic:
                        _TechnicalPropertySetsOutputAcoustic.Add(new TechnicalPropertySetFilter(tps, TechnicalPropertyMode.Output));
                        break;
                }
            }

            // A new calculator is bound to the strategy each time, so the calculator items always
            // follow the applied strategy.
            _Calculator = new Calculator(this, strategy);

            if (calculate)
            {
                // The flag suppresses input handling while the strategy is first calculated, so
                // the values it writes do not fire accessory synchronisation or InputChanged. It
                // is cleared after Calculate, even when it throws.
                _IgnoreTPChnages = true;
                try
                {
                    Calculate();
                }
                finally
                {
                    _IgnoreTPChnages = false;
                }
            }
        }

        /// <summary>
        /// Paired with SubscribeProperties around the calculator run in Calculate, so values the
        /// calculator writes do not trigger input handling.
        /// </summary>
        private void UnsubscribeProperties()
        {
            foreach (var tp in _AllTechnicalProperties)
            {
                tp.PropertyChanged -= AllPropertiesProperty_PropertyChanged;
            }
        }

        private void SubscribeProperties()
        {
            foreach (var tp in _AllTechnicalProperties)
            {
                tp.PropertyChanged += AllPropertiesProperty_PropertyChanged;
            }
        }

        /// <summary>
        /// Only the non-initial loaders are reset; initial loaders are never reset.
        /// </summary>
        private void ResetDataLoaders()
        {
            if (_Loaders != null)
            {
                foreach (DataLoader loader in _Loaders.OfType<DataLoader>())
                {
                    loader.Reset();
                }
            }
        }

        /// <summary>
        /// The service's state for the current order code is stored into the data first, then
        /// strategies and accessories are refreshed before one final calculation. A strategy switch
        /// inside UpdateStrategies adds its own calculation and refreshes through
        /// OnStrategyChanged.
        /// </summary>
        private void UpdateAfterOCChange() 
        {
            Data.OrdercodeState = ServiceLocator.Current.GetInstance<IOCService>().GetState(_Ordercode);
            UpdateStrategies();
            UpdateAccessories();
            Calculate();
        }
         
        /// <summary>
        /// Rebuilds the applicable list and, when the current strategy dropped out, switches to an
        /// applicable one with the same name or else the first. Example: current X named "Default"
        /// becomes inapplicable while Y, also named "Default", is applicable: StrategyId becomes Y.
        /// The setter calls back into this method through OnStrategyChanged, and that nested call
        /// stops because Y is applicable. No applicable strategy left makes First throw.
        /// </summary>
        private void UpdateStrategies()
        {
            _Strategies?.Clear();

            foreach (var strategy in _AllStrategies)
            {
                if ((strategy as Strategy).Applicable)
                {
                    _Strategies.Add(strategy);
                }
            }  

            var currStrategy = Strategies.FirstOrDefault(s => s.Id == StrategyId);
            // Try to find the same name.
            if (currStrategy == null)
            {
                string currentStrategyName = _AllStrategies.First(s => s.Id == StrategyId).Name;
                var strategy = Strategies.FirstOrDefault(s => s.Name == currentStrategyName);
                // Strategy with same name found.
                if (strategy != null)
                {
                    StrategyId = strategy.Id;
                }
                else
                {
                    StrategyId = Strategies.First().Id;
                }
            }
        }    

        /// <summary>
        /// For each accessory group of the series: a live product whose selected definition's
        /// condition holds has its order code synchronised from this product; a failed condition
        /// removes the group, with recalculation and AccessoryChanged if a live product existed. A
        /// selection without a product has an order code built from its stored state and
        /// synchronised, but the result is not kept by this method. A group with neither is passed
        /// to RemoveAccessory, which then has nothing to remove.
        /// </summary>
        private void UpdateAccessories()
        {
            var accGroupDefs = ProductFactory.GetAccessoryDefinitions(Ordercode.SerieId);
            foreach (var groupDef in accGroupDefs)
            {
                try
                {
                    if (Accessories.TryGetValue(groupDef.Key, out var accessoryProduct))
                    {
                        // Single throws when the selected AccessoryId matches no definition or
                        // several in the group; the error is logged and rethrown.
                        var accDef = groupDef.Value.Accessories.Single(a => a.Id == AccessorySelection[groupDef.Key].AccessoryId);
                        if (accDef.Conditon == null || accDef.Conditon(this))
                        {
                            accDef.SynchronizeOrdercode?.Invoke(this, accessoryProduct.Ordercode);
                        }
                        else
                        {
                            RemoveAccessory(groupDef.Key);
                        }
                    }
                    else if (AccessorySelection.TryGetValue(groupDef.Key, out var accSel))
                    {
                        var accDef = groupDef.Value.Accessories.Single(a => a.Id == AccessorySelection[groupDef.Key].AccessoryId);
                        if (accDef.Conditon == null || accDef.Conditon(this))
                        {
                            var ordercode = OCService.GetInstance().GetOrdercode(accSel.OrdercodeState);
                            accDef.SynchronizeOrdercode?.Invoke(this, ordercode);
                        }
                        else
                        {
                            RemoveAccessory(groupDef.Key);
                        }
                    }
                    else
                    {
                        RemoveAccessory(groupDef.Key);
                    }
                }
                catch (Exception e)
                {
                    if(Log.IsErrorEnabled)Log.Error(e);
                    throw;
                }
            }
        }

        /// <summary>
        /// Loaders are reset even when nothing is calculated. The calculator runs only in Activated
        /// or ActivatedWithoutSolvers and when CanCalculate holds, with true passed for
        /// ActivatedWithoutSolvers. Handlers are re-attached in finally, and Calculated is raised
        /// only after a run completes. Any exception, including one thrown by a Calculated handler,
        /// is logged and wrapped in ProductCalculationException; the elapsed time is stored in
        /// every case.
        /// </summary>
        internal void Calculate()
        {
            var sw = Stopwatch.StartNew();
            try
            {
                ResetDataLoaders();

                if (CalculationState == CYSADEX.Business.Product.Objects.CalculationState.Activated || CalculationState == CYSADEX.Business.Product.Objects.CalculationState.ActivatedWithoutSolvers)
                {
                    if (CanCalculate)
                    {
                        UnsubscribeProperties();
                        try
                        {
                            _Calculator.Calculate(CalculationState == CYSADEX.Business.Product.Objects.CalculationState.ActivatedWithoutSolvers);
                        }
                        finally
                        {
                            SubscribeProperties();
                        }
                        OnCalculated();
                    }
                }
            }
            catch (Exception e)
            {
                if(Log.IsErrorEnabled)Log.Error(e);
                throw new ProductCalculationException("Calculation failed.", e);
            }
            finally
            {
                sw.Stop();
                _LastCalculationTime = sw.Elapsed;
            }
        }

        /// <summary>
        /// Same state and strategy checks as Calculate(), but the property is passed on to the
        /// calculator and property handlers stay attached during the run.
        /// </summary>
        internal void Calculate(ITechnicalProperty property) 
        {
            var sw = Stopwatch.StartNew();
            try
            {
                ResetDataLoaders();

                if (CalculationState == CYSADEX.Business.Product.Objects.CalculationState.Activated || CalculationState == CYSADEX.Business.Product.Objects.CalculationState.ActivatedWithoutSolvers)
                {
                    if (CanCalculate)
                    {
                        _Calculator.Calculate(property, CalculationState == CYSADEX.Business.Product.Objects.CalculationState.ActivatedWithoutSolvers);
                        OnCalculated();
                    }
                }
            }
            catch (Exception e)
            {
                if(Log.IsErrorEnabled)Log.Error(e);
                throw new ProductCalculationException("Calculation failed.", e);
            }
            finally
            {
                sw.Stop();
                _LastCalculationTime = sw.Elapsed;
            }
        }

        /// <summary>
        /// Sets every Input-mode property that has no list of standard values to NaN; one with
        /// standard values keeps its value. Deactivation makes each write skip calculation and the
        /// flag skips input handling, so re-activation runs a single calculation over the reset
        /// inputs.
        /// </summary>
        public void ResetInputs()
        {
            SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Deactivated);
            var inputsWithoutStandardValues = AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input && (tp.Values == null || tp.Values.Count == 0)).ToList();
            _IgnoreTPChnages = true;
            inputsWithoutStandardValues.ForEach(tp => tp.Value = double.NaN);
            _IgnoreTPChnages = false;
            SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Activated);
        }

        /// <summary>
        /// Returns null unless ProductType is "splitter", ignoring case, and SerieAlias is not two
        /// characters long. Otherwise accessory lines come from two properties with positive
        /// values, and child order codes are added only when at least one accessory line exists, so
        /// the result may hold no entries at all. Quantities are truncated to int: a value of 2.7
        /// gives 2.
        /// </summary>
        public IOCSplitInfo GetSplitInfo(IOrderCode ordercode)
        {
            if (ordercode.ProductType.ToLowerInvariant() != "splitter" || ordercode.SerieAlias.Length == 2)
            {
                return null;
            }

            IOCSplitInfo splitinfo = new OCSplitInfo();
            bool hasSubItems = false;


            // Set first position automatically
            ITechnicalProperty strokePos1;
            // Written only when the property exists and is not in Input mode, so an input value is
            // left as it is.
            if (TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0"), out strokePos1) && strokePos1.Mode != TechnicalPropertyMode.Input)
                strokePos1.Value = 1.0;

            // Pumpmotor
            Guid pumpmotorId = Guid.Parse("7b58eb11-cc53-4504-8f87-77411e17f6f4");
            ITechnicalProperty pumpmotor;
            if (TechnicalPropertiesByIdDict.TryGetValue(pumpmotorId, out pumpmotor) && pumpmotor.Value > 0.0)
            {
                hasSubItems = true;
                // The type is read from a different order code option for the three listed serie
                // ids than for every other series; a type outside the four listed cases throws
                // InvalidOperationException.
                int pumpmotorType = ordercode.SerieId == 1653 || ordercode.SerieId == 1698 || ordercode.SerieId == 1697 ? ordercode.GetOptionByReference("02", "05").CurrentSignature.GetValue<int>() : ordercode.GetOptionByReference("01", "01").CurrentSignature.GetValue<int>();
                string pumpmotorAccessory;
                switch (pumpmotorType)
                {
                    case 100:
                        pumpmotorAccessory = "E320GX1";
                        break;
                    case 200:
                        pumpmotorAccessory = "E320GX4";
                        break;
                    case 230:
                        pumpmotorAccessory = "E320GX5";
                        break;
                    case 300:
                        pumpmotorAccessory = "E320GX6";
                        break;
                    default:
                        throw new InvalidOperationException();
                }
                splitinfo.Accessories.Add(new OCSplitInfoAccessory { Accessory = pumpmotorAccessory, Quantity = (int)pumpmotor.Value });
            }

            // SCP
            Guid scpId = Guid.Parse("839cc797-e08a-4edb-b2d4-7fe79a6617df");
            ITechnicalProperty scp;
            if (TechnicalPropertiesByIdDict.TryGetValue(scpId, out scp) && scp.Value > 0.0)
            {
                hasSubItems = true;
                splitinfo.Accessories.Add(new OCSplitInfoAccessory { Accessory = "E316DE2", Quantity = (int)scp.Value });
            }

            // The four properties below are read with the indexer, so each must exist once any
            // accessory line was added, or KeyNotFoundException is thrown.
            if (hasSubItems)
            {
                // Bore Diameter
                Guid boreDiaId = Guid.Parse("18f7321f-6b31-4a6f-97ce-87ebafffd417");
                ITechnicalProperty boreDia = TechnicalPropertiesByIdDict[boreDiaId];

                // Rod Diameter
                Guid rodDiaId = Guid.Parse("f3c7113f-2d7f-4839-85ad-7c29ccfa410f");
                ITechnicalProperty rodDia = TechnicalPropertiesByIdDict[rodDiaId];

                // Stroke Position 3
                Guid strokePos3Id = Guid.Parse("28f1928d-e9fe-4161-825a-4da608c8de17");
                ITechnicalProperty strokePos3 = TechnicalPropertiesByIdDict[strokePos3Id];

                // Stroke Position 4
                Guid strokePos4Id = Guid.Parse("4e7c61b0-d744-42e5-bea8-381d579753e2");
                ITechnicalProperty strokePos4 = TechnicalPropertiesByIdDict[strokePos4Id];

                // Cyl. Body
                Guid cylforknId = Guid.Parse("e8b880a3-1f85-43f6-b9ce-09874abe3cf2");
                ITechnicalProperty cylforkn;
                if (TechnicalPropertiesByIdDict.TryGetValue(cylforknId, out cylforkn) && cylforkn.Value > 0.0)
                {
                    // Each child is a clone of the given order code with two options overwritten,
                    // so the caller's order code is not modified; up to four children are added,
                    // one per positive quantity property.
                    IOrderCode child = ordercode.CloneDataContract();
                    child.GetOptionByReference("02", "02").SetCurrentSignatureValue(boreDia.Value, true);
                    child.GetOptionByReference("02", "03").SetCurrentSignatureValue(strokePos3.Value, true);

                    splitinfo.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = child, Quantity = (int)cylforkn.Value });
                }

                // Symmetric
                Guid symmetric_forknId = Guid.Parse("a47c835c-1e2c-4338-b016-bb11d81d730a");
                ITechnicalProperty symmetric_forkn;
                if (TechnicalPropertiesByIdDict.TryGetValue(symmetric_forknId, out symmetric_forkn) && symmetric_forkn.Value > 0.0)
                {
                    IOrderCode child = ordercode.CloneDataContract();
                    child.GetOptionByReference("02", "02").SetCurrentSignatureValue(boreDia.Value, true);
                    child.GetOptionByReference("02", "03").SetCurrentSignatureValue(strokePos4.Value, true);

                    splitinfo.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = child, Quantity = (int)symmetric_forkn.Value });
                }

                // Cyl. Rod
                Guid cylstsfForknId = Guid.Parse("657d1d55-ec36-4da2-9434-7f0244b95000");
                ITechnicalProperty cylstsfForkn;
                if (TechnicalPropertiesByIdDict.TryGetValue(cylstsfForknId, out cylstsfForkn) && cylstsfForkn.Value > 0.0)
                {
                    IOrderCode child = ordercode.CloneDataContract();
                    child.GetOptionByReference("02", "02").SetCurrentSignatureValue(rodDia.Value, true);
                    child.GetOptionByReference("02", "03").SetCurrentSignatureValue(strokePos3.Value, true);

                    splitinfo.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = child, Quantity = (int)cylstsfForkn.Value });
                }

                // Sym. Stsf.
                Guid symmetric_stsf_forknId = Guid.Parse("b49489e4-2e4d-4c11-8639-ca4446521012");
                ITechnicalProperty symmetric_stsf_forkn;
                if (TechnicalPropertiesByIdDict.TryGetValue(symmetric_stsf_forknId, out symmetric_stsf_forkn) && symmetric_stsf_forkn.Value > 0.0)
                {
                    IOrderCode child = ordercode.CloneDataContract();
                    child.GetOptionByReference("02", "02").SetCurrentSignatureValue(rodDia.Value, true);
                    child.GetOptionByReference("02", "03").SetCurrentSignatureValue(strokePos4.Value, true);

                    splitinfo.Ordercodes.Add(new OCSplitInfoOrdercode { Ordercode = child, Quantity = (int)symmetric_stsf_forkn.Value });
                }
            }

            return splitinfo;
        }

        #region Dispose

        private bool _Disposed;

        /// <summary>
        /// A second call returns at once; with disposing false only the flag is set before the base
        /// call. Disposal detaches the notification subscription and order code handlers, disposes
        /// properties, sets, loaders, formulas, strategies and the calculator, then detaches
        /// accessory products so they no longer call back into this product.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (_Disposed)
            {
                return;
            }
            if (disposing)
            {
                ServiceLocator.Current.GetInstance<INotificationService>().RemoveSubscriber(this);
                if (_Ordercode != null)
                {
                    _Ordercode.OrdercodeChanged -= Ordercode_OrdercodeChanged;
                    _Ordercode.Changed -= Ordercode_Changed;
                    _Ordercode = null;
                }
                _TechnicalPropertyByIdDict?.Clear();

                if (_AllTechnicalProperties != null)
                {
                    foreach (var tp in _AllTechnicalProperties)
                    {
                        tp.PropertyChanged -= AllPropertiesProperty_PropertyChanged;
                        tp.Dispose();
                    }
                    _AllTechnicalProperties.Clear();
                }
                _TechnicalPropertySetsInput?.Clear();
                _TechnicalPropertySetsInputFilter?.Clear();
                _TechnicalPropertySetsInternal?.Clear();
                _TechnicalPropertySetsOutput?.Clear();
                _TechnicalPropertySetsOutputAcoustic?.Clear();
                if (_TechnicalPropertySets != null)
                {
                    foreach (var tps in _TechnicalPropertySets)
                    {
                        tps.Dispose();
                    }
                    _TechnicalPropertySets.Clear();
                }
                if (_Loaders != null)
                {
                    foreach (var dtl in _Loaders)
                    {
                        dtl.Dispose();
                    }
                    _Loaders.Clear();
                }
                if (_Formulas != null)
                {
                    foreach (var core in _Formulas)
                    {
                        core.Dispose();
                    }
                    _Formulas.Clear();
                }
                _Strategies?.Clear();
                if (_AllStrategies != null)
                {
                    _AllStrategies.ForEach(s => s.Dispose());
                    _AllStrategies.Clear();
                }
                if (_Calculator != null)
                {
                    _Calculator.Dispose();
                    _Calculator = null;
                }

                _AccessoriesReadOnly = null;
                _AccessorySelectionReadOnly = null;
                _Accessories.Values.ToList().ForEach(a => a.Calculated -= Accessory_Calculated);
                _Accessories.Clear();
                _Accessories = null;
            }
            _Disposed = true;
            base.Dispose(disposing);
        }

        #endregion
    }
}
