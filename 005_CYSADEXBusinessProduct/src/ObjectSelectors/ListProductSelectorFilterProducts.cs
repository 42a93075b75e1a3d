/*
 * Builds a selectable list of product variants from the current product and writes the chosen row
 * back into that product. CreateList steps through every combination of the order-code options
 * named by the vertical dimension and clones a product for each one. For some series it also
 * multiplies each variant by the allowed pre-filter and main-filter accessories. UpdateList
 * filters that list, either by the selected volume flow or by column-set input pairs, and
 * SetCurrentItem copies the matching row's order-code state and accessories into CurrentItem.
 * SetDimensions must run before Init, because every list build and FindIndex read the option
 * references it stores. The unfiltered list is cached in _productList until a forced build or
 * _recreateList discards it, and _settingCurrentItem stops the event handlers from rebuilding
 * while the selector itself is changing CurrentItem.
 */
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Service;
using CYSADEX.Core.UI;
using CYSADEX.Data.Product.Models;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common;
using CommonServiceLocator;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.Immutable;
using System.Linq;
using System.Text.RegularExpressions;

namespace CYSADEX.Business.Product.ObjectSelectors
{

    public class ListProductSelectorFilterProducts : BusinessObjectSelectorBase, IListProductSelector
    {
        #region Constants and Statics

        private static readonly ILogger Log = LogManager.GetLogger(typeof(ListProductSelectorFilterProducts).FullName);

        /// <summary>
        /// Id of a product that SurvivesFilter always keeps and for which UpdateList skips setting
        /// the Select_V range.
        /// </summary>
        public static readonly Guid ID_DEFINITION = new Guid("83417e64-24f8-405e-894d-f14fff2af91f");
        /// <summary>
        /// Group ids used to look up the pre-filter and main-filter accessory definitions in Init
        /// and the matching accessory groups in CreateList.
        /// </summary>
        public static readonly Guid ID_PREFILTER_GROUP = new Guid("34960eec-dfa3-4641-b923-580d7e24e592");
        public static readonly Guid ID_MAINFILTER_GROUP = new Guid("4fcdfb69-f645-4d30-81e3-089ab6a3b88c");

        /// <summary>
        /// Property that holds each product's nominal volume flow; SurvivesFilter compares against
        /// it, and UpdateList reads its minimum and maximum across the unfiltered list.
        /// </summary>
        public static readonly Guid ID_Q_V_NOM = new Guid("4e179781-43b0-4691-95a8-97d2ac423e63");
        public static readonly Guid ID_Q_V_NOM_ELEMENT = new Guid("4e179781-43b0-4691-95a8-97d2ac423e63");
        public static readonly Guid ID_FILTER_ELEMENT_TYPE_1 = new Guid("1ea73610-0891-485e-82ca-4e99b31c5b4b");
        public static readonly Guid ID_FILTER_ELEMENT_TYPE_2 = new Guid("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9");
        /// <summary>
        /// Input property holding the selected volume flow; UpdateList sets its ValueMin and
        /// ValueMax, and a NaN or zero value turns the volume-flow filter off.
        /// </summary>
        public static readonly Guid ID_SELECT_V = new Guid("edcb616b-aa24-4713-973b-2ce55cf86d44");                 // PREFILTERSELECT-V   
        public static readonly Guid ID_SELECT_FILTER_ELEMENT_TYPE_1 = new Guid("3b770d23-f443-4144-bc2c-609a3e669a6b"); // PREFILTERSELECT-filterelementtype1
        public static readonly Guid ID_SELECT_FILTER_ELEMENT_TYPE_2 = new Guid("f2232358-e1a6-42a4-9722-70095e7bff30"); // PREFILTERSELECT-filterelementtype2

        /// <summary>
        /// Pairs each selection property (key) with a filter element property (value). Init copies
        /// value into key to seed the selections, and CreateList copies key into value before
        /// building, so the chosen selections reach the products that are cloned.
        /// </summary>
        public static readonly ImmutableDictionary<Guid, Guid> MAPPING = new Dictionary<Guid, Guid>
        {
            { ID_SELECT_FILTER_ELEMENT_TYPE_1, ID_FILTER_ELEMENT_TYPE_1 },
            { ID_SELECT_FILTER_ELEMENT_TYPE_2, ID_FILTER_ELEMENT_TYPE_2 },
        }.ToImmutableDictionary();
        #endregion

        #region Fields

        private DimensionSetList _dimensionSet = null;
        protected List<DiscriminatorBase> _dimensions = null;
        /// <summary>
        /// Column sets from SetColumns. When this is null, the list is filtered by volume flow and
        /// columns come from the output properties; otherwise GenericFilter and the column keys are
        /// used, and CreateList takes its simpler branch.
        /// </summary>
        protected List<TechnicalPropertyColumnSet> _columnlistProperies = null;
        /// <summary>
        /// Part and option keys taken from the vertical dimension; CreateList iterates their
        /// variants, and FindIndex compares rows on them.
        /// </summary>
        protected List<OrderCodeOptionReference> _relevantOptionReferences = null;
        protected IListFilterFilterMedia _currentFilter = null;
        /// <summary>
        /// Snapshot of the input-filter property values taken after each successful update;
        /// RestoreSavedProperties writes it back when an update finds no product.
        /// </summary>
        private Dictionary<Guid, double> _currentPropertiesFilter;
        protected Dictionary<Guid, CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition> _accessoryDefinitions;
        /// <summary>
        /// The filtered list exposed through List; _listIndex is the position of the row that was
        /// last pushed into CurrentItem.
        /// </summary>
        protected List<IProduct> _list;
        protected VolumflowModes _volumeflowMode;
        protected int _listIndex;
        protected int _listIndexPrevious;
        /// <summary>
        /// True only while SetCurrentItem copies a row into CurrentItem, so the change events this
        /// raises only mark or leave the list instead of rebuilding it.
        /// </summary>
        private bool _settingCurrentItem;
        /// <summary>
        /// Checked by the filter handler, which ignores filter changes while this is true.
        /// </summary>
        private bool _handlingInputs;
        private IProductFactory _factory;
        /// <summary>
        /// Set by order-code changes so that the next CreateList discards the cached product list
        /// even when no forced build is asked for.
        /// </summary>
        private bool _recreateList;
        /// <summary>
        /// Cache of the unfiltered variant list that CreateList returns while it is not null.
        /// </summary>
        private List<IProduct> _productList;
        private bool _disposed;
        #endregion
        #region Events

        public event EventHandler<EventArgs> Changed;
        /// <summary>
        /// BeforeUpdateList and AfterUpdateList bracket each fresh list build, and AfterUpdateList
        /// is raised from a finally block so it also fires when the build throws;
        /// NextProductHandler receives the order-code presentation of each variant as it is
        /// created.
        /// </summary>
        public event EventHandler<EventArgs> BeforeUpdateList;
        public event EventHandler<string> NextProductHandler;
        public event EventHandler<EventArgs> AfterUpdateList;

        protected void OnChanged()
        {
            Changed?.Invoke(this, new EventArgs());
        }

        public event EventHandler<CYSADEX.Business.Product.Objects.ChangeDeniedEventArgs> ChangeDenied;
        protected void OnChangeDenied(string message, params string[] messageArgs)
        {
            ChangeDenied?.Invoke(this, new CYSADEX.Business.Product.Objects.ChangeDeniedEventArgs(message, messageArgs));
        }
        #endregion

        /// <summary>
        /// The factory supplies the product clones, the new products, the accessory definitions and
        /// the accessory data that the list building depends on.
        /// </summary>
        public ListProductSelectorFilterProducts(IProductFactory factory)
        {
            _factory = factory;
        }

        #region Properties

        public List<IProduct> List
        {
            get { return _list; }
        }

        public int CurrentItemRowIndex
        {
            get { return _listIndex; }
        }

        public IEnumerable<string> DimensionsVerticalEnhanced
        {
            get { throw new NotImplementedException(); }
        }

        public IEnumerable<string> DimensionsVerticalStandard
        {
            get { throw new NotImplementedException(); }
        }

        public IListProductSelectorFilter Filter
        {
            get { return _currentFilter; }
        }

        public VolumflowModes VolumeflowMode
        {
            get { return _volumeflowMode; }
        }
        #endregion

        #region Event Handlers

        /// <summary>
        /// Locks the part 02 options again first. While SetCurrentItem is running, the new order
        /// code came from a list row, so the cache is only marked stale. Otherwise only changes
        /// whose option has a parent count; these clear the shown list and mark the cache stale
        /// without rebuilding, so the next UpdateList builds it again.
        /// </summary>
        protected override void _CurrentItem_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            LockCurrentOrdercode();
            if (_settingCurrentItem)
            {
                _recreateList = true;
            }
            else
            {
                var changedOptionRefs = new List<OrdercodeChangeInfo>();

                foreach (var change in e.Changes)
                {
                    if (change.ChangedOption.Parent != null)
                    {
                        changedOptionRefs.Add(change);
                    }
                }

                if (changedOptionRefs.Any())
                {
                    _recreateList = true;
                    ClearList();
                    OnChanged();
                }
            }
        }

        /// <summary>
        /// A strategy change forces a full rebuild, because CreateListProduct only keeps variants
        /// whose clone offers the current strategy.
        /// </summary>
        protected override void _CurrentItem_StrategyChanged(object sender, CYSADEX.Business.Product.Objects.ProductStrategyChangedEventArgs e)
        {
            if (!_settingCurrentItem)
            {
                UpdateList(forceUpdate: true);
            }
            OnChanged();
        }

        /// <summary>
        /// Copies the input property values of the row at _listIndex into CurrentItem. The early
        /// return for an empty list keeps that indexing off an empty list, though it still relies
        /// on _listIndex being inside the range.
        /// </summary>
        protected override void _CurrentItem_InputChanged(object sender, CYSADEX.Business.Product.Objects.ProductInputChangedEventArgs e)
        {
            _handlingInputs = false;
            if (List.Count == 0)
            {
                return;
            }
            foreach (var tp in List[_listIndex].AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input))
            {
                CurrentItem.TechnicalPropertiesByIdDict[tp.Id].Value = tp.Value;
            }

            if (!_settingCurrentItem)
            {
                ClearList();
            }
            OnChanged();
        }

        /// <summary>
        /// Only a change to the order-code property, compared case-insensitively, is passed on as a
        /// change of CurrentItem.
        /// </summary>
        protected override void _CurrentItem_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            {
                if (e.PropertyName.ToLowerInvariant() == "ordercode")
                {
                    NotifyPropertyChanged("CurrentItem");
                    OnChanged();
                }
            }
        }

        /// <summary>
        /// A non-forced update reuses the cached variants unless an order-code change has marked
        /// them stale, and then only filters and reselects.
        /// </summary>
        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
        {
            if (!_settingCurrentItem)
            {
                UpdateList();
            }
            OnChanged();
        }
        /// <summary>
        /// A filter change other than SilencerType or CladdingType is applied by writing the new
        /// filter data into CurrentItem and forcing a rebuild. If no product survives, ChangeDenied
        /// is raised, the list is cleared, and if the data differed from before, the old data is
        /// written back into CurrentItem and the filter and the list is rebuilt. The two named
        /// properties only clear the list.
        /// </summary>
        private void _currentFilter_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            if (!_settingCurrentItem && !_handlingInputs)
            {
                if (e.PropertyName != "SilencerType" && e.PropertyName != "CladdingType")
                {
                    var clonedOptionCode = CurrentItem.ListFilterData;
                    CurrentItem.ListFilterData = _currentFilter.GetData();
                    // The forced CreateList refreshes the cache here, so the UpdateList call below
                    // reuses it instead of building the variants a second time.
                    CreateList(CurrentItem, forceCreation: true);
                    if (!UpdateList(forceUpdate: false))
                    {
                        // The message carries the extra set-back text only when the filter data
                        // actually changed, which is also the only case in which it is rolled back
                        // below.
                        if (!CurrentItem.ListFilterData.Equals(clonedOptionCode))
                        {
                            OnChangeDenied("{0}{1}{2}", "No VFC for this value", Environment.NewLine, "Set value back");
                        }
                        else
                        {
                            OnChangeDenied("{0}", "No VFC for this value");
                        }

                        ClearList();
                        if (!CurrentItem.ListFilterData.Equals(clonedOptionCode))
                        {
                            CurrentItem.ListFilterData = clonedOptionCode;
                            _currentFilter.LoadData(CurrentItem.ListFilterData);
                            UpdateList(forceUpdate: true);
                        }
                    }
                }
                else
                {
                    ClearList();
                }
            }
            OnChanged();
        }
        #endregion

        #region local methods

        /// <summary>
        /// Sets LockUi on every option of part 02 of the current order code; it runs from Init and
        /// on each order-code change.
        /// </summary>
        private void LockCurrentOrdercode()
        {
            foreach (var o in CurrentItem.Ordercode.GetPart("02").GetOptions())
            {
                o.LockUi = true;
            }
        }

        /// <summary>
        /// Without column sets, each output property of CurrentItem becomes a value column. With
        /// column sets, each TechnicalPropertyKey becomes a column named after the matching
        /// property of the first list row, and keys that row lacks are skipped, so that branch
        /// needs a non-empty list.
        /// </summary>
        public List<ListColumnInfo> GetAdditionalListColumnInfos()
        {
            var result = new List<ListColumnInfo>();
            if (_columnlistProperies == null)
            {
                foreach (var tp in CurrentItem.TechnicalPropertySetsOutput.SelectMany(tps => tps.Properties))
                {
                    result.Add(new ListColumnInfo(tp.Id, tp.Name, TechnicalPropertyTarget.Value));
                }
                return result;
            }
            foreach (var tpcs in _columnlistProperies)
            {
                foreach (var tpkk in tpcs.TechnicalProperties.OfType<TechnicalPropertyKey>().ToList())
                {
                    var prop = List[0].AllTechnicalProperties.FirstOrDefault(x => x.Id == Guid.Parse(tpkk.Guid));
                    if (prop != null)
                    {
                        result.Add(new ListColumnInfo(Guid.Parse(tpkk.Guid), prop.Name, TechnicalPropertyTarget.Value));
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Throws ArgumentNullException for a null set. Each vertical discriminator is cast to
        /// DiscriminatorOption, so a discriminator of any other type makes Cast throw
        /// InvalidCastException.
        /// </summary>
        public void SetDimensions(DimensionSetList dimensionSet)
        {
            _dimensionSet = dimensionSet ?? throw new ArgumentNullException();
            _dimensions = dimensionSet.VerticalDimension.Discriminators;
            _relevantOptionReferences =
                _dimensions.Cast<DiscriminatorOption>().Select(r => new OrderCodeOptionReference(r.PartKey, r.OptionKey)).ToList();

        }

        /// <summary>
        /// A null column set leaves any previously stored column sets in place.
        /// </summary>
        public void SetColumns(ColumnSetList columnsSet)
        {
            if (columnsSet != null)
                _columnlistProperies = columnsSet.TechnicalPropertyColumnSet;
        }

        #endregion

        /// <summary>
        /// Seeds the MAPPING selection properties, adopts the product, chooses the filter media and
        /// returns the result of the first UpdateList, which is true when at least one product
        /// survives filtering.
        /// </summary>
        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false, bool isOpenedFromProductTree = false)
        {
            foreach (var pair in MAPPING)
            {
                // The copy happens only when the product has both properties of a pair; pairs with
                // either property missing are skipped.
                if (business.TechnicalPropertiesByIdDict.TryGetValue(pair.Key, out var targetTechnicalProperty)
                    && business.TechnicalPropertiesByIdDict.TryGetValue(pair.Value, out var sourceTechnicalProperty))
                {
                    targetTechnicalProperty.Values = sourceTechnicalProperty.Values;
                    targetTechnicalProperty.Value = sourceTechnicalProperty.Value;
                    targetTechnicalProperty.Values = sourceTechnicalProperty.Values;
                    targetTechnicalProperty.Value = sourceTechnicalProperty.Value;
                }
            }
            CurrentItem = business;
            LockCurrentOrdercode();

            // Three series get filter media built from their pre-filter and main-filter accessory
            // definitions; TryGetValue leaves a definition null when its group is absent. All
            // other series get the no-filter media.
            switch (CurrentItem.Ordercode.SerieId)
            {
                case 1219: // TBH
                case 1218: // TFE
                case 1217: // SLF

                    _accessoryDefinitions = _factory.GetAccessoryDefinitions(CurrentItem.Ordercode.SerieId);
                    _accessoryDefinitions.TryGetValue(ID_PREFILTER_GROUP, out var preFilterDef);
                    _accessoryDefinitions.TryGetValue(ID_MAINFILTER_GROUP, out var mainFilterDef);
                    _currentFilter = new ListFilterFilterMediaBase(CurrentItem.Ordercode, preFilterDef, mainFilterDef, CurrentItem.ListFilterData);
                    break;

                default:
                    _currentFilter = new ListFilterNoFilterMedia(CurrentItem.Ordercode, null, null, CurrentItem.ListFilterData);
                    break;
            }

            // ToDictionary throws ArgumentException if two input-filter properties share an Id,
            // and the same holds for the other snapshots of these values.
            _currentPropertiesFilter = CurrentItem
                .TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);

            // Removing the handler before adding it keeps at most one subscription, and attaching
            // it only after ListFilterData is seeded keeps that seeding out of the handler.
            _currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
            CurrentItem.ListFilterData = _currentFilter.GetData();
            _currentFilter.PropertyChanged += _currentFilter_PropertyChanged;

            // A fresh empty list stays in place if the first update finds no product, because
            // UpdateList replaces _list only when products survive.
            _list = new List<IProduct>();
            return UpdateList(forceUpdate);
        }

        /// <summary>
        /// Returns true only when the option exists and both it and its parent are Changeable or
        /// InformationOnly; a missing option returns false with a null out value.
        /// </summary>
        private bool IsRelevant(IOrderCode ordercode, OrderCodeOptionReference reference, out IOrderCodeOption option)
        {
            option = ordercode.GetOptionByReference(reference);
            if (option != null && (option.AccessState == AccessState.Changeable || option.AccessState == AccessState.InformationOnly))
            {
                return option.Parent.AccessState == AccessState.Changeable || option.Parent.AccessState == AccessState.InformationOnly;
            }
            return false;
        }

        /// <summary>
        /// Returns none on every call, so UpdateList forces a rebuild because of a mode change at
        /// most once, when the stored mode first differs from none.
        /// </summary>
        private VolumflowModes DetermineVolumeflowMode()
        {
            return VolumflowModes.none;
        }

        /// <summary>
        /// Clears only the shown list; the cached _productList is a separate list, so a later
        /// non-forced UpdateList can filter it again.
        /// </summary>
        private void ClearList()
        {
            List.Clear();
            NotifyItemsChanged();
        }

        private bool UpdateList(bool forceUpdate = false)
        {
            var mode = DetermineVolumeflowMode();
            if (_volumeflowMode != mode)
            {
                _volumeflowMode = mode;
                forceUpdate = true;
            }

            // Reuses the cached variants unless forceUpdate, a mode change or _recreateList
            // requires a fresh build.
            var unfilteredList = CreateList(CurrentItem, forceUpdate);

            var filteredList = new List<IProduct>();
            // Without column sets each variant must pass SurvivesFilter; with them GenericFilter
            // narrows the list by the paired input values.
            if (_columnlistProperies == null)
            {
                filteredList = unfilteredList.Where(p => SurvivesFilter(p)).ToList();
            }
            else
            {
                filteredList = GenericFilter(unfilteredList);
            }

            // An empty result leaves _list and _listIndex untouched and restores the saved
            // input-filter values instead.
            if (filteredList.Count() > 0)
            {
                _list = filteredList;
                _listIndexPrevious = _listIndex;
                // FindIndex returns the row matching CurrentItem, or 0 when none matches, so a row
                // is always selected.
                _listIndex = FindIndex(CurrentItem, filteredList);

                var item = _list[_listIndex];
                var orderCodeSame = (_listIndex == 0 && _listIndex == _listIndexPrevious) ||
                                    (CurrentItem.Ordercode.CurrentPresentation ==
                                     item.Ordercode.CurrentPresentation);

                var accessoriesSame = (CurrentItem.Accessories.Count != item.Accessories.Count)
                    || !CurrentItem.Accessories.All(a => item.Accessories.TryGetValue(a.Key, out var acc) && acc.Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation);

                // Forced, so the row is pushed into CurrentItem even when its index equals the
                // current one.
                SetCurrentItem(_listIndex, true);

                if (CurrentItem.Id != ID_DEFINITION)
                {
                    // The unit that the nominal flow values are read in comes from ID_Q_V_NOM
                    // without column sets, or otherwise from the first key of the first column
                    // set.
                    var Unit = string.Empty;
                    if (_columnlistProperies == null)
                    {
                        Unit = CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V_NOM].DisplayUnit;
                    }
                    else
                    {
                        var guidval = Guid.Parse((_columnlistProperies[0].TechnicalProperties[0] as TechnicalPropertyKey).Guid);
                        Unit = CurrentItem.TechnicalPropertiesByIdDict[guidval].DisplayUnit;
                    }
                    // The range is taken over the unfiltered list, so the bounds of Select_V cover
                    // every variant and not just the rows that the current selection leaves.
                    double min = unfilteredList.Min(l => l.TechnicalPropertiesByIdDict[ID_Q_V_NOM].Value);
                    double max = unfilteredList.Max(l => l.TechnicalPropertiesByIdDict[ID_Q_V_NOM].Value);

                    // Calculation is switched off while both bounds are written. The minimum is
                    // adapted with Ceiling and the maximum with Floor after the conversion into
                    // the display unit of Select_V.
                    if (CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(ID_SELECT_V, out ITechnicalProperty Select_V))
                    {
                        CurrentItem.SetCalculationState(CalculationState.Deactivated);
                        Select_V.ValueMin = GetAdjustedValue(min, Unit, Select_V.DisplayUnit, Adaption.Ceiling);
                        Select_V.ValueMax = GetAdjustedValue(max, Unit, Select_V.DisplayUnit, Adaption.Floor);
                        CurrentItem.SetCalculationState(CalculationState.Activated);
                    }
                }

                NotifyItemsChanged();
                // The snapshot is taken only after a successful update, so RestoreSavedProperties
                // returns to the last values that produced a list.
                SavePropertiesState();
                return true;
            }
            RestoreSavedProperties();
            return false;
        }

        private List<IProduct> CreateList(IProduct currentItem, bool forceCreation = false)
        {
            // A forced build or a stale flag drops the cache and clears the flag, so one
            // order-code change triggers only one rebuild.
            if (forceCreation || _recreateList)
            {
                _productList = null;
                _recreateList = false;
            }
            if (_productList != null)
            {
                return _productList;
            }

            _productList = new List<IProduct>();
            var result = _productList;

            // The branch without column sets checks the variants against the filter media and
            // expands them by accessories; the column-set branch keeps one product per order-code
            // variant.
            if (_columnlistProperies == null)
            {
                BeforeUpdateList?.Invoke(this, EventArgs.Empty);
                try
                {
                    // Copies each selection property into its filter element property, the reverse
                    // of the copy in Init, before the product is cloned.
                    foreach (var pair in MAPPING)
                    {
                        if (currentItem.TechnicalPropertiesByIdDict.TryGetValue(pair.Value, out var targetTechnicalProperty)
                            && currentItem.TechnicalPropertiesByIdDict.TryGetValue(pair.Key, out var sourceTechnicalProperty))
                        {
                            targetTechnicalProperty.Values = sourceTechnicalProperty.Values;
                            targetTechnicalProperty.Value = sourceTechnicalProperty.Value;
                        }
                    }
                    // master product clone

                    var clonedProduct = _factory.GetClonedProduct(currentItem);

                    // A missing clone throws; AfterUpdateList still fires from the finally block,
                    // and the exception leaves this method.
                    if (clonedProduct == null)
                    {
                        throw new InvalidOperationException();
                    }

                    clonedProduct.Ordercode = currentItem.Ordercode;

                    // The accessory groups are read from a clone that carries the current order
                    // code; either filter group is null when the data has no group with that id.
                    var accessoryGroups = _factory
                        .GetAccessoryData(currentItem.Ordercode, clonedProduct).Groups;

                    var preFilterGroup = accessoryGroups
                        .FirstOrDefault(g => g.GroupId == ID_PREFILTER_GROUP);

                    var mainFilterGroup = accessoryGroups
                        .FirstOrDefault(g => g.GroupId == ID_MAINFILTER_GROUP);

                    // create ordercodeclone

                    var clonedOrdercode = currentItem.Ordercode.CloneDataContract();

                    // The regex is built from the order code before any variant is applied, and
                    // each variant's unmodified presentation must match it to be kept.
                    var validPresentationRegexOriginal = clonedOrdercode.CreateRegex(_relevantOptionReferences);
                    var oc = new OCIterator(clonedOrdercode, _relevantOptionReferences);
                    // After each NextVariant, the signatures of the relevant options are read from
                    // clonedOrdercode and copied onto a fresh clone of the current order code, so
                    // all options outside the dimension keep the current item's values.
                    while (oc.NextVariant())
                    {
                        try
                        {
                            // reset 
                            var productOrdercode = currentItem.Ordercode.CloneDataContract();
                            // Option 01 of part 01 is left out of the copy, so in this branch each
                            // variant keeps the current item's signature for it.
                            foreach (var reference in _relevantOptionReferences.Where(r => r.PartKey != "01" || r.OptionKey != "01").ToList())
                            {
                                var option = clonedOrdercode.GetPart(reference.PartKey).GetOption(reference.OptionKey);
                                productOrdercode.GetPart(reference.PartKey).GetOption(reference.OptionKey).SetCurrent(option.CurrentSignature);
                            }

                            if (Regex.IsMatch(
                                productOrdercode.CurrentPresentationUnmodified,
                                validPresentationRegexOriginal)
                                && !_currentFilter.DenyProduct(productOrdercode))
                            {

                                // A null product means the clone does not offer the current
                                // strategy or copying its inputs failed; such a variant is
                                // skipped.
                                var variantProduct = CreateListProduct(CurrentItem, productOrdercode);
                                if (variantProduct == null) continue;
                                NextProductHandler?.Invoke(this, variantProduct.Ordercode.CurrentPresentation);
                                // Accessories are removed so that each list product carries only
                                // the filter accessories that are added below.
                                variantProduct.RemoveAllAccessories();

                                // With no filter groups the variant is listed alone. With only a
                                // pre-filter group there is one product per allowed pre-filter
                                // accessory, and with a main-filter group there is one per main
                                // and pre-filter pair, or one per main accessory when the
                                // pre-filter group is absent.
                                if (preFilterGroup == null && mainFilterGroup == null)
                                {
                                    result.Add(variantProduct);
                                }
                                else if (mainFilterGroup == null)
                                {
                                    CreateList(preFilterGroup, preFilterGroup.Definition as CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition, _currentFilter, variantProduct, ref result);
                                }
                                else
                                {
                                    CreateList(mainFilterGroup, preFilterGroup, _currentFilter, variantProduct, ref result);
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // An exception in one variant is logged and only that variant is
                            // dropped; the loop goes on with the next one.
                            if (Log.IsErrorEnabled)
                            {
                                Log.Error(ex);
                            }
                        }
                    }
                }
                finally
                {
                    AfterUpdateList?.Invoke(this, EventArgs.Empty);
                }
                return result;
            }
            else
            {
                BeforeUpdateList?.Invoke(this, EventArgs.Empty);
                try
                {
                    // The column-set branch copies every relevant option, including option 01 of
                    // part 01, and applies neither the regex nor DenyProduct.
                    var clonedOrdercode = currentItem.Ordercode.CloneDataContract();
                    var oc = new OCIterator(clonedOrdercode, _relevantOptionReferences.ToList());

                    while (oc.NextVariant())
                    {
                        try
                        {
                            var productOrdercode = currentItem.Ordercode.CloneDataContract();
                            foreach (var reference in _relevantOptionReferences.ToList())
                            {
                                var option = clonedOrdercode.GetPart(reference.PartKey).GetOption(reference.OptionKey);
                                productOrdercode.GetPart(reference.PartKey).GetOption(reference.OptionKey).SetCurrent(option.CurrentSignature);
                            }
                            {
                                var variantProduct = CreateListProduct(CurrentItem, productOrdercode);
                                if (variantProduct == null) continue;
                                variantProduct.RemoveAllAccessories();
                                NextProductHandler?.Invoke(this, variantProduct.Ordercode.CurrentPresentation);
                                result.Add(variantProduct);
                            }
                        }
                        catch (Exception ex)
                        {
                            // Here a failing variant is logged, the cache is dropped and the
                            // exception is rethrown, so the whole build fails instead of returning
                            // a partial list.
                            if (Log.IsErrorEnabled)
                            {
                                Log.Error(ex);
                            }
                            _productList = null;
                            throw;
                        }
                    }
                }
                finally
                {
                    AfterUpdateList?.Invoke(this, EventArgs.Empty);
                }
                return result;
            }
        }
        private void SavePropertiesState()
        {
            _currentPropertiesFilter = CurrentItem
                .TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);
        }

        /// <summary>
        /// Properties missing from the snapshot keep their current values; with no snapshot yet,
        /// nothing is changed.
        /// </summary>
        private void RestoreSavedProperties()
        {
            if (_currentPropertiesFilter == null)
            {
                return;
            }

            foreach (var property in CurrentItem
                .TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties))
            {
                if (_currentPropertiesFilter
                    .TryGetValue(property.Id, out var oldValue))
                {
                    property.Value = oldValue;
                }
            }
        }

        /// <summary>Filters the list by the input values of column sets that pair a technical property with an input filter property.</summary>
        /// <param name="unfilteredList">unfilteredList</param>
        /// <returns>List of products</returns>
        private List<IProduct> GenericFilter(List<IProduct> unfilteredList)
        {
            // Only column sets with more than one entry can hold a technical property together
            // with an input filter, so single-entry sets never filter.
            var filterDict = _columnlistProperies.Where(p => p.TechnicalProperties.Count > 1);
            var filteredList = new List<IProduct>();
            var sourceList = unfilteredList;
            foreach (TechnicalPropertyColumnSet cs in filterDict)
            {

                string techPropertyGuid;
                // Only the first key of each kind in a set is used.
                TechnicalPropertyKey property = cs.TechnicalProperties.OfType<TechnicalPropertyKey>().FirstOrDefault();
                InputFilterPropertyKey inputFilter = cs.TechnicalProperties.OfType<InputFilterPropertyKey>().FirstOrDefault();
                ITechnicalProperty inputProperty;
                if (property != null && inputFilter != null)
                {
                    //We have a pair of technical properties, we may have an input value=> apply the filter
                    techPropertyGuid = property.Guid;
                    var inputFilterGuid = inputFilter.Guid;
                    inputProperty = CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse(inputFilterGuid)];
                    // Guid.Parse throws FormatException on a malformed key, and a missing input
                    // property makes the dictionary indexer above throw KeyNotFoundException.
                    if (!inputProperty.Value.Equals(double.NaN) && inputProperty.Value != 0 && inputProperty.Value.ToString() != string.Empty)
                    {
                        // Keeps products whose value lies between the input and 1.2 times the
                        // input, with 3 passed to the comparison helpers; an input of 1000 keeps
                        // values from 1000 to 1200.
                        double deltaInputValue = inputProperty.Value * 1.2;
                        // find exact
                        filteredList = sourceList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(inputProperty.Value, 3) && x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsLowerOrEqual(deltaInputValue, 3)).ToList();

                    }
                    else
                    {
                        // A NaN or zero input skips this paired set; the earlier sets still apply.
                        continue;
                    }
                    // no exactmatch found - so search for nearest value
                    if (filteredList.Count == 0)
                    {
                        // Falls back to the smallest value at or above the input and keeps every
                        // product with that value; for values 900, 1500, 1500 and 2000 and an
                        // input of 1300, both 1500 rows remain.
                        var nextItem = sourceList
                            .Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(inputProperty.Value, 3))
                            .OrderBy(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value).FirstOrDefault();

                        // When nothing reaches the input, filteredList stays empty and becomes the
                        // source, so later pairs find nothing and the whole unfiltered list is
                        // returned.
                        if (nextItem != null)
                        {
                            filteredList = sourceList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsEqual(nextItem.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value, 3)).ToList();
                        }
                    }
                    sourceList = filteredList;
                }
            }
            // An empty result falls back to the whole list, so a non-empty input never yields an
            // empty list. Each paired set filters the result of the previous ones.
            filteredList = filteredList.Count == 0 ? unfilteredList.ToList() : filteredList;
            return filteredList;
        }

        private bool SurvivesFilter(IProduct entry)
        {
            // The definition product always passes.
            if (entry.Id == ID_DEFINITION)
            {
                return true;
            }

            // A missing Select_V or a NaN or zero selection lets every product pass.
            if (
                !CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(ID_SELECT_V, out var selectV) ||
                selectV.Value.IsNaNOrZero())
            {
                return true;
            }
            var prop = entry.TechnicalPropertiesByIdDict[ID_Q_V_NOM];

            // Keeps a product whose nominal flow lies between the selection and 1.2 times it. For
            // a nominal flow of 600, selections from 500 to 600 pass, so 550 passes and 450 does
            // not.
            return prop.Value / 1.2 <= selectV.Value && selectV.Value <= prop.Value;
        }

        /// <summary>
        /// Creates a list based on the choosen accessory group
        /// </summary>
        /// <param name="group">group</param>
        /// <param name="groupDef">groupDef</param>
        /// <param name="filter">filter</param>
        /// <param name="product">product</param>
        /// <param name="result">result</param>
        private void CreateList(IAccessoryGroup group, Accessories.AccessoryGroupDefinition groupDef, IListProductSelectorFilter filter, IProduct product, ref List<IProduct> result)
        {
            // Accessories that are not valid selections are skipped, and each remaining one that
            // the filter does not deny adds one clone of the product.
            foreach (var accessory in group.Accessories.Where(a => a.IsValidSelection))
            {
                var ordercode = accessory.Ordercode != null ? (IOrderCode)accessory.Ordercode.OriginalOrderCode.CloneDataContract() : null;
                // First throws InvalidOperationException when the group definition has no
                // accessory with this id.
                var accDef = groupDef.Accessories.First(a => a.Id == accessory.Id);
                if (filter != null && filter.DenyAccessory(group.GroupId, product, ordercode, accDef))
                {
                    continue;
                }

                var temp = _factory.GetClonedProduct(product);
                // An accessory without an order code still adds a plain clone that has no
                // accessory attached.
                if (accessory.Ordercode != null)
                {
                    // The order code is synchronized first; the clone's accessories are then
                    // removed and the new accessory is added while calculation is off, and the
                    // product is synchronized after calculation is back on.
                    accDef.SynchronizeOrdercode?.Invoke(temp, ordercode);
                    temp.SetCalculationState(CalculationState.Deactivated);
                    temp.RemoveAllAccessories(true);
                    var selectionData = CreateAccessorySelectionData(group.GroupId, accDef.Id, ordercode, accessory.QuantityFactor);
                    if (ordercode != null)
                    {
                        // The accessory product is created in SI units, and its order code is
                        // rebuilt from the state stored in the selection data.
                        var tempProduct = _factory.GetProduct(ordercode.SerieId, null, CYSADEXSystemOfUnits.SI);
                        tempProduct.Ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(selectionData.OrdercodeState);
                        temp.AddOrUpdateAccessory(selectionData, tempProduct, true);
                        temp.SetCalculationState(CalculationState.Activated);

                        accDef.SynchronizeProduct?.Invoke(temp, tempProduct);
                    }
                }
                result.Add(temp);
            }
        }

        /// <summary>
        /// Creates a list based on the choosen access group combination
        /// </summary>
        /// <param name="mainFilterGroup">mainfiltergroup</param>
        /// <param name="preFilterGroup">prefiltergroup</param>
        /// <param name="filter">filter</param>
        /// <param name="product">product</param>
        /// <param name="result">result</param>
        private void CreateList(IAccessoryGroup mainFilterGroup, IAccessoryGroup preFilterGroup, IListProductSelectorFilter filter, IProduct product, ref List<IProduct> result)
        {
            // A null pre-filter group gives a null definition here, and the else branch below then
            // handles each main accessory on its own.
            var mainFilterGroupDef = mainFilterGroup.Definition as CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition;
            var preFilterGroupDef = preFilterGroup?.Definition as CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition;
            foreach (var mainFilterAccessory in mainFilterGroup.Accessories.Where(a => a.IsValidSelection))
            {
                var mainFilterOrdercode = (IOrderCode)mainFilterAccessory.Ordercode?.OriginalOrderCode.CloneBinary();
                var mainFilterAccDef = mainFilterGroupDef.Accessories.First(a => a.Id == mainFilterAccessory.Id);
                // A denied main accessory skips all of its pairs, while a denied pre-filter
                // accessory skips only that pair; two main and three pre-filter accessories with
                // one pre-filter denial give four products.
                if (filter != null && filter.DenyAccessory(mainFilterGroup.GroupId, product, mainFilterOrdercode, mainFilterAccDef))
                {
                    continue;
                }

                if (preFilterGroup != null)
                {
                    foreach (var preFilterAccessory in preFilterGroup.Accessories.Where(a => a.IsValidSelection))
                    {
                        var preFilterOrdercode = (IOrderCode)preFilterAccessory.Ordercode?.OriginalOrderCode.CloneBinary();
                        var preFilterAccDef = preFilterGroupDef.Accessories.First(a => a.Id == preFilterAccessory.Id);
                        if (filter != null && filter.DenyAccessory(preFilterGroup.GroupId, product, preFilterOrdercode, preFilterAccDef))
                        {
                            continue;
                        }

                        // Each pair gets its own clone of a variant whose accessories were removed
                        // by the caller. The main-filter accessory is added before the pre-filter
                        // one, each with calculation off until it has been added.
                        var temp = _factory.GetClonedProduct(product);
                        if (mainFilterAccessory.Ordercode != null)
                        {
                            mainFilterAccDef.SynchronizeOrdercode?.Invoke(temp, mainFilterOrdercode);
                            temp.SetCalculationState(CalculationState.Deactivated);
                            if (mainFilterOrdercode != null)
                            {
                                var selectionData = CreateAccessorySelectionData(mainFilterGroup.GroupId, mainFilterAccDef.Id, mainFilterOrdercode, mainFilterAccessory.QuantityFactor);
                                var tempProduct = _factory.GetProduct(mainFilterOrdercode.SerieId, null, CYSADEXSystemOfUnits.SI);
                                tempProduct.Ordercode = OCService.GetInstance().GetOrdercode(selectionData.OrdercodeState);
                                temp.AddOrUpdateAccessory(selectionData, tempProduct, true);
                                temp.SetCalculationState(CalculationState.Activated);
                                mainFilterAccDef.SynchronizeProduct?.Invoke(temp, tempProduct);
                            }
                        }

                        if (preFilterAccessory.Ordercode != null)
                        {
                            preFilterAccDef.SynchronizeOrdercode?.Invoke(temp, preFilterOrdercode);
                            temp.SetCalculationState(CalculationState.Deactivated);
                            if (preFilterOrdercode != null)
                            {
                                var selectionData = CreateAccessorySelectionData(preFilterGroup.GroupId, preFilterAccDef.Id, preFilterOrdercode, preFilterAccessory.QuantityFactor);
                                var tempProduct = _factory.GetProduct(preFilterOrdercode.SerieId, null, CYSADEXSystemOfUnits.SI);
                                tempProduct.Ordercode = OCService.GetInstance().GetOrdercode(selectionData.OrdercodeState);
                                temp.AddOrUpdateAccessory(selectionData, tempProduct, true);
                                temp.SetCalculationState(CalculationState.Activated);
                                preFilterAccDef.SynchronizeProduct?.Invoke(temp, tempProduct);
                            }
                        }
                        result.Add(temp);
                    }
                }
                else
                {
                    // Without a pre-filter group each allowed main accessory gives one clone.
                    var temp = _factory.GetClonedProduct(product);
                    if (mainFilterAccessory.Ordercode != null)
                    {
                        mainFilterAccDef.SynchronizeOrdercode?.Invoke(temp, mainFilterOrdercode);
                        temp.SetCalculationState(CalculationState.Deactivated);
                        if (mainFilterOrdercode != null)
                        {
                            var selectionData = CreateAccessorySelectionData(mainFilterGroup.GroupId, mainFilterAccDef.Id, mainFilterOrdercode, mainFilterAccessory.QuantityFactor);
                            var tempProduct = _factory.GetProduct(mainFilterOrdercode.SerieId, null, CYSADEXSystemOfUnits.SI);
                            tempProduct.Ordercode = OCService.GetInstance().GetOrdercode(selectionData.OrdercodeState);
                            temp.AddOrUpdateAccessory(selectionData, tempProduct, true);
                            temp.SetCalculationState(CalculationState.Activated);
                            mainFilterAccDef.SynchronizeProduct?.Invoke(temp, tempProduct);
                        }
                    }
                    result.Add(temp);
                }
            }
        }

        private CYSADEX.Business.Product.Objects.IProduct CreateListProduct(IProduct product, IOrderCode ordercode)
        {
            // The clone receives the variant's order code before its strategy list is checked.
            var newProduct = _factory.GetClonedProduct(product);
            newProduct.Ordercode = ordercode;
            // Only a clone that offers the current strategy is used. The strategy and all input
            // values are copied with calculation off; a missing input id or any other exception is
            // logged and gives null.
            if (newProduct.Strategies.Select(x => x.Id).ToList().Contains(product.StrategyId))
            {
                try
                {
                    newProduct.StrategyId = product.StrategyId;
                    newProduct.SetCalculationState(CalculationState.Deactivated);
                    var originalInputProperties = product.AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input);
                    foreach (var tp in originalInputProperties)
                    {
                        newProduct.TechnicalPropertiesByIdDict[tp.Id].Value = tp.Value;
                    }
                    newProduct.SetCalculationState(CalculationState.Activated);
                    return newProduct;
                }
                catch (Exception ex)
                {
                    if (Log.IsErrorEnabled)
                    {
                        Log.Error(ex);
                    }
                    return null;
                }
            }

            // Without the current strategy the variant is dropped.
            return null;
        }

        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            // Every selection uses the fixed product id and takes its order-code state from the
            // order-code service.
            return new AccessorySelectionData()
            {
                Id = Objects.Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = ServiceLocator.Current.GetInstance<IOCService>().GetState(ordercode, null),
                QuantityFactor = quantityFactor,
            };
        }
        private int FindIndex(IProduct findItem, List<IProduct> list)
        {
            // Returns the first row whose relevant option signature keys all equal those of
            // findItem and which holds each of findItem's accessories with the same order-code
            // presentation. Extra accessories on the row are allowed.
            foreach (var item in list)
            {
                var okOption = _relevantOptionReferences.All(r => findItem.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey == item.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey);
                var okAccessories =
                    findItem.Accessories.All(
                        a => item.Accessories.ContainsKey(a.Key) && item.Accessories[a.Key].Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation);
                if (okOption && okAccessories)
                {
                    return list.IndexOf(item);
                }
            }
            // No matching row selects row 0.
            return 0;
        }
        #region IListProductSelector Members

        public void SetCurrentItem(int row, bool forced = false)
        {
            // The non-short-circuit | still evaluates the range check, but forced applies the row
            // regardless, so forced callers must pass an index inside the list.
            if ((row != _listIndex && row < List.Count) | forced)
            {
                // The flag makes the change events raised below only mark or leave the list
                // instead of rebuilding it.
                _settingCurrentItem = true;
                _listIndexPrevious = _listIndex;
                _listIndex = row;

                IProduct product = List[row];
                var serv = ServiceLocator.Current.GetInstance<IOCService>();
                // The row's order-code state is copied into the existing CurrentItem order code
                // rather than replacing it, and the row's accessories are then copied and
                // propagated.
                serv.SetState(CurrentItem.Ordercode, serv.GetState(product.Ordercode, null), null);
                product.CopyAccessories(CurrentItem, true);
                CurrentItem.PropagateAccessories();
                // A null Filter leaves ListFilterData null.
                CurrentItem.ListFilterData = Filter?.GetData();

                // The snapshot matches the newly selected row, so a later failed update restores
                // these values.
                _currentPropertiesFilter = CurrentItem
                    .TechnicalPropertySetsInputFilter
                    .SelectMany(tps => tps.Properties)
                    .ToDictionary(k => k.Id, v => v.Value);
                _settingCurrentItem = false;
            }
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            // Cleanup runs once, and only on a call with disposing true; later calls return at
            // once without reaching the base class.
            if (_disposed)
            {
                return;
            }

            if (disposing)
            {
                _accessoryDefinitions?.Clear();
                _dimensions = null;
                _dimensionSet = null;

                // Detaching the handler keeps a filter object that is still alive from calling
                // back into a disposed selector.
                if (_currentFilter != null)
                {
                    _currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
                    _currentFilter = null;
                }

                // Each row of the shown list is disposed before the list is cleared and released.
                _list?.ForEach(i => i.Dispose());
                _list?.Clear();
                _list = null;

                _disposed = true;
            }

            base.Dispose(disposing);
        }
    }
}
