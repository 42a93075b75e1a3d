/*
 * Builds a list of product variants from the current product and keeps it in step with that
 * product. SetDimensions, and optionally SetColumns, must run before Init, since Init builds the
 * list from the option references they set. CreateList steps an order code iterator over the
 * dimension options, clones the current product for each variant and caches the result. UpdateList
 * filters that cache, either by strategy validity in SurvivesFilter or by the column sets' input
 * ranges in GenericFilter, finds the entry matching the current item and writes it back through
 * SetCurrentItem. Change events from the current item and from the filter clear or rebuild the
 * list, and _settingCurrentItem keeps SetCurrentItem's own writes from triggering rebuilds.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using Accessories;
    using Common.Enums;
    using Core;
    using Core.Extensions;
    using Core.Interfaces;
    using Core.Model.Dimensions;
    using Core.Model.Enumeration;
    using Core.Model.IOC;
    using Core.Model.OC;
    using Core.Service;
    using Core.UI;
    using CommonServiceLocator;
    using Data.Product.Models;
    using NLog;
    using Objects;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using System.Text.RegularExpressions;

    /// <summary>
    /// Provides a list of all supported fire damper variants (depending on current product
    /// configuration as well as input filters).
    /// </summary>
    public class ListProductSelectorFireDampers : BusinessObjectSelectorBase, IListProductSelector
    {
        #region Logger
        private static readonly Logger Log = LogManager.GetLogger(typeof(ListProductSelectorFireDampers).FullName);
        #endregion

        #region private fields

        private DimensionSetList _dimensionSet = null;

        #endregion

        #region Member Fields
        /// <summary>
        /// Discriminators of the vertical dimension; each must be a DiscriminatorOption, because
        /// SetDimensions casts them.
        /// </summary>
        protected List<DiscriminatorBase> _dimensions = null;
        /// <summary>
        /// Column sets from SetColumns. While null, CreateList uses its regex and filter path and
        /// UpdateList filters by SurvivesFilter; otherwise CreateList uses the column path and
        /// UpdateList uses GenericFilter.
        /// </summary>
        protected List<TechnicalPropertyColumnSet> _columnlistProperies = null;
        /// <summary>
        /// Part and option keys of the dimension options. CreateList varies exactly these options
        /// per variant, and FindIndex compares them to locate the current item.
        /// </summary>
        protected List<OrderCodeOptionReference> _relevantOptionReferences = null;

        /// <summary>
        /// Filter created in Init from the current order code. Its PropertyChanged drives
        /// _currentFilter_PropertyChanged, and on the default path its DenyProduct can reject
        /// variants during generation.
        /// </summary>
        protected IListFilterSilencers _currentFilter = null;
        /// <summary>
        /// Snapshot of the input filter property values, by id, taken after the last successful
        /// update or row selection; RestoreSavedProperties writes it back when an update finds no
        /// entry.
        /// </summary>
        private Dictionary<Guid, double> _currentPropertiesFilter;

        /// <summary>
        /// Dictionary that contains all predefined accessory group definitions.
        /// </summary>
        protected Dictionary<Guid, AccessoryGroupDefinition> _accessoryDefinitions = null;


        /// <summary>
        /// Contains all products (depending on current product configuration as well as
        /// input filters)
        /// </summary>
        protected List<IProduct> _list = null;

        protected VolumflowModes _volumeflowMode = VolumflowModes.none;

        /// <summary>
        /// Current index of <see cref="List"/>.
        /// </summary>
        protected int _listIndex = 0;

        protected int _listIndexPrevious = 0;

        /// <summary>
        /// Controls calls to <see cref="_CurrentItem_OrdercodeChanged(object, OrderCodeChangedEventArgs)" />
        /// or <see cref="_CurrentItem_InputChanged(object, ProductInputChangedEventArgs)" />.
        /// </summary>
        private bool _settingCurrentItem = false;

        private bool _handlingInputs = false;

        /// <summary>
        /// Set when the cached variants are stale, so the next CreateList discards them even
        /// without a forced call; CreateList clears the flag.
        /// </summary>
        private bool _recreateList = false;

        /// <summary>
        /// Cache of every variant generated by CreateList before filtering. _list holds a filtered
        /// subset of the same objects, so disposal skips cached entries that are still shown.
        /// </summary>
        private List<IProduct> _productList;

        private bool _disposed;
        #endregion

        #region events
        public event EventHandler<EventArgs> Changed;

        protected void OnChanged()  
        {
            Changed?.Invoke(this, new EventArgs());
        }

        /// <summary>
        /// Raised before variant generation in CreateList. AfterUpdateList follows from a finally
        /// block, so it is raised even when generation throws.
        /// </summary>
        public event EventHandler<EventArgs> BeforeUpdateList;

        /// <summary>
        /// Raised with the order code presentation of each variant added to the cache.
        /// </summary>
        public event EventHandler<string> NextProductHandler;

        public event EventHandler<EventArgs> AfterUpdateList;

        #region Event ChangeDenied
        /// <summary>
        /// Raised by the filter handler when a changed filter value leaves no entry in the list.
        /// </summary>
        public event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

        protected void OnChangeDenied(string message, params string[] messageArgs)
        {
            ChangeDenied?.Invoke(this, new ChangeDeniedEventArgs(message, messageArgs));
        }
        #endregion

        #endregion

        #region Fields

        /// <summary>
        /// Cleared by a strategy change so that exactly the next UpdateList call returns true
        /// without rebuilding; that call sets it back.
        /// </summary>
        private bool _updateList = true;

        #endregion

        #region Construction and Destruction
        public ListProductSelectorFireDampers()
        {

        }
        #endregion

        #region IListProductSelector

        /// <summary>
        /// The filtered list currently shown. ClearList empties it in place, and UpdateList
        /// replaces it only on success.
        /// </summary>
        public List<IProduct> List { get { return _list; } }

        /// <summary>
        /// Row of the entry applied to the current item; it is 0 when FindIndex found no match.
        /// </summary>
        public int CurrentItemRowIndex { get { return _listIndex; } }

        public IEnumerable<string> DimensionsVerticalEnhanced => throw new NotImplementedException();
        public IEnumerable<string> DimensionsVerticalStandard => throw new NotImplementedException();

        public IListProductSelectorFilter Filter => _currentFilter;

        public VolumflowModes VolumeflowMode { get { return _volumeflowMode; } }

        #endregion

        #region IBusinessObjectSelectorBase

        #region event handler on CurrentItem

        /// <summary>
        /// Locks the ordercode and clears the list when local options change.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected override void _CurrentItem_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            // set all options to locked 
            LockCurrentOrdercode();


            // _CurrentItem_OrdercodeChanged is also called while SetCurrentItem() is running;
            // in that case the list is only marked for recreation.
            if (_settingCurrentItem)
            {
                _recreateList = true;
                return;
            }

            // structure doesn't have parent -> global options
            var changedLocalOptions = new List<OrdercodeChangeInfo>();
            // Only options with a parent count as local, so changes limited to global options keep
            // the list as it is.
            foreach (var oci in e.Changes)
            {
                if (oci.ChangedOption.Parent != null)
                {
                    changedLocalOptions.Add(oci);
                }
            }

            if (changedLocalOptions.Any())
            {
                // Each variant clones the current order code apart from the dimension options, so
                // a local option change makes every cached variant stale.
                _recreateList = true;
                ClearList();
                OnChanged();
            }

        }

        /// <summary>
        /// Clears the list when the strategy changes.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected override void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            if (!_settingCurrentItem)
            {
                // The next UpdateList call then returns true at once without rebuilding, and it
                // resets this flag.
                _updateList = false;
                ClearList();
            }
            OnChanged();
        }
        protected override void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            _handlingInputs = false;
            // With an empty list nothing is copied and no Changed event is raised.
            if (List.Count == 0)
                return;

            // Shown entries are the same objects as those in the variant cache, so the copied
            // input value carries over when CreateList later returns that cache. The indexer
            // throws if an entry lacks the property.
            List.ForEach(l => {
                l.TechnicalPropertiesByIdDict[e.TechnicalPropertyId].Value = CurrentItem.TechnicalPropertiesByIdDict[e.TechnicalPropertyId].Value;
            });

            if (!_settingCurrentItem)
            {
                ClearList();
            }
            OnChanged();

        }

        protected override void _CurrentItem_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only a change of the order code property, compared case-insensitively, is forwarded
            // as a change of CurrentItem.
            if (e.PropertyName.ToLowerInvariant() == "ordercode")
            {
                NotifyPropertyChanged(nameof(CurrentItem));
                OnChanged();
            }
        }

        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
        {
            if (!_settingCurrentItem)
            {
                // Refilters without forcing, so the cached variants are reused unless they are
                // marked stale.
                UpdateList(false);
            }
            OnChanged();
        }

        private void _currentFilter_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Ignored while SetCurrentItem writes the filter data back.
            if (!_settingCurrentItem && !_handlingInputs)
            {
                // A change of these two properties only empties the list; any other property
                // triggers a rebuild.
                if (e.PropertyName != "SilencerType" && e.PropertyName != "CladdingType")
                {

                    var oldFilterData = CurrentItem.ListFilterData;
                    CurrentItem.ListFilterData = _currentFilter.GetData();
                    // A forced CreateList discards the cache and regenerates the variants with the
                    // new filter data, because DenyProduct is applied only during generation. The
                    // following UpdateList(false) then filters and selects from that fresh cache.
                    CreateList(CurrentItem, true);
                    if (!UpdateList(false))
                    {
                        // The message gets a second line only when the filter data really differed
                        // and is rolled back.
                        if (!CurrentItem.ListFilterData.Equals(oldFilterData))
                        {
                            OnChangeDenied("{0}{1}{2}", "No VFC for this value", Environment.NewLine, "Set value back");
                        }
                        else
                            OnChangeDenied("{0}", "No VFC for this value");
                        ClearList();
                        if (!CurrentItem.ListFilterData.Equals(oldFilterData))
                        {
                            // The previous filter data is restored on both the item and the
                            // filter, and the cache is marked stale so the list is regenerated
                            // from that data.
                            CurrentItem.ListFilterData = oldFilterData;
                            _currentFilter.LoadData(CurrentItem.ListFilterData);
                            _recreateList = true;
                            UpdateList(false);
                        }
                    }

                }
                else
                    ClearList();
            }
            OnChanged();
        }

        #endregion

        private void LockCurrentOrdercode()
        {
            string key;

            // Picks the order code part whose options get locked; the key depends on the series.
            // Any other series throws NotSupportedException, which makes both Init and the order
            // code handler fail for it.
            switch (CurrentItem.Ordercode.Serie)
            {
                case "KA-EU-2014":
                    {
                        key = "03";
                        break;
                    }
                case "AIRNAMIC-2014":
                    {
                        key = "02";
                        break;
                    }
                default:
                    throw new NotSupportedException();
            }

            // set all options to locked 
            foreach (var o in CurrentItem.Ordercode.GetPart(key).GetOptions())
            {
                // LockUi is set on every option of that part, both in Init and on each order code
                // change.
                o.LockUi = true;
            }
        }

        public List<ListColumnInfo> GetAdditionalListColumnInfos()
        {
            List<ListColumnInfo> columns = new List<ListColumnInfo>();
            // Without column sets, one column is returned per output property of the current item.
            if (_columnlistProperies == null)
            {
                foreach (var column in CurrentItem.TechnicalPropertySetsOutput.SelectMany(tps => tps.Properties))
                {
                    columns.Add(new ListColumnInfo(column.Id, column.Name, TechnicalPropertyTarget.TopLeft));
                }
                return columns;
            }


            foreach (var columnSet in _columnlistProperies)
            {
                // Only entries whose type is exactly TechnicalPropertyKey produce a column; other
                // key types are skipped.
                foreach (var tp in columnSet.TechnicalProperties.Where(x => x.GetType() == typeof(CYSADEX.Core.Model.Dimensions.TechnicalPropertyKey)).ToList())
                {

                    var ss = tp as CYSADEX.Core.Model.Dimensions.TechnicalPropertyKey;
                    // Column names come from the first list entry. The list must hold at least one
                    // entry, and that entry must contain each key's property; otherwise this
                    // throws.
                    var col = List[0].AllTechnicalProperties.FirstOrDefault(x => x.Id == Guid.Parse(ss.Guid));


                    columns.Add(new ListColumnInfo(Guid.Parse(ss.Guid), col.Name, TechnicalPropertyTarget.TopLeft));
                }

            }

            return columns;
        }


        /// <summary>
        /// Sets the dimensions whose options span the list.
        /// </summary>
        /// <param name="dimensionSet"></param>
        public void SetDimensions(DimensionSetList dimensionSet)
        {
            // A null set throws before any field changes.
            _dimensionSet = dimensionSet ?? throw new ArgumentNullException();
            _dimensions = dimensionSet.VerticalDimension.Discriminators;

            // The cast throws InvalidCastException if any discriminator is not a
            // DiscriminatorOption.
            _relevantOptionReferences = _dimensions
                .Cast<DiscriminatorOption>()
                .Select(r => new OrderCodeOptionReference(r.PartKey, r.OptionKey)).ToList();
        }
        /// <summary>
        /// Sets the columns used for filtering the list.
        /// </summary>
        /// <param name="columnsSet"></param>
        public void SetColumns(ColumnSetList columnsSet)
        {
            // A null argument keeps any column sets set earlier.
            if(columnsSet!=null)
                _columnlistProperies = columnsSet.TechnicalPropertyColumnSet;
        }

        /// <summary>
        /// Initializes the current product as target of a filtered list.
        /// The list will have a non-empty content after initialization was successful.
        /// </summary>
        /// <param name="business"></param>
        /// <param name="legacySettings"></param>
        /// <param name="forceUpdate"></param>
        /// <returns></returns>
        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false)
        {
            // set default values
            // Statt Einbau ins Zielprodukt setzen wir jetzt nur die Default-Werte (Zeit-/kostenneutral)
            if (legacySettings != null)
            {
                // Calculation stays deactivated while the defaults are written and is activated
                // again afterwards.
                business.SetCalculationState(CalculationState.Deactivated);
                foreach (var e in legacySettings)
                {
                    // Each setting's ValueMax becomes the default of the property with the same
                    // id; a key missing from the product throws from the indexer.
                    var tProp = business.TechnicalPropertiesByIdDict[e.Key];
                    if (Double.IsNaN(tProp.Value)) // Wert soll nur belegt werden wenn noch nicht vorhanden!
                        tProp.Value = e.Value.ValueMax;
                }
                business.SetCalculationState(CalculationState.Activated);
            }

            // main
            CurrentItem = business;

            //set all locked ordercode
            LockCurrentOrdercode();

            // Validation is suspended on every input property of the current item.
            foreach (var tps in CurrentItem.TechnicalPropertySetsInput)
                foreach (var tp in tps.Properties)
                    tp.ValidationSupendend = true;

            // Accessory definitions are looked up by the series id of the current order code.
            _accessoryDefinitions = ProductFactory.GetAccessoryDefinitions(CurrentItem.Ordercode.SerieId);
            _currentFilter = new ListFilterNoSilencers(CurrentItem.Ordercode, null, CurrentItem.ListFilterData);

            // Initial snapshot for RestoreSavedProperties, in case the first update finds no
            // entry.
            _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties).ToDictionary(k => k.Id, v => v.Value);

            // The handler is detached while the filter data is written back to the item and
            // attached afterwards, so the filter holds at most one subscription.
            _currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
            CurrentItem.ListFilterData = _currentFilter.GetData();
            _currentFilter.PropertyChanged += _currentFilter_PropertyChanged;

            // create list
            _list = new List<IProduct>();

            // Returns false when no variant survives filtering; _list then stays empty.
            return UpdateList(forceUpdate);
        }

        /// <summary>
        /// Determines if the given option is relevant. That is when the option is visible and the parent is also visible.
        /// </summary>
        /// <param name="ordercode"></param>
        /// <param name="reference"></param>
        /// <param name="option"></param>
        /// <returns></returns>
        private bool IsRelevant(IOrderCode ordercode, OrderCodeOptionReference reference, out IOrderCodeOption option)
        {
            option = ordercode.GetOptionByReference(reference);
            if (option != null)
                if (option.AccessState == AccessState.Visible || option.AccessState == AccessState.Readonly)
                    if (option.Parent.AccessState == AccessState.Visible || option.Parent.AccessState == AccessState.Readonly)
                        return true;
            return false;
        }

        private VolumflowModes DetermineVolumeflowMode()
        {
            return VolumflowModes.none;
        }

        private void ClearList()
        {
            // Only the shown list is emptied. The variant cache stays, so the next non-forced
            // update reuses it.
            List.Clear();
            NotifyItemsChanged();
        }

        /// <summary>
        /// Recreates and filters the list and selects the entry matching the current item.
        /// </summary>
        /// <param name="forceUpdate"></param>
        private bool UpdateList(bool forceUpdate = false)
        {
            // A pending skip set by the strategy handler consumes this call, and nothing is
            // rebuilt.
            if (!_updateList)
            {
                _updateList = true;
                return true;
            }

            var calculationMode = DetermineVolumeflowMode();

            if (_volumeflowMode != calculationMode)
            {
                _volumeflowMode = calculationMode;
                forceUpdate = true;
            }

            // A change of volume flow mode forces regeneration; otherwise the cached variants are
            // reused unless they are marked stale.
            var list = CreateList(CurrentItem, forceUpdate);

            var filteredList = new List<IProduct>();

            // Without column sets, entries are kept by SurvivesFilter; with them, GenericFilter
            // narrows the list by input ranges.
            if (_columnlistProperies == null)
                filteredList = list.Where(p => SurvivesFilter(p)).ToList();
            else
                filteredList = GenericFilter(list);


            if (filteredList.Count() > 0)
            {
                _list = filteredList;
                _listIndexPrevious = _listIndex;
                // FindIndex returns 0 when no entry matches, so in that case the first entry is
                // applied.
                _listIndex = FindIndex(CurrentItem, filteredList);

                // The forced call writes the chosen entry's order code state, accessories and
                // filter data into the current item, even if the row index did not change.
                SetCurrentItem(_listIndex, true);

                NotifyItemsChanged();
                SavePropertiesState();

                return true;
            }
            else
            {
                // On failure the shown list is left as it was, and the input filter values go back
                // to the last snapshot.
                RestoreSavedProperties();

            }
            return false; // when no entry was found in case of forceUpdate this indicates an invalid user setting
        }

        private List<IProduct> CreateList(IProduct currentItem, bool forceCreation = false)
        {
            // Cached variants that are still shown in _list are not disposed, because the shown
            // list keeps using them.
            if (forceCreation || _recreateList)
            {
                _productList?.Where(p => _list == null || !_list.Contains(p)).ToList().ForEach(p => p.Dispose());
                _productList = null;
                _recreateList = false;
            }

            // Returns the cache unchanged when it exists and no regeneration was requested.
            if (_productList != null)
            {
                return _productList;
            }

            // init
            _productList = new List<IProduct>();

            List<IProduct> result = _productList;

            // Default path: variants are prefiltered by a regex built from the dimension options
            // and by the filter's DenyProduct. A variant that fails is logged and skipped.
            if (_columnlistProperies == null)
            {
                BeforeUpdateList?.Invoke(this, EventArgs.Empty);

                try
                {
                    var clonedProduct = ProductFactory.GetClonedProduct(currentItem);
                    if (clonedProduct == null)
                        throw new InvalidOperationException();

                    clonedProduct.Ordercode = currentItem.Ordercode;
                    // clone ordercode
                    var ordercode = currentItem.Ordercode.CloneDataContract();


                    // regex to filter out illegal product combinations early on
                    string regular = ordercode.CreateRegex(_relevantOptionReferences);

                    // init OCIterator
                    var iterator = new OCIterator(ordercode, _relevantOptionReferences);


                    // The iterator steps the cloned order code through the combinations of the
                    // dimension options.
                    while (iterator.NextVariant())
                    {

                        try
                        {
                            // clone next ordercode
                            IOrderCode targetOrdercode = currentItem.Ordercode.CloneDataContract();
                            // apply signatures to clone of ordercode
                            foreach (var option in _relevantOptionReferences)
                            {
                                // Each pass copies the dimension options' current signatures from
                                // the iterated clone onto a fresh clone of the current order code,
                                // so all other options keep the current item's settings.
                                IOrderCodeOption originalOption = ordercode.GetPart(option.PartKey).GetOption(option.OptionKey);
                                // see NPACase 70263, TECN-128
                                targetOrdercode.GetPart(option.PartKey).GetOption(option.OptionKey).SetCurrent(originalOption.CurrentSignature);
                            }

                            // see NPACase 70263: TECN-128
                            if (Regex.IsMatch(targetOrdercode.CurrentPresentationUnmodified, regular) && !_currentFilter.DenyProduct(targetOrdercode))
                            {
                                IProduct newItem = CreateListProduct(CurrentItem, targetOrdercode);

                                if (newItem == null) //there is no valid twin for the combination of input values and strategyId
                                    continue;

                                NextProductHandler?.Invoke(this, newItem.Ordercode.CurrentPresentation);

                                // Variants are listed without accessories.
                                newItem.RemoveAllAccessories(false);
                                result.Add(newItem);
                            }
                        }
                        catch (Exception e)
                        {
                            if (Log.IsErrorEnabled) Log.Error(e);
                        }
                    }
                }
                finally
                {
                    AfterUpdateList?.Invoke(this, EventArgs.Empty);
                }
                return result;


            }
            // Column path: every variant the iterator yields is built without regex or filter
            // checks. A failure discards the cache and rethrows, so one failing variant aborts the
            // whole build.
            BeforeUpdateList?.Invoke(this, EventArgs.Empty);
            try {
                IOrderCode ordercode = currentItem.Ordercode.CloneDataContract();

                var iterator= new OCIterator(ordercode, _relevantOptionReferences.ToList());

                while (iterator.NextVariant())
                {
                    try
                    {
                        IOrderCode targetOrdercode = currentItem.Ordercode.CloneDataContract();

                        foreach (var option in _relevantOptionReferences.ToList())
                        {
                            IOrderCodeOption originalOption =ordercode.GetPart(option.PartKey).GetOption(option.OptionKey);
                            targetOrdercode.GetPart(option.PartKey).GetOption(option.OptionKey).SetCurrent(originalOption.CurrentSignature);
                        }


                        IProduct newitem = CreateListProduct(CurrentItem, targetOrdercode);
                        if (newitem == null) { continue; }
                        newitem.RemoveAllAccessories(false);
                        NextProductHandler?.Invoke(this, newitem.Ordercode.CurrentPresentation);

                        result.Add(newitem);
                    }
                    catch (Exception e)
                    {
                        if (Log.IsErrorEnabled) Log.Error(e);
                        _productList = null;
                        throw;
                    }
                }
            }
            finally {
                AfterUpdateList?.Invoke(this, EventArgs.Empty);
            }
            return result;
        }
        /// <summary>
        /// Called after a successful update, so the snapshot holds the input filter values that
        /// produced a non-empty list.
        /// </summary>
        private void SavePropertiesState() {
            _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties).ToDictionary(k => k.Id, v => v.Value);

        }

        private void RestoreSavedProperties()
        {
            // Without a snapshot nothing is restored.
            if (_currentPropertiesFilter == null) {
                return;
            }
            foreach (var item in CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties))
            {
                // Properties absent from the snapshot keep their current value.
                if( _currentPropertiesFilter.TryGetValue(item.Id, out double savedValue)) { 
                    item.Value = savedValue;
                }
            }
        }

        private List<IProduct> GenericFilter(List<IProduct> unfilteredList)
        {
            // Only column sets with more than one key are used. Each must hold a
            // TechnicalPropertyKey that names the listed value and an InputFilterPropertyKey that
            // names the input on the current item; otherwise the casts below yield null and the
            // Guid access throws.
            List<TechnicalPropertyColumnSet> vertical_Values = _columnlistProperies.Where(p => p.TechnicalProperties.Count > 1).ToList();

            var filteredList = new List<IProduct>();
            var sourceList = unfilteredList;
            foreach (var vertical in vertical_Values)
            {
                var techProperty = vertical.TechnicalProperties.FirstOrDefault(x => x.GetType() == typeof(CYSADEX.Core.Model.Dimensions.TechnicalPropertyKey));
                var inputFilterProp = vertical.TechnicalProperties.FirstOrDefault(x => x.GetType() == typeof(CYSADEX.Core.Model.Dimensions.InputFilterPropertyKey));

                var techKey = techProperty as CYSADEX.Core.Model.Dimensions.TechnicalPropertyKey;
                var deltaKey = inputFilterProp as CYSADEX.Core.Model.Dimensions.InputFilterPropertyKey;

                var techPropertyGuid = techKey.Guid;
                var deltaPropertyGuid = deltaKey.Guid;

                // The input value is read from the current item, not from the entries.
                var deltaValue = CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse(deltaPropertyGuid)] as TechnicalProperty;

                var inputValue = deltaValue.Value;

                // An unset or zero input skips this column set; filtering by earlier column sets is
                // kept.
                if (inputValue.Equals(Double.NaN) || deltaValue.Value == 0 || inputValue.ToString() == String.Empty) {
                    continue;
                }

                var value = deltaValue.Value;
                // Entries are kept when their value lies between the input and 20 percent above
                // it, compared through the extension methods with argument 3. Example: input 500
                // gives the range 500 to 600, so values 550 and 600 stay and values 450 and 650
                // are dropped.
                var deltaInputValue = value * 1.2;

                filteredList = sourceList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(deltaValue.Value,3) && 
                x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsLowerOrEqual(deltaInputValue,3)).ToList();

                // If nothing lies in the range, the variants with the smallest value at or above
                // the input are kept. Example: input 500 with values 450, 650 and 700 keeps the
                // 650 variants. If no variant reaches the input, none is kept.
                if (filteredList.Count == 0)
                {
                    var nextItem = sourceList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(deltaValue.Value,3)).OrderBy(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value).FirstOrDefault();
                    if (nextItem != null)
                    filteredList = sourceList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsEqual(nextItem.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value,3)).ToList();
                }
                // The next column set filters this result, so an empty result here leaves nothing
                // for the later sets.
                sourceList = filteredList;

            }
            // Each column set filters the result of the previous ones; an empty result falls
            // back to the unfiltered list.
            filteredList = filteredList.Count == 0 ? unfilteredList.ToList() : filteredList;
            return filteredList;
        }

        private bool SurvivesFilter(IProduct entry)
        {
            // Ausnahme wenn es sich um die Definitions-Zeile handelt
            if (entry.Id == ID_DEFINITION)
                return true;
            // Entries whose strategy is ID_STRATEGY_VOLUMEFLOW or ID_STRATEGY_VELOCITY survive
            // only when the ID_Q_V and ID_Q_v properties are both Valid; entries with any other
            // strategy always survive. The indexer throws if such an entry lacks either property.
            return !((entry.StrategyId == ID_STRATEGY_VOLUMEFLOW || entry.StrategyId == ID_STRATEGY_VELOCITY) &&
                  !(entry.TechnicalPropertiesByIdDict[ID_Q_V].Validity == TechnicalPropertyValidity.Valid &&
                    entry.TechnicalPropertiesByIdDict[ID_Q_v].Validity == TechnicalPropertyValidity.Valid));
        }
        private bool KeepsLimit(IProduct entry, Guid limitSourceId, Guid limitTargetId)
        {
            ITechnicalProperty limitSource;
            if (!CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(limitSourceId, out limitSource) || limitSource.Value.IsNaNOrZero())
                return true; // maximum not deposited or destroyed => keep property
            ITechnicalProperty limitTarget;
            if (entry.TechnicalPropertiesByIdDict.TryGetValue(limitTargetId, out limitTarget) && limitTarget.Value <= limitSource.Value && limitTarget.Validity== TechnicalPropertyValidity.Valid)
                // lower limit needs to be satisfied
                return true;

            return false;
        }
        private void CreateList(IAccessoryGroup group, AccessoryGroupDefinition groupDef, IListProductSelectorFilter filter, IProduct product, ref List<IProduct> result)
        {
            // iterate over all options
            foreach (var accessory in group.Accessories.Where(a => a.IsValidSelection))
            {
                // clone the ordercode for changes
                IOrderCode ordercode = accessory.Ordercode == null ? null : (IOrderCode)accessory.Ordercode.OriginalOrderCode.CloneDataContract();
                // check for other restrictions with internal filter
                var accessoryDef = groupDef.Accessories.First(a => a.Id == accessory.Id); // er_F001

                if (filter != null && filter.DenyAccessory(group.GroupId, product, ordercode, accessoryDef))
                    continue;

                // clone product for new configuration
                IProduct item = ProductFactory.GetClonedProduct(product); 
                if (accessory.Ordercode != null)
                {
                    accessoryDef.SynchronizeOrdercode?.Invoke(item, ordercode);
                    item.SetCalculationState(CalculationState.Deactivated);
                    item.RemoveAllAccessories(true);
                    AccessorySelectionData accessoryData = CreateAccessorySelectionData(group.GroupId, accessoryDef.Id, ordercode, accessory.QuantityFactor);
                    if (ordercode != null)
                    {
                        IProduct target = ProductFactory.GetProduct(ordercode.SerieId);
                        target.Ordercode = ServiceLocator.Current.GetInstance<IOCService>()
                            .GetOrdercode(accessoryData.OrdercodeState);
                        item.AddOrUpdateAccessory(accessoryData, target);
                        item.SetCalculationState(CalculationState.Activated);
                        accessoryDef.SynchronizeProduct?.Invoke(item, target);
                    }
                }
                result.Add(item); // add to list
            }
        }

        private IProduct CreateListProduct(IProduct product, IOrderCode ordercode)
        {
            // Returns null, which CreateList skips, when the clone does not offer the current
            // item's strategy or when copying the inputs fails.
            IProduct productClone = ProductFactory.GetClonedProduct(product);
            productClone.Ordercode = ordercode;

            if (productClone.Strategies.Select(x => x.Id).ToList().Contains(product.StrategyId)) {
                try
                {
                    productClone.StrategyId = product.StrategyId;
                    // Input field and validation factor detail values are copied while calculation
                    // is deactivated, and calculation is activated once all of them are set.
                    productClone.SetCalculationState(CalculationState.Deactivated);
                    foreach (var item in product.AllTechnicalProperties
                        .Where(tp => tp.Mode == TechnicalPropertyMode.InputField || tp.Mode == TechnicalPropertyMode.ValidationFactorDetails))
                    {
                        productClone.TechnicalPropertiesByIdDict[item.Id].Value = item.Value;
                    }
                    productClone.SetCalculationState(CalculationState.Activated);
                    return productClone;
                }
                catch (Exception e)
                {
                    // A failure while copying, such as a property missing on the clone, is logged
                    // and the variant is dropped.
                    if (Log.IsErrorEnabled) Log.Error(e);
                    return null;
                }
            }
            else {
                //something went wrong check twin 
                return null;
            }
        }

        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            return new AccessorySelectionData
            {
                Id = Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = ServiceLocator.Current.GetInstance<IOCService>().GetState(ordercode),
                QuantityFactor = quantityFactor
            };
        }

        /// <summary>
        /// Returns the index of the list entry matching the given item, or 0 when none matches.
        /// </summary>
        /// <param name="findItem"></param>
        /// <param name="list"></param>
        /// <returns></returns>
        private int FindIndex(IProduct findItem, List<IProduct> list)
        {
            foreach (var item in list)
            {
                // An entry matches when every dimension option has the same signature key and
                // every accessory of the item exists on the entry with the same order code
                // presentation. Extra accessories on the entry do not prevent a match.
                if (_relevantOptionReferences.All(r => findItem.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey == item.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey)
                    && findItem.Accessories.All(a => item.Accessories.ContainsKey(a.Key) && item.Accessories[a.Key].Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation))
                {
                    return list.IndexOf(item);
                }
            }
            return 0;
        }

        /// <summary>
        /// Applies the list entry at the given row to the current item.
        /// </summary>
        /// <param name="row"></param>
        /// <param name="forced"></param>
        public void SetCurrentItem(int row, bool forced = false)
        {
            // Unless forced, a row equal to the current index, or at or past the list count, is
            // ignored. A forced call must pass a valid row, because the indexer below throws
            // otherwise.
            if ((row != _listIndex && row < List.Count) || forced)
            {
                // While this flag is set, the change handlers neither clear nor refilter the list.
                // Order code changes only mark the cache stale, and input, strategy, accessory and
                // filter changes leave the list in place.
                _settingCurrentItem = true;

                _listIndexPrevious = _listIndex;
                _listIndex = row;

                IProduct newItem = List[row];

                var iocService = ServiceLocator.Current.GetInstance<IOCService>();
                // The entry's order code state is copied into the current item's own order code
                // instead of replacing that order code.
                iocService.SetState(CurrentItem.Ordercode, iocService.GetState(newItem.Ordercode));

                // Sync accessories:
                // - remove not existent
                // - add new
                // - but NOT replace existing for favoring customer selection
                // - apply manipulations
                newItem.CopyAccessories(CurrentItem, true);
                CurrentItem.PropagateAccessories();
                CurrentItem.ListFilterData = Filter?.GetData();
                // The snapshot is refreshed, so a later failed update restores the values of this
                // selection.
                _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties).ToDictionary(k => k.Id, v => v.Value);

                _settingCurrentItem = false;
            }
        }

        #endregion

        #region Dispose
        protected override void Dispose(bool disposing)
        {
            // After a disposing call, repeated calls return at once.
            if (_disposed)
            {
                return;
            }
            if(disposing) {
                _accessoryDefinitions?.Clear();
                _dimensions = null;
                _dimensionSet = null;
                if (_currentFilter != null)
                {
                    _currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
                    _currentFilter = null;
                }
                // The product list and the cached variants used by CreateList that are not in it
                // are disposed of here.
                _productList?.Where(p => _list == null || !_list.Contains(p)).ToList().ForEach(p => p.Dispose());
                _productList = null;
                // Shown entries are disposed here after the cache skipped them, so a variant held
                // by both lists is not disposed twice.
                _list?.ForEach(i => i.Dispose());
                _list?.Clear();
                _list = null;

                // Only a disposing call marks the object disposed; base.Dispose runs in either
                // case.
                _disposed = true;
            }
            base.Dispose(disposing);
        }
        #endregion
        #region Constants
        /// <summary>
        /// These ids are compared in SurvivesFilter: the definition row that always survives, the
        /// two strategies whose entries need valid values, and the two properties whose validity is
        /// checked.
        /// </summary>
        public static readonly Guid ID_DEFINITION = new Guid("83417e64-24f8-405e-894d-f14fff2af91f");

        public static readonly Guid ID_STRATEGY_VOLUMEFLOW = new Guid("499f889f-bc52-49e8-8916-4ed48a7f28b0");
        public static readonly Guid ID_STRATEGY_VELOCITY = new Guid("08e3bc4f-441f-4bf3-a131-92f586fd56ab");

        public static readonly Guid ID_Q_V_MAX = new Guid("9d71d015-5be9-4f2d-8517-29217714da17");
        public static readonly Guid ID_Q_v_MAX = new Guid("d52e9e7b-2c0b-456c-b90a-7c6f00702d41");

        public static readonly Guid ID_Q_V = new Guid("ba195867-7ccc-4932-0002-000000000001");
        public static readonly Guid ID_Q_v = new Guid("88a8561e-03ec-4ddb-a777-dc6243f08ae0");

        public static readonly Guid ID_SELECT_MAX_V = new Guid("2a014bb0-8c2a-47fd-a768-18dc1b1ecd27");
        public static readonly Guid ID_SELECT_MAX_v = new Guid("8038315a-40d1-4d9c-b52b-ee4172939851");
        public static readonly Guid ID_SELECT_MAX_DPT = new Guid("2b28d77b-47f4-48a3-b050-9a14472a25dd");
        public static readonly Guid ID_SEL_MAX_DPST_CD = new Guid("c7fc3191-92f0-43fd-9a46-8d27d2ab2149");
        public static readonly Guid ID_SELECT_MAX_LWA = new Guid("81b1f7c9-fca8-4873-8d8a-1a5090188cb4");
        public static readonly Guid ID_SEL_MAX_LWA_CD = new Guid("c1bb67a0-fc48-49fc-a323-c3ceda3e4aaf");
        #endregion
    }
}
