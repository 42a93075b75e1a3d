/*
 * Builds a selectable list of alternative products for CurrentItem. It enumerates ordercode
 * variants over the options named by the vertical dimension set, clones a product for each with
 * the current inputs, optionally expands it by silencer or transducer accessories, and filters the
 * rows against the volume-flow, pressure and noise inputs. Without a column set, rows pass through
 * SurvivesFilter; with one, they pass through GenericFilter. CreateList caches the unfiltered
 * rows, UpdateList filters them into List and mirrors the chosen row into CurrentItem via
 * SetCurrentItem, and the event handlers clear or rebuild the list. SetDimensions must precede
 * Init, and _settingCurrentItem keeps the handlers from reacting to SetCurrentItem's own changes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text.RegularExpressions;
using CommonServiceLocator;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Model.Enumeration;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Service;
using CYSADEX.Core.UI;
using CYSADEX.Data.Product.Models;
using NLog;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public class ListProductSelectorLabControl : BusinessObjectSelectorBase, IListProductSelector
    {
        #region Fields

        /// <summary>
        /// Shared logger named after the class. Exceptions from skipped variants and failed input
        /// restores go to Error; list-building traces go to Debug.
        /// </summary>
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(ListProductSelectorLabControl).FullName);

        /// <summary>
        /// Product definition id with special handling: UpdateList leaves the input ranges
        /// untouched when CurrentItem has this id, and SurvivesFilter accepts any row with this id
        /// without checks.
        /// </summary>
        public static readonly Guid ID_DEFINITION = new Guid("83417e64-24f8-405e-894d-f14fff2af91f");
        /// <summary>
        /// Accessory group id. When _accessoryDefinitions contains it, Init creates the complex
        /// silencer filter. CreateList uses the same value, parsed from a literal, as one of the
        /// two silencer group ids it searches for.
        /// </summary>
        public static readonly Guid ID_COMPLEX_FILTER = new Guid("df7a25ae-432c-4b18-823f-da43720489d8");
        /// <summary>
        /// Accessory group id that makes Init create the simple silencer filter when the complex
        /// one is absent. CreateList uses the same value as the second silencer group id.
        /// </summary>
        public static readonly Guid ID_SIMPLE_FILTER = new Guid("3bda66f8-39b6-4503-85bd-e841615e1ea9");

        // Ordercode options
        public static readonly OrderCodeOptionReference REF_CLADDING = new OrderCodeOptionReference("01", "01");
        /// <summary>
        /// Each reference is a part key plus an option key, resolved with GetOptionByReference. The
        /// volume-flow references all sit in part "08" and pair with modes: V_MIN and V_MAX serve
        /// the variable mode and the measuring-units definition, V_CONST the constant mode, V_1 to
        /// V_3 the two- and three-point modes, and the warm and cold references the special mode.
        /// </summary>
        public static readonly OrderCodeOptionReference REF_V_MIN = new OrderCodeOptionReference("08", "01");
        public static readonly OrderCodeOptionReference REF_V_MAX = new OrderCodeOptionReference("08", "02");
        public static readonly OrderCodeOptionReference REF_V_CONST = new OrderCodeOptionReference("08", "09");
        public static readonly OrderCodeOptionReference REF_V_1 = new OrderCodeOptionReference("08", "19");
        public static readonly OrderCodeOptionReference REF_V_2 = new OrderCodeOptionReference("08", "20");
        public static readonly OrderCodeOptionReference REF_V_3 = new OrderCodeOptionReference("08", "21");
        public static readonly OrderCodeOptionReference REF_V_WARM_MIN = new OrderCodeOptionReference("08", "05");
        public static readonly OrderCodeOptionReference REF_V_WARM_MAX = new OrderCodeOptionReference("08", "06");
        public static readonly OrderCodeOptionReference REF_V_COLD_MIN = new OrderCodeOptionReference("08", "07");
        public static readonly OrderCodeOptionReference REF_V_COLD_MAX = new OrderCodeOptionReference("08", "08");
        public static readonly OrderCodeOptionReference REF_CONTROL_MODE = new OrderCodeOptionReference("05", "01");
        public static readonly OrderCodeOptionReference REF_DEVICE_FUNCTION = new OrderCodeOptionReference("12", "01");
        public static readonly OrderCodeOptionReference REF_EXTERNAL_FLOW_RATE_SPECIFICATION = new OrderCodeOptionReference("12", "04");
        public static readonly OrderCodeOptionReference REF_FUME_CUPBOARD_CONTROLLER = new OrderCodeOptionReference("12", "05");
        /// <summary>
        /// The presentation of this option's current signature is the unit string that volume-flow
        /// ranges and inputs are converted from or to in the legacy path.
        /// </summary>
        public static readonly OrderCodeOptionReference REF_V_UNIT = new OrderCodeOptionReference("08", "11");
        public static readonly OrderCodeOptionReference REF_DP_UNIT = new OrderCodeOptionReference("08", "13");

        /// <summary>
        /// CreateList appends these to the dimension references when it builds the match pattern,
        /// so the pattern also covers the volume-flow options. Because the list is immutable, the
        /// static instance is shared unaltered by all selectors.
        /// </summary>
        public static readonly System.Collections.Immutable.ImmutableList<OrderCodeOptionReference> VOLUMEFLOW_OPTIONS_REFS = System.Collections.Immutable.ImmutableList.ToImmutableList(new List<OrderCodeOptionReference>
        {
            REF_V_MIN,
            REF_V_MAX,
            REF_V_CONST,
            REF_V_1,
            REF_V_2,
            REF_V_3,
            REF_V_WARM_MIN,
            REF_V_WARM_MAX,
            REF_V_COLD_MIN,
            REF_V_COLD_MAX
        });

        // Product strategies
        public static readonly Guid ID_STRATEGY_VOLUMEFLOW = Guid.Parse("2c868727-d37f-473b-b7ab-4c022d84c212");
        /// <summary>
        /// These strategy ids are checked only for the flow adjustment shut-off definition. The
        /// volume-flow and differential-pressure strategies route the SELECT_VV input into the
        /// row's Q_V, and the velocity strategies route SEL_VELOCITY into VELOCITY (see Init,
        /// CreateListProduct and SurvivesFilter).
        /// </summary>
        public static readonly Guid ID_STRATEGY_VELOCITY = Guid.Parse("c4f262ee-46e4-4d4c-9f0b-ecdf45eae2f1");
        public static readonly Guid ID_SHUT_OFF_THROTTLING_STRATEGY_VOLUME_FLOW = Guid.Parse("2bf4444e-5939-432d-bbdd-4d718c78520b");
        public static readonly Guid ID_SHUT_OFF_THROTTLING_STRATEGY_VELOCITY = Guid.Parse("28749075-8f0a-4e30-870e-06d668de8c46");
        public static readonly Guid ID_SHUT_OFF_THROTTLING_STRATEGY_DIFFERENTIAL_PRESSURE_VFR = Guid.Parse("dffa9425-2495-484e-970a-427ec2d6f1af");

        // Property IDs
        public static readonly Guid ID_SELECT_V_MIN = Guid.Parse("4701ed82-4b8b-4b5f-852f-5bc723bb8bf6");
        /// <summary>
        /// Ids prefixed SELECT or SEL name input properties on CurrentItem. They hold what the user
        /// entered and receive the min/max limits that UpdateList derives from the rows. The other
        /// ids name result properties read or written on each row, such as Q_V, DP_ST, V_MIN, V_MAX
        /// and the noise levels; UpdateInputValues copies some of them back into the inputs.
        /// </summary>
        public static readonly Guid ID_SELECT_V_MAX = Guid.Parse("75abf422-d86a-4a32-8614-4160196bcff6");
        public static readonly Guid ID_SELECT_V_1 = Guid.Parse("4e9a1716-8e6c-46c6-b316-4c6450b97766");
        public static readonly Guid ID_SELECT_V_2 = Guid.Parse("92b03c98-ece7-4b96-b0b5-858f1a256108");
        public static readonly Guid ID_SELECT_V_3 = Guid.Parse("49c109fb-ac4f-4312-aa5d-90c410150ac7");
        public static readonly Guid ID_SELECT_V_CONST = Guid.Parse("fd5ea547-0290-42e6-98b2-a343835a77b3");
        public static readonly Guid ID_SELECT_V = Guid.Parse("f82820e5-7f08-47d0-bea6-a060f37071f0");
        public static readonly Guid ID_SELECT_VV = Guid.Parse("edcb616b-aa24-4713-973b-2ce55cf86d44");
        /// <summary>
        /// Upper noise limits on CurrentItem. SurvivesFilter ignores a limit that is NaN or zero.
        /// Otherwise it rejects rows whose rounded L_P_A (air-regenerated) or L_P_A_C
        /// (case-radiated) exceeds the limit.
        /// </summary>
        public static readonly Guid ID_SEL_AIR_LPA_MAX = Guid.Parse("b9ca0750-0f84-46bc-b097-cee3e7880f3a");
        public static readonly Guid ID_SEL_CASE_LPA_MX = Guid.Parse("503c54ac-838f-477d-b899-0dd6d9df4959");
        public static readonly Guid ID_SELECT_DP_ST = Guid.Parse("01e64cf8-2de6-41eb-9e95-1bfe0ea55ff5");
        public static readonly Guid ID_DP_ST = Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf");
        public static readonly Guid ID_DP_ST_MIN = Guid.Parse("efc69561-793f-477d-8460-2af4629414da");
        /// <summary>
        /// Volume-flow result property of each row. SurvivesFilter writes the input into it,
        /// converted into the ordercode unit, with a min/max taken from the matching option range.
        /// In the legacy path SetCurrentItem copies it back into CurrentItem.
        /// </summary>
        public static readonly Guid ID_Q_V = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
        public static readonly Guid ID_L_P_A = Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8");
        public static readonly Guid ID_L_P_A_C = Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499");
        public static readonly Guid ID_L_W_A = Guid.Parse("ba195867-7ccc-4932-2002-200000015938");
        public static readonly Guid ID_L_W_A_C = Guid.Parse("1fa25004-9d06-4491-97e3-6f210aae0620");
        public static readonly Guid ID_V_MIN = Guid.Parse("e01746b0-9342-444f-a9fe-50c81768b90d");
        public static readonly Guid ID_V_MAX = Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17");
        public static readonly Guid ID_VELOCITY = Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0");
        public static readonly Guid ID_SEL_VELOCITY = Guid.Parse("5cffb956-2d0a-48e2-bccc-3954fde61e3a");
        public static readonly Guid ID_C_VALUE = Guid.Parse("3894b0d6-dfd7-48ad-b179-9d32c2bd4c92");
        public static readonly Guid ID_FLOW_RATE_TOLERANCE = Guid.Parse("edcb47a3-b31d-4d47-91d8-410e370ebc8c");

        /// <summary>
        /// Definition id whose rows get strategy-specific input handling: no pressure or noise
        /// check in SurvivesFilter, the volume-flow or velocity input copied per strategy, and no
        /// SELECT_DP_ST range update in UpdateList.
        /// </summary>
        private static readonly Guid FLOW_ADJUSTMENT_SHUT_OFF_DAMPERS_PRODUCT_DEFINITION = new Guid("acda3a9d-45bb-45be-b05d-80c4ca6ba4fa");
        /// <summary>
        /// Definition id with its own handling everywhere: mode none, only two result columns, a
        /// SELECT_VV range built from the V_MIN minimum and the V_MAX maximum, and a dedicated
        /// branch in SurvivesFilter.
        /// </summary>
        private static readonly Guid VOLUME_FLOW_RATE_MEASURING_UNITS_PRODUCT_DEFINITION = new Guid("721ca0e4-3491-4802-a3ac-0a02f31532f7");

        private DimensionSetList _dimensionSet;
        /// <summary>
        /// Discriminators of the vertical dimension. SetDimensions projects them into
        /// _relevantOptionReferences, which are the option references that actually drive
        /// enumeration.
        /// </summary>
        protected List<DiscriminatorBase> _dimensions;
        /// <summary>
        /// Null selects the legacy path: fixed result columns, SurvivesFilter, cladding locked and
        /// forced per variant, and units read from REF_V_UNIT. A non-null list selects
        /// GenericFilter, takes the columns and the unit from the configured properties, and
        /// iterates every relevant reference, cladding included if present.
        /// </summary>
        protected List<TechnicalPropertyColumnSet> _columnlistProperies;
        /// <summary>
        /// Option references that the iterator walks, that are copied into every variant and that
        /// FindIndex compares. SetDimensions must fill this before any list is built.
        /// </summary>
        protected List<OrderCodeOptionReference> _relevantOptionReferences;
        /// <summary>
        /// One of three filter objects created in Init. Its data is mirrored in
        /// CurrentItem.ListFilterData, it can deny variants and accessories during creation, and
        /// its PropertyChanged drives _currentFilter_PropertyChanged until Dispose detaches it.
        /// </summary>
        protected IListFilterSilencers _currentFilter;
        /// <summary>
        /// Snapshot of the input-filter property values by id, taken after every successful list
        /// update and selection. RestoreSavedProperties writes it back when a new input leaves no
        /// rows.
        /// </summary>
        private Dictionary<Guid, double> _currentPropertiesFilter;
        /// <summary>
        /// Accessory group definitions for the product's series, keyed by group id. Init picks the
        /// filter type from the keys, and CreateList picks the silencer and transducer definitions
        /// from the values.
        /// </summary>
        protected Dictionary<Guid, AccessoryGroupDefinition> _accessoryDefinitions;
        /// <summary>
        /// Filtered rows shown to the user. UpdateList replaces it only when at least one row
        /// survives; ClearList empties it in place.
        /// </summary>
        protected List<IProduct> _list;
        /// <summary>
        /// Mode used for the last update. UpdateList forces a full re-enumeration when
        /// DetermineVolumeflowMode returns a different one.
        /// </summary>
        protected VolumflowModes _volumeflowMode;
        /// <summary>
        /// Index into _list of the row whose state is mirrored into CurrentItem. It is a valid
        /// index after every successful UpdateList, because FindIndex falls back to 0 and the list
        /// then has at least one row.
        /// </summary>
        protected int _listIndex;
        protected int _listIndexPrevious;
        /// <summary>
        /// True only while SetCurrentItem copies a row into CurrentItem. The ordercode, strategy,
        /// input and accessory handlers check it so that the changes caused by that copy do not
        /// clear or rebuild the list the row was taken from.
        /// </summary>
        private bool _settingCurrentItem;
        /// <summary>
        /// While this is true, filter property changes skip all list work and only raise Changed.
        /// _CurrentItem_InputChanged resets it to false.
        /// </summary>
        private bool _handlingInputs;
        /// <summary>
        /// Supplies product clones, accessory definitions and accessory data. Every list row is a
        /// clone obtained from it.
        /// </summary>
        private IProductFactory _factory;
        #endregion

        #region Events

        /// <summary>
        /// Raised by the handlers after they act, including when the guards made them skip list
        /// work. The ordercode handler does not raise it on its early returns.
        /// </summary>
        public event EventHandler<EventArgs> Changed;

        /// <summary>
        /// Raised before each enumeration in CreateList. AfterUpdateList is raised in a finally
        /// block, so listeners see a matching pair even when enumeration throws.
        /// </summary>
        public event EventHandler<EventArgs> BeforeUpdateList;
        /// <summary>
        /// Receives the ordercode presentation of each newly created variant row, before any
        /// accessory expansion.
        /// </summary>
        public event EventHandler<String> NextProductHandler;

        public event EventHandler<EventArgs> AfterUpdateList;

        protected void OnChanged()
        {
            this.Changed?.Invoke(this, new EventArgs());
        }

        /// <summary>
        /// Raised by the filter handler when a new filter value leaves no rows. The message is a
        /// format string and messageArgs supplies its arguments.
        /// </summary>
        public event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

        protected void OnChangeDenied(string message, params string[] messageArgs)
        {
            this.ChangeDenied?.Invoke(this, new ChangeDeniedEventArgs(message, messageArgs));
        }

        #endregion

        /// <summary>
        /// Only stores the factory. SetDimensions, optionally SetColumns, and then Init must be
        /// called before the list can be built.
        /// </summary>
        public ListProductSelectorLabControl(IProductFactory factory) => _factory = factory;

        /// <summary>
        /// Set when the item's ordercode changes. The next CreateList discards the cache,
        /// re-enumerates and resets the flag.
        /// </summary>
        private bool _recreateList;

        /// <summary>
        /// Cache of the unfiltered rows from the last enumeration. CreateList returns it unchanged
        /// until it is forced or invalidated. SurvivesFilter alters these rows in place on every
        /// filtering pass.
        /// </summary>
        private List<IProduct> _productList;

        #region IListProductSelector

        /// <summary>
        /// Returns the field itself. A caller holding the reference sees ClearList empty it, but
        /// keeps the old list once UpdateList assigns a new one.
        /// </summary>
        public List<IProduct> List => _list;

        public int CurrentItemRowIndex => _listIndex;

        public IEnumerable<string> DimensionsVerticalEnhanced => throw new NotSupportedException();

        public IEnumerable<string> DimensionsVerticalStandard => throw new NotSupportedException();

        public IListProductSelectorFilter Filter => _currentFilter;

        public VolumflowModes VolumeflowMode => _volumeflowMode;

        #endregion IListProductSelector

        #region _currentItem

        /// <summary>
        /// On every ordercode change, this re-locks CurrentItem's options and refreshes the
        /// V_MIN/V_MAX input ranges. Outside SetCurrentItem, a change to any option that has a
        /// parent part invalidates the cache and empties the list without rebuilding it; a later
        /// UpdateList repopulates it.
        /// </summary>
        protected override void _CurrentItem_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            IProduct currItem = this.CurrentItem;
            LockCurrentOrdercode(ref currItem);
            this.UpdateVolumeFlowInputRanges(e);

            // During SetCurrentItem the change comes from copying the selected row, so only the
            // cache is marked stale and the visible list is kept.
            if (this._settingCurrentItem)
            {
                this._recreateList = true;
                return;
            }

            var listChanges = new List<OrdercodeChangeInfo>();
            foreach (var change in e.Changes)
            {
                if (change.ChangedOption.Parent == null)
                    continue;

                listChanges.Add(change);
            }

            // If every change is to an option without a parent, the list and the cache stay as
            // they are and Changed is not raised.
            if (!listChanges.Any())
                return;

            this._recreateList = true;
            this.ClearList();
            this.OnChanged();
        }

        /// <summary>
        /// Copies the range of a changed V_MIN or V_MAX option into the matching SELECT input
        /// property. The range is converted from the ordercode unit to the property's display unit,
        /// with Ceiling for the lower bound and Floor for the upper bound. Changes to other
        /// options, to options without a range or parent, and changes when no unit is set are
        /// ignored.
        /// </summary>
        private void UpdateVolumeFlowInputRanges(OrderCodeChangedEventArgs e)
        {
            if (e?.Changes == null || CurrentItem?.TechnicalPropertiesByIdDict == null)
                return;

            // Without a unit string no conversion is possible, so the ranges are left as they are.
            string sourceUnit = CurrentItem.Ordercode.GetOptionByReference(REF_V_UNIT)?.CurrentSignature?.Presentation;
            if (String.IsNullOrEmpty(sourceUnit))
                return;

            foreach (var change in e.Changes)
            {
                var option = change.ChangedOption;
                if (option?.Parent == null || option.Range == null)
                    continue;

                if (IsOptionReference(option, REF_V_MIN))
                {
                    this.UpdateTechnicalPropertyRange(ID_SELECT_V_MIN, option, sourceUnit);
                }
                else if (IsOptionReference(option, REF_V_MAX))
                {
                    this.UpdateTechnicalPropertyRange(ID_SELECT_V_MAX, option, sourceUnit);
                }
            }
        }

        /// <summary>
        /// Matches on the parent part key and the option key. Callers must make sure Parent is not
        /// null first.
        /// </summary>
        private bool IsOptionReference(IOrderCodeOption option, OrderCodeOptionReference reference)
        {
            return option.Parent.Key == reference.PartKey && option.Key == reference.OptionKey;
        }

        /// <summary>
        /// Does nothing when CurrentItem lacks the property, so definitions without that input are
        /// unaffected.
        /// </summary>
        private void UpdateTechnicalPropertyRange(
            Guid propertyId,
            IOrderCodeOption option,
            string sourceUnit)
        {
            if (!CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(propertyId, out var property))
                return;

            property.ValueMin = GetAdjustedValue(option.Range.Min, sourceUnit, property.DisplayUnit, Adaption.Ceiling);
            property.ValueMax = GetAdjustedValue(option.Range.Max, sourceUnit, property.DisplayUnit, Adaption.Floor);
        }

        /// <summary>
        /// Rebuilds the filtered list after a strategy change unless SetCurrentItem is running. For
        /// the flow adjustment shut-off definition the flag is passed as forceUpdate, so cached
        /// rows created under the old strategy are re-enumerated rather than reused. For other
        /// definitions a rebuild still happens when the strategy yields a new volume-flow mode. The
        /// sender must be a BusinessObjectBase of ProductDefinitionData for the cast to succeed.
        /// </summary>
        protected override void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            var odvgApplicationPropertyBinding = false;

            // On ODVG strategy change it is not enought to call update list to make
            // sure that all input properties survive filter checks.
            // So we need to save the input properties for the strategy to be applyed
            // before other changes are done.
            if (((BusinessObjectBase<CYSADEX.Data.Product.Models.ProductDefinitionData>)sender).Id == FLOW_ADJUSTMENT_SHUT_OFF_DAMPERS_PRODUCT_DEFINITION)
            {
                odvgApplicationPropertyBinding = true;
            }

            if (!this._settingCurrentItem)
                this.UpdateList(odvgApplicationPropertyBinding);

            this.OnChanged();
        }

        /// <summary>
        /// Copies the input-mode property values of the selected row into CurrentItem, then empties
        /// the list unless SetCurrentItem is running. Nothing happens when the list is empty. Each
        /// input id on the row must exist in CurrentItem's dictionary.
        /// </summary>
        protected override void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            this._handlingInputs = false;
            if (this.List == null || this.List.Count == 0)
                return;

            // Reads the row at _listIndex, so the index must still be valid for the current list.
            foreach (var tProperty in this.List[_listIndex].AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input))
            {
                this.CurrentItem.TechnicalPropertiesByIdDict[tProperty.Id].Value = tProperty.Value;
            }

            if (!this._settingCurrentItem)
                ClearList();

            OnChanged();
        }

        /// <summary>
        /// The property name is compared case-insensitively, so any casing of "ordercode" re-raises
        /// CurrentItem as changed.
        /// </summary>
        protected override void _CurrentItem_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName.ToLowerInvariant() == "ordercode")
            {
                NotifyPropertyChanged("CurrentItem");
                OnChanged();
            }
        }

        /// <summary>
        /// Re-filters using the cached rows unless the mode changed, then raises Changed. During
        /// SetCurrentItem only Changed is raised.
        /// </summary>
        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
        {
            if (!this._settingCurrentItem)
                UpdateList(false);

            OnChanged();
        }

        #endregion

        #region _currentFilter

        /// <summary>
        /// Reacts to edits in the filter. For any property other than the silencer and cladding
        /// switches, it stores the new filter data on CurrentItem, re-enumerates and re-filters. If
        /// no row survives, it raises ChangeDenied and empties the list; when the data really
        /// changed, it also restores the old data into CurrentItem and the filter and rebuilds. The
        /// two switches only sync _currentFilter from the sender and empty the list. While
        /// SetCurrentItem runs or _handlingInputs is set, only Changed is raised.
        /// </summary>
        private void _currentFilter_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // ilsf is the sender viewed as a silencer filter. For any other sender, including the
            // no-silencer filter, it stays null.
            IListFilterSilencers ilsf;
            if (sender is ListFilterComplexSilencers lfcs)
                ilsf = lfcs;
            else if (sender is ListFilterSimpleSilencers lfss)
                ilsf = lfss;
            else
                ilsf = null;

            if (!this._settingCurrentItem && !this._handlingInputs)
            {
                if (e.PropertyName != "SilencerType" && e.PropertyName != "CladdingType")
                {
                    var oldFilter = CurrentItem.ListFilterData;
                    CurrentItem.ListFilterData = this._currentFilter.GetData();
                    // Creation is forced first, so UpdateList, called without force, filters
                    // freshly enumerated rows that reflect the new filter data rather than the
                    // cached ones.
                    CreateList(CurrentItem, true);
                    if (!UpdateList())
                    {
                        // The message gets a second line announcing a reset only when there is an
                        // older value to return to.
                        if (!CurrentItem.ListFilterData.Equals(oldFilter))
                            this.OnChangeDenied("{0}{1}{2}", "No VFC for this value", Environment.NewLine, "Set value back");
                        else
                            this.OnChangeDenied("{0}", "No VFC for this value");

                        ClearList();

                        if (!CurrentItem.ListFilterData.Equals(oldFilter))
                        {
                            CurrentItem.ListFilterData = oldFilter;
                            this._currentFilter.LoadData(CurrentItem.ListFilterData);
                            // Rebuilt with force after reverting, so the cache no longer holds the
                            // rows enumerated for the rejected value.
                            UpdateList(true);
                        }
                    }
                }
                else
                {
                    if (e.PropertyName == "CladdingType" && ilsf?.CladdingType is ListProductSelectorFilterType claddingType && _currentFilter.CladdingType != claddingType)
                        _currentFilter.CladdingType = ilsf.CladdingType;
                    if (e.PropertyName == "SilencerType")
                    {
                        var silencerType = ListProductSelectorFilterType.Without;
                        silencerType = ilsf.SilencerType;
                        if (this._currentFilter.SilencerType != silencerType)
                        {
                            this._currentFilter.SilencerType = silencerType;
                        }
                    }
                    // The switches do not rebuild. The emptied list is repopulated by the next
                    // UpdateList, such as one triggered by a strategy or accessory change.
                    ClearList();
                }
            }
            // Raised on every path, including when the guards skipped all list work.
            OnChanged();
        }

        #endregion

        #region Methods

        /// <summary>
        /// Sets LockUi on the options the list controls: cladding (legacy path only), every option
        /// of part "02", the volume-flow options V_MIN to V_3, and both unit options. Missing
        /// options are skipped by Lock, but part "02" must exist. The item is passed by ref but
        /// never reassigned.
        /// </summary>
        private void LockCurrentOrdercode(ref IProduct item)
        {
            // Null-tolerant, because GetOptionByReference yields null for options the ordercode
            // lacks.
            void Lock(IOrderCodeOption lockOption)
            {
                if (lockOption != null)
                    lockOption.LockUi = true;
            }

            // for ListControls we have to set the cladding to none, so the selection in listcontrol is 
            // always with respect to cladding none. 
            if (this._columnlistProperies == null)
            {
                Lock(item.Ordercode.GetOptionByReference(REF_CLADDING));
            }

            foreach (var option in item.Ordercode.GetPart("02").GetOptions()) // all options of head part "02"
            {
                option.LockUi = true;
            }
            Lock(item.Ordercode.GetOptionByReference(REF_V_MIN));
            Lock(item.Ordercode.GetOptionByReference(REF_V_MAX));
            Lock(item.Ordercode.GetOptionByReference(REF_V_CONST));
            Lock(item.Ordercode.GetOptionByReference(REF_V_1));
            Lock(item.Ordercode.GetOptionByReference(REF_V_2));
            Lock(item.Ordercode.GetOptionByReference(REF_V_3));
            Lock(item.Ordercode.GetOptionByReference(REF_V_UNIT));
            Lock(item.Ordercode.GetOptionByReference(REF_DP_UNIT));
        }

        #region ChangeResultColumns

        /// <summary>
        /// Describes the extra result columns. In the legacy path the set is fixed: volume flow and
        /// velocity for the measuring-units definition, plus four noise columns otherwise. Each
        /// header is a translated word followed by a symbol, for example "Volumeflow q v" when the
        /// translation returns the key unchanged. In the generic path, each configured property key
        /// becomes a column titled with that property's Name on the first row. Keys absent from
        /// that row produce no column, and the list must not be empty.
        /// </summary>
        public List<ListColumnInfo> GetAdditionalListColumnInfos()
        {
            if (this._columnlistProperies == null)
            {
                var t = ServiceLocator.Current.GetInstance<ITranslatingService>();
                if (CurrentItem.Id == VOLUME_FLOW_RATE_MEASURING_UNITS_PRODUCT_DEFINITION)
                {
                    string columnVolumeflow = t.Translate("Volumeflow");
                    string columnAirRegeneratedNoise = t.Translate("Air-regenerated noise");
                    string columnAirflowVelocity = t.Translate("Airflow velocity");
                    return new List<ListColumnInfo>
                    {
                        new ListColumnInfo(ID_Q_V, $"{columnVolumeflow} q v", TechnicalPropertyTarget.Value),
                        new ListColumnInfo(ID_VELOCITY, $"{columnAirflowVelocity} v", TechnicalPropertyTarget.Value)
                    };
                }
                else
                {
                    string columnVolumeflow = t.Translate("Volumeflow");
                    string columnAirRegeneratedNoise = t.Translate("Air-regenerated noise");
                    string columnCaseRadiatedNoise = t.Translate("Case-radiated noise");
                    string columnAirflowVelocity = t.Translate("Airflow velocity");

                    return new List<ListColumnInfo>
                    {
                        new ListColumnInfo(ID_Q_V, $"{columnVolumeflow} q v", TechnicalPropertyTarget.Value),
                        new ListColumnInfo(ID_VELOCITY, $"{columnAirflowVelocity} v", TechnicalPropertyTarget.Value),
                        new ListColumnInfo(ID_L_W_A, $"{columnAirRegeneratedNoise} L W,A", TechnicalPropertyTarget.Value),
                        new ListColumnInfo(ID_L_W_A_C, $"{columnCaseRadiatedNoise} L W,A", TechnicalPropertyTarget.Value),
                        new ListColumnInfo(ID_L_P_A, $"{columnAirRegeneratedNoise} L p,A", TechnicalPropertyTarget.Value),
                        new ListColumnInfo(ID_L_P_A_C, $"{columnCaseRadiatedNoise} L p,A", TechnicalPropertyTarget.Value)
                    };
                }
            }
            else
            {
                var result = new List<ListColumnInfo>();
                foreach (var cs in this._columnlistProperies)
                {
                    foreach (var tpk in cs.TechnicalProperties.OfType<TechnicalPropertyKey>().ToList())
                    {
                        var nextNum = this.List[0].AllTechnicalProperties.FirstOrDefault(x => x.Id == Guid.Parse(tpk.Guid));
                        if (nextNum != null)
                        {
                            result.Add(new ListColumnInfo(Guid.Parse(tpk.Guid), nextNum.Name, TechnicalPropertyTarget.Value));
                        }
                    }
                }
                return result;
            }
        }

        #endregion

        /// <summary>
        /// Stores the dimension set and derives the option references that CreateList enumerates
        /// and FindIndex compares. A null set throws ArgumentNullException. Every vertical
        /// discriminator must be a DiscriminatorOption, because the query's explicit range type
        /// casts each element and throws on any other type.
        /// </summary>
        public void SetDimensions(DimensionSetList dimensionSet)
        {
            this._dimensionSet = dimensionSet ?? throw new ArgumentNullException();
            this._dimensions = (dimensionSet.VerticalDimension.Discriminators);

            this._relevantOptionReferences = (from DiscriminatorOption r in this._dimensions
                                              select new OrderCodeOptionReference(r.PartKey, r.OptionKey)).ToList();
        }

        /// <summary>
        /// A null column set is ignored and the previous setting is kept; a non-null one switches
        /// the selector to the generic path. Call it before Init, because Init already locks
        /// options and builds the list according to this setting.
        /// </summary>
        public void SetColumns(ColumnSetList columnsSet)
        {
            if (columnsSet != null)
                this._columnlistProperies = columnsSet.TechnicalPropertyColumnSet;
        }

        /// <summary>
        /// Prepares CurrentItem and builds the first list. With calculation deactivated, it locks
        /// options, looks up the silencer group and any selected silencer, builds filter data and
        /// seeds the inputs, creates the filter matching the available accessory definitions,
        /// snapshots the inputs and attaches the filter handler. For the shut-off definition it
        /// marks the strategy's input DoNotCalculate. It then reactivates calculation and returns
        /// UpdateList's result, which is true when at least one row survives. CurrentItem must
        /// contain SELECT_DP_ST.
        /// </summary>
        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false,
            bool isOpenedFromProductTree = false)
        {
            this.CurrentItem = business;
            this.CurrentItem.SetCalculationState(CalculationState.Deactivated);

            IProduct curitem = this.CurrentItem;
            this.LockCurrentOrdercode(ref curitem);
            ((TechnicalProperty)this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST]).DoNotCalculate = true;

            this._accessoryDefinitions = this._factory.GetAccessoryDefinitions(this.CurrentItem.Ordercode.SerieId);

            // SingleOrDefault throws when more than one group carries the "Silencer" title. When
            // none does, silencerGroup is the default pair, and the Value passed on below is null.
            var silencerGroup = this._accessoryDefinitions.SingleOrDefault(d => d.Value.Title == "Silencer");

            // True when the product's accessory selection holds an entry for the silencer group.
            bool hasSelectedSilencer = business.AccessorySelection.Where(s => s.Key == silencerGroup.Key).ToList().Count() > 0;

            // The selected silencer's ordercode is rebuilt from its stored state so
            // BuildListFilterData can read its series and options. It is null when no silencer is
            // selected.
            IOrderCode selectedAccessoryOrdercode = !hasSelectedSilencer
                ? null
                : OCService.GetInstance().GetOrdercode(business.AccessorySelection.First(s => s.Key == silencerGroup.Key).Value.OrdercodeState);

            // The filter is constructed from the first built data. The second call then writes
            // freshly built data onto the product, which in turn is overwritten below by
            // _currentFilter.GetData().
            if (this._accessoryDefinitions.ContainsKey(ID_COMPLEX_FILTER))
            {
                business.ListFilterData = BuildListFilterData(business, silencerGroup.Value, hasSelectedSilencer, selectedAccessoryOrdercode);
                this.UpdateInputValues(isOpenedFromProductTree);
                this._currentFilter = new ListFilterComplexSilencers(CurrentItem.Ordercode, silencerGroup.Value, CurrentItem.ListFilterData);
                business.ListFilterData = BuildListFilterData(business, silencerGroup.Value, hasSelectedSilencer, selectedAccessoryOrdercode);
            }
            else if (this._accessoryDefinitions.ContainsKey(ID_SIMPLE_FILTER))
            {
                business.ListFilterData = BuildListFilterData(business, silencerGroup.Value, hasSelectedSilencer, selectedAccessoryOrdercode);
                this.UpdateInputValues(isOpenedFromProductTree);
                // Copied here regardless of isOpenedFromProductTree, so the simple filter always
                // starts with the pressure input equal to the product's DP_ST.
                this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST].Value
                    = this.CurrentItem.TechnicalPropertiesByIdDict[ID_DP_ST].Value;
                this._currentFilter = new ListFilterSimpleSilencers(CurrentItem.Ordercode, silencerGroup.Value, CurrentItem.ListFilterData);
            }
            else
            {
                // Without silencer definitions, the filter gets no group definition and starts
                // from whatever ListFilterData the product already carries.
                this._currentFilter = new ListFilterNoSilencers(CurrentItem.Ordercode, null, CurrentItem.ListFilterData);
            }

            // Initial snapshot, so RestoreSavedProperties has values even if the first UpdateList
            // finds no rows. ToDictionary throws on duplicate ids, so input property ids must be
            // unique across all input filter sets.
            this._currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);

            // Detaching before the write and re-attaching after it leaves exactly one subscription
            // of the handler on this filter instance.
            _currentFilter.PropertyChanged -= this._currentFilter_PropertyChanged;
            CurrentItem.ListFilterData = _currentFilter.GetData();
            _currentFilter.PropertyChanged += this._currentFilter_PropertyChanged;

            // An empty list rather than null, so List.Clear and List.Count work before the first
            // successful update.
            _list = new List<IProduct>();

            ((TechnicalProperty)CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST]).DoNotCalculate = true;

            // SELECT_VV is marked for the volume-flow and differential-pressure strategies, and
            // SEL_VELOCITY for the velocity strategies. Any other strategy leaves both untouched.
            if (IsFlowAdjustmentShutOffDampersProductDefinition())
            {
                // Don't allow calculations of the volumeflow or velocity in this product definition.
                if (new Guid[]
                {
                    ID_SHUT_OFF_THROTTLING_STRATEGY_VOLUME_FLOW,
                    ID_STRATEGY_VOLUMEFLOW,
                }.Contains(this.CurrentItem.StrategyId))
                {
                    ((TechnicalProperty)this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV]).DoNotCalculate = true;
                }
                else if (new Guid[]
                {
                    ID_SHUT_OFF_THROTTLING_STRATEGY_VELOCITY,
                    ID_STRATEGY_VELOCITY,
                }.Contains(this.CurrentItem.StrategyId))
                {
                    ((TechnicalProperty)this.CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_VELOCITY]).DoNotCalculate = true;
                }
                else if (new Guid[]
                {
                    ID_SHUT_OFF_THROTTLING_STRATEGY_DIFFERENTIAL_PRESSURE_VFR,
                }.Contains(this.CurrentItem.StrategyId))
                {
                    ((TechnicalProperty)this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV]).DoNotCalculate = true;
                }
            }

            this.CurrentItem.SetCalculationState(CalculationState.Activated);

            // forceUpdate is passed through, and UpdateList also forces creation by itself
            // whenever the volume-flow mode differs from the stored one.
            return this.UpdateList(forceUpdate);
        }

        /// <summary>
        /// Seeds the SELECT inputs from the product's result properties unless the selector was
        /// opened from the product tree: DP_ST goes to SELECT_DP_ST, V_MIN to SELECT_V_MIN, Q_V to
        /// the four volume-flow inputs, and VELOCITY to SEL_VELOCITY. A missing id throws
        /// KeyNotFoundException, which is logged, and the assignments after the failing one are
        /// skipped.
        /// </summary>
        private void UpdateInputValues(bool isOpenedFromProductTree)
        {
            if (!isOpenedFromProductTree)
            {
                try
                {
                    CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST].Value = CurrentItem.TechnicalPropertiesByIdDict[ID_DP_ST].Value;
                    CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN].Value = CurrentItem.TechnicalPropertiesByIdDict[ID_V_MIN].Value;
                    CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX].Value = CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V].Value;
                    CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_CONST].Value = CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V].Value;
                    CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V].Value = CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V].Value;
                    CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV].Value = CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V].Value;
                    CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_VELOCITY].Value = CurrentItem.TechnicalPropertiesByIdDict[ID_VELOCITY].Value;
                }
                catch (Exception ex)
                {
                    if (Log.IsErrorEnabled)
                    {
                        Log.Error(ex);
                    }
                    // Could happen if the persisted input data is for a different ordercode so that
                    // the technical properties are no longer availableand the input data is thus not written.
                    Log.Debug("        Exception occured at restoring input data ' " + ex.Message + "'");
                }
            }
            isOpenedFromProductTree = false; /// after first reading this flag they must be set to false and the FIRST ready position taken
        }

        private bool IsRelevant(IOrderCode ordercode, OrderCodeOptionReference reference, out IOrderCodeOption option)
        {
            option = ordercode.GetOptionByReference(reference);
            return option != null
                   && (option.AccessState == AccessState.Accessable || option.AccessState == AccessState.ReadOnly)
                   && (option.Parent.AccessState == AccessState.Accessable || option.Parent.AccessState == AccessState.ReadOnly);
        }

        /// <summary>
        /// Decides how volume-flow inputs are checked and ranged. The measuring-units definition
        /// always gets none, and one series always gets special, before the strategy is consulted.
        /// Otherwise the strategy id decides, and any unlisted id gives none. Guid.ToString()
        /// yields the lowercase hyphenated form, which is why the case labels are lowercase
        /// literals.
        /// </summary>
        private VolumflowModes DetermineVolumeflowMode()
        {
            if (this.CurrentItem.Id == VOLUME_FLOW_RATE_MEASURING_UNITS_PRODUCT_DEFINITION)
                return VolumflowModes.none;

            if (CurrentItem.Ordercode.Serie == "TVM-Vari-2014")
                return VolumflowModes.special;

            switch (this.CurrentItem.StrategyId.ToString())
            {
                // Variable and input via windows
                case "72dbae07-388a-4f62-8c1b-cf4817b30b6d": // Variable and input via windows
                case "ad039189-badf-4cc0-b2fe-b99ab336def4": // Volumeflow rate limitation variable input via window with feedback signal (TVM-Vari-2014)
                case "7607126d-47a2-4b28-9859-312dee45b1ac": // Variable and input via windows with pressure (TVM-2014)
                    return VolumflowModes.variable;

                // Constant via w and input via windows
                case "734ef87d-57b2-4d72-b474-0cb35d3a315f": // Constant
                case "5c7aeb50-2b5c-473c-a454-75895c6bddfa": // Volumeflow rate limitation with pressure dependent characteristic curve (charact. curve 2)
                case "ae2a3ce8-c7ff-47a2-861f-860d781c95b0": // Constant (TVZ)
                case "4f41c075-9846-4572-adbc-94bb58492456": // Volumeflow rate limitation with pressure dependent characteristic curve (charact. curve 1)
                    return VolumflowModes.constant;

                // Constant 2P
                case "bedfde59-f39c-4782-81dd-1263d82f4aa5": // Constant (TVJ-Lab-2014 len + tray)
                case "8c85cd34-dedd-4d00-bf73-fb74f6ac797e": // Pressure varied (Set values at max. and min. pressure)
                    return VolumflowModes.constant2P;

                // Constant 3P
                case "f6f456ab-7c03-4bfb-bbfe-212b10a6cf35": // Pressure independent
                case "2857c1c0-8662-4804-b782-01edee93e40e": // Pressure varied (Set values at max. and min. pressure) with set value characteristic
                    return VolumflowModes.constant3P;

                // with external signal
                case "62bf808e-ff19-4f22-8c28-d1867934b480": // with exernal signal
                case "c72210aa-1498-44dc-9c7d-23b1d1ebfa44": // with exernal signal with setpoint value characteristic
                    return VolumflowModes.pressure;

                // Undefined 
                case "15cfba9f-2ba8-47b1-a8bc-42f9d2e7ba39": // Undefined ?
                    return VolumflowModes.none;

                default:
                    return VolumflowModes.none;
            }
        }

        /// <summary>
        /// Empties the visible list in place and notifies listeners. The cached unfiltered rows in
        /// _productList are kept.
        /// </summary>
        private void ClearList()
        {
            List.Clear();
            this.NotifyItemsChanged();
        }

        private bool IsFlowAdjustmentShutOffDampersProductDefinition()
        {
            return CurrentItem.Id == FLOW_ADJUSTMENT_SHUT_OFF_DAMPERS_PRODUCT_DEFINITION;
        }

        /// <summary>
        /// Rebuilds the visible list. Unfiltered rows come from CreateList, cached unless forced or
        /// the volume-flow mode changed, and pass through SurvivesFilter or GenericFilter. With
        /// survivors, it selects the row matching CurrentItem, copies that row into CurrentItem,
        /// derives the SELECT input ranges from all rows, notifies listeners and snapshots the
        /// inputs. With no survivors, it restores the input snapshot, leaves _list as it was and
        /// returns false.
        /// </summary>
        private bool UpdateList(bool forceUpdate = false)
        {
            VolumflowModes newVfmMode = this.DetermineVolumeflowMode();
            if (_volumeflowMode != newVfmMode)
            {
                this._volumeflowMode = newVfmMode;
                forceUpdate = true;
            }

            List<IProduct> unfilteredList = this.CreateList(this.CurrentItem, forceUpdate);

            var result = new List<IProduct>();
            //  Old
            if (this._columnlistProperies == null)
            {
                // SurvivesFilter writes the converted inputs into each row's options and Q_V as it
                // checks, so the cached rows keep those values.
                result = unfilteredList.Where<IProduct>(p => SurvivesFilter(p)).ToList();
            }
            else
            {
                // New
                result = GenericFilter(unfilteredList);
            }

            if (result.Count() > 0)
            {
                ((TechnicalProperty)this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST]).DoNotCalculate = true;

                this._list = result.ToList();
                this._listIndexPrevious = this._listIndex;
                // FindIndex returns 0 when no row matches, so the first row becomes the selection.
                this._listIndex = this.FindIndex(CurrentItem, result);
                var tempvar = this._list[this._listIndex];

                // indices must be fit on Set, items are possibly more than one time in list
                SetCurrentItem(this._listIndex, true);

                // Rows of ID_DEFINITION need no input ranges, so everything up to the notification
                // is skipped for them.
                if (this.CurrentItem.Id != ID_DEFINITION)
                {
                    string defUnit = String.Empty;

                    // Unit of the range values: the current REF_V_UNIT signature in the legacy
                    // path, or the display unit of the first configured column property in the
                    // generic path.
                    if (this._columnlistProperies == null)
                    {
                        defUnit = CurrentItem.Ordercode.GetOptionByReference(REF_V_UNIT).CurrentSignature.Presentation;
                    }
                    else
                    {
                        var guid = Guid.Parse((_columnlistProperies[0].TechnicalProperties[0] as Core.Model.Dimensions.TechnicalPropertyKey).Guid);
                        defUnit = CurrentItem.TechnicalPropertiesByIdDict[guid].DisplayUnit;
                    }

                    // Calculation stays off while the ranges are written and is switched back on
                    // after the pressure range.
                    this.CurrentItem.SetCalculationState(CalculationState.Deactivated);

                    if (this.CurrentItem.Id == VOLUME_FLOW_RATE_MEASURING_UNITS_PRODUCT_DEFINITION)
                    {
                        // Example: rows with V_MIN ranges starting at 100 and 80 and V_MAX ranges
                        // ending at 900 and 1200 give SELECT_VV bounds of 80 and 1200 in the
                        // ordercode unit, before conversion.
                        double volumeFlowRateVMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Min);
                        double volumeFlowRateVMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Max);
                        var volumeFlowProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV];

                        volumeFlowProperty.ValueMin = GetAdjustedValue(volumeFlowRateVMin, defUnit, volumeFlowProperty.DisplayUnit, Adaption.Ceiling);
                        volumeFlowProperty.ValueMax = GetAdjustedValue(volumeFlowRateVMax, defUnit, volumeFlowProperty.DisplayUnit, Adaption.Floor);
                    }
                    else { 
                        switch (this.VolumeflowMode)
                        {
                            case VolumflowModes.none:
                                break;

                            // Whether V_CONST exists is decided on CurrentItem, and the chosen
                            // option is then read from every row, so all rows must carry the same
                            // options as CurrentItem.
                            case VolumflowModes.constant:
                                double volumeFlowConstMin = double.NaN;
                                double volumeFlowConstMax = double.NaN;
                                if (this.CurrentItem.Ordercode.GetOptionByReference(REF_V_CONST) == null)
                                {
                                    volumeFlowConstMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Min);
                                    volumeFlowConstMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Max);
                                }
                                else
                                {
                                    volumeFlowConstMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_CONST).Range.Min);
                                    volumeFlowConstMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_CONST).Range.Max);
                                }
                                var constVolumeFlowProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_CONST];
                                constVolumeFlowProperty.ValueMin = GetAdjustedValue(volumeFlowConstMin, defUnit, constVolumeFlowProperty.DisplayUnit, Adaption.Ceiling);
                                constVolumeFlowProperty.ValueMax = GetAdjustedValue(volumeFlowConstMax, defUnit, constVolumeFlowProperty.DisplayUnit, Adaption.Floor);
                                break;

                            // Both point modes range V_1 and V_2; only constant3P also ranges V_3.
                            case VolumflowModes.constant2P:
                            case VolumflowModes.constant3P:
                                double volumeFlowV1Min = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_1).Range.Min);
                                double volumeFlowV1Max = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_1).Range.Max);
                                var volumeFlowV1Property = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_1];
                                volumeFlowV1Property.ValueMin = GetAdjustedValue(volumeFlowV1Min, defUnit, volumeFlowV1Property.DisplayUnit, Adaption.Ceiling);
                                volumeFlowV1Property.ValueMax = GetAdjustedValue(volumeFlowV1Max, defUnit, volumeFlowV1Property.DisplayUnit, Adaption.Floor);

                                double volumeFlowV2Min = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_2).Range.Min);
                                double volumeFlowV2Max = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_2).Range.Max);
                                var volumeFlowV2Property = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_2];
                                volumeFlowV2Property.ValueMin = GetAdjustedValue(volumeFlowV2Min, defUnit, volumeFlowV2Property.DisplayUnit, Adaption.Ceiling);
                                volumeFlowV2Property.ValueMax = GetAdjustedValue(volumeFlowV2Max, defUnit, volumeFlowV2Property.DisplayUnit, Adaption.Floor);

                                if (this.VolumeflowMode == VolumflowModes.constant3P)
                                {
                                    double volumeFlowV3Min = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_3).Range.Min);
                                    double volumeFlowV3Max = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_3).Range.Max);
                                    var volumeFlowV3Property = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_3];
                                    volumeFlowV3Property.ValueMin = GetAdjustedValue(volumeFlowV3Min, defUnit, volumeFlowV3Property.DisplayUnit, Adaption.Ceiling);
                                    volumeFlowV3Property.ValueMax = GetAdjustedValue(volumeFlowV3Max, defUnit, volumeFlowV3Property.DisplayUnit, Adaption.Floor);
                                }

                                break;

                            // Bounds are written only while they are still NaN. Once set, here or
                            // by UpdateVolumeFlowInputRanges, later list updates leave them as
                            // they are. SELECT_V_MAX takes its bounds from the V_MAX option
                            // ranges, and SELECT_V_MIN from the V_MIN ranges.
                            case VolumflowModes.variable:
                                double volumeFlowVMaxMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Min);
                                double volumeFlowVMaxMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Max);
                                double volumeFlowVMinMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Min);
                                double volumeFlowVMinMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Max);

                                var vMaxPropertyMax = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX];
                                if (vMaxPropertyMax.ValueMin.Equals(Double.NaN))
                                {
                                    vMaxPropertyMax.ValueMin = GetAdjustedValue(volumeFlowVMaxMin, defUnit, vMaxPropertyMax.DisplayUnit, Adaption.Ceiling);
                                }
                                if (vMaxPropertyMax.ValueMax.Equals(Double.NaN))
                                {
                                    vMaxPropertyMax.ValueMax = GetAdjustedValue(volumeFlowVMaxMax, defUnit, vMaxPropertyMax.DisplayUnit, Adaption.Floor);
                                }

                                var vMinPropertyMin = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN];
                                if (vMinPropertyMin.ValueMin.Equals(Double.NaN))
                                {
                                    vMinPropertyMin.ValueMin = GetAdjustedValue(volumeFlowVMinMin, defUnit, vMinPropertyMin.DisplayUnit, Adaption.Ceiling);
                                }
                                if (vMinPropertyMin.ValueMax.Equals(Double.NaN))
                                {
                                    vMinPropertyMin.ValueMax = GetAdjustedValue(volumeFlowVMinMax, defUnit, vMinPropertyMin.DisplayUnit, Adaption.Floor);
                                }
                                Log.Debug("         UpdateList, VolumflowModes.variable;  values: vMaxPropertyMin ='" + vMaxPropertyMax.ValueMin + "' ; vMaxPropertyMax= '" + vMaxPropertyMax.ValueMax + "',  "
                                    + "vMinPropertyMin = '" + vMinPropertyMin.ValueMin + "',  vMinProperty = '" + vMinPropertyMin.ValueMax + "'"); 
                                break;

                            // Bounds come from the rows' V_MAX and V_MIN property values rather
                            // than from option ranges: the largest V_MAX value and the smallest
                            // V_MIN value.
                            case VolumflowModes.pressure:
                                double volumeFlowVMaxAtMaxPressureValue = _list.Max(l => l.TechnicalPropertiesByIdDict[ID_V_MAX].Value);
                                double volumeFlowVMinAtMinPressureValue = _list.Min(l => l.TechnicalPropertiesByIdDict[ID_V_MIN].Value);
                                var volumeFlowVProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V];
                                volumeFlowVProperty.ValueMax = GetAdjustedValue(volumeFlowVMaxAtMaxPressureValue, defUnit, volumeFlowVProperty.DisplayUnit, Adaption.Floor);
                                volumeFlowVProperty.ValueMin = GetAdjustedValue(volumeFlowVMinAtMinPressureValue, defUnit, volumeFlowVProperty.DisplayUnit, Adaption.Ceiling);
                                break;

                            // SELECT_V_MAX is bounded by the cold maximum option ranges, and
                            // SELECT_V_MIN by the warm minimum option ranges.
                            case VolumflowModes.special:
                                var constVolumeFlowPropertySpecial = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX];
                                double volumeFlowVMaxColdMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_COLD_MAX).Range.Min);
                                double volumeFlowVMaxColdMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_COLD_MAX).Range.Max);
                                constVolumeFlowPropertySpecial.ValueMin = GetAdjustedValue(volumeFlowVMaxColdMin, defUnit, constVolumeFlowPropertySpecial.DisplayUnit, Adaption.Ceiling);
                                constVolumeFlowPropertySpecial.ValueMax = GetAdjustedValue(volumeFlowVMaxColdMax, defUnit, constVolumeFlowPropertySpecial.DisplayUnit, Adaption.Floor);

                                var volumeFlowPropertySpecial = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN];
                                double volumeFlowVMinWarmMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_WARM_MIN).Range.Min);
                                double volumeFlowVMinWarmMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_WARM_MIN).Range.Max);
                                volumeFlowPropertySpecial.ValueMin = GetAdjustedValue(volumeFlowVMinWarmMin, defUnit, volumeFlowPropertySpecial.DisplayUnit, Adaption.Ceiling);
                                volumeFlowPropertySpecial.ValueMax = GetAdjustedValue(volumeFlowVMinWarmMax, defUnit, volumeFlowPropertySpecial.DisplayUnit, Adaption.Floor);
                                break;
                        }
                    }
                    // The pressure input range runs from the smallest DP_ST minimum to the largest
                    // DP_ST maximum over all rows, taken without unit conversion. The generic path
                    // and the shut-off definition keep their existing pressure range.
                    if ((this._columnlistProperies == null) && (CurrentItem.Id != FLOW_ADJUSTMENT_SHUT_OFF_DAMPERS_PRODUCT_DEFINITION))
                    {
                        var deltaPSt = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST];
                        deltaPSt.ValueMin = _list.Min(l => l.TechnicalPropertiesByIdDict[ID_DP_ST].ValueMin);
                        deltaPSt.ValueMax = _list.Max(l => l.TechnicalPropertiesByIdDict[ID_DP_ST].ValueMax);
                    }

                    this.CurrentItem.SetCalculationState(CalculationState.Activated);
                }

                NotifyItemsChanged();
                // The snapshot is taken after the selection, so a later empty result restores the
                // inputs as they stand now.
                SavePropertiesState();
                return true;
            }
            else
            {
                // _list and _listIndex are left untouched, so the previous rows stay visible
                // unless the caller clears them.
                RestoreSavedProperties();
                return false;
            }
        }

        /// <summary>
        /// Enumerates variant rows of currentItem, or returns the cached rows when they are
        /// available. The legacy path walks every combination of the relevant options except
        /// cladding. It keeps variants that match the pattern and are not denied by the filter,
        /// adds a second row with cladding "D" where allowed, and expands rows by accessory group;
        /// a failing variant is logged and skipped. The generic path walks all relevant options and
        /// adds one plain row per variant; a failing variant clears the cache and rethrows.
        /// </summary>
        private List<IProduct> CreateList(IProduct currentItem, bool forceCreation = false)
        {
            Log.Debug("        Start create list for ' " + currentItem.Ordercode.CurrentPresentation + "'");
            // Either flag drops the cache. _recreateList is reset here, so one ordercode change
            // triggers one re-enumeration.
            if (forceCreation || this._recreateList)
            {
                this._productList = null;
                this._recreateList = false;
                Log.Debug("        CreateList() forceCreation or _recreateList required");
            }

            if (this._productList != null)
            {
                Log.Debug("        CreateList() _productList already available, number of rows:  '" + _productList.Count + "'");
                return this._productList;
            }

            // Series whose name contains "-LAB" in any case get the cladding signature "none"; all
            // others get "None".
            bool isLab = currentItem.Ordercode.Serie.ToUpperInvariant().Contains("-LAB");
            this._productList = new List<IProduct>();
            List<IProduct> result = this._productList;

            #region Old list creation

            if (this._columnlistProperies == null)
            {
                this.BeforeUpdateList?.Invoke(this, EventArgs.Empty);
                try
                {
                    // These two literals equal ID_COMPLEX_FILTER and ID_SIMPLE_FILTER. The group
                    // searches below accept either one.
                    Guid silencerRoundGroupId = Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8");
                    Guid silencerSquareGroupId = Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9");

                    Guid transducerSquareGroupId = Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28");

                    // Variants of the first listed series get the rule-based carry-over of
                    // SpecialTreatmentForRulesChangesRelevantOption. For the second list, the
                    // silencer group is recomputed from each variant's ordercode.
                    var silenserXTS = new List<string> { "TVT-Vari-2014", "TVJ-Vari-2014", "TVT-Lab-2014", "TVJ-Lab-2014", "EN-2014" };
                    var silenserVFC = new List<string> { "TVR-Lab-2014", "TVR-Vari-2014", "TVR-Ex-Vari-2014", "TVE-Vari-2014", "RN-Ex-2014", "RN-2014", "VFC-Vari-2014", "LVC-Vari-2014" };
                    // A null clone throws InvalidOperationException. It is not caught by the
                    // per-variant handler and leaves CreateList after AfterUpdateList fires.
                    IProduct clonedProduct = this._factory.GetClonedProduct(currentItem);
                    if (clonedProduct == null)
                        throw new InvalidOperationException();
                    clonedProduct.Ordercode = currentItem.Ordercode;
                    // Get an accessory group regardless of which silencer that's selected.  
                    var accessoryGroup = this._factory.GetAccessoryData(currentItem.Ordercode, clonedProduct)
                        .Groups.FirstOrDefault(g => g.GroupId == silencerRoundGroupId || g.GroupId == silencerSquareGroupId);
                    var accessoryDefinition = this._accessoryDefinitions.Values.FirstOrDefault(d => d.Id == silencerRoundGroupId || d.Id == silencerSquareGroupId);

                    // The same lookup for the transducer group, with its definition taken from
                    // _accessoryDefinitions.
                    var accessoryGroupT = this._factory.GetAccessoryData(currentItem.Ordercode, clonedProduct)
                       .Groups.FirstOrDefault(g => g.GroupId == transducerSquareGroupId);
                    var accessoryDefinitionT = this._accessoryDefinitions.Values.FirstOrDefault(d => d.Id == transducerSquareGroupId);

                    // The iterator advances this copy through the combinations, and each pass
                    // works on a fresh clone of it.
                    IOrderCode originalCopy = currentItem.Ordercode.CloneDataContract();
                    // Built once from the unmodified copy over the dimension and volume-flow
                    // references. Each variant's unmodified presentation must match it to be
                    // accepted.
                    string stringRegex = originalCopy.CreateRegex(this._relevantOptionReferences.Concat(VOLUMEFLOW_OPTIONS_REFS).ToList());

                    // The cladding reference (part "01", option "01") is left out here; cladding
                    // is instead forced per variant and optionally duplicated with "D" below. The
                    // loop body reads the option signatures from originalCopy, so it relies on
                    // each NextVariant call leaving the next combination there.
                    var iterator = new OCIterator(originalCopy, this._relevantOptionReferences.Where(r => r.PartKey != "01" || r.OptionKey != "01").ToList());

                    while (iterator.NextVariant())
                    {
                        // Errors in one variant are logged and that variant is dropped, so one bad
                        // combination does not end the enumeration.
                        try
                        {
                            IOrderCode variantOrdercode = originalCopy.CloneDataContract();

                            if (silenserXTS.Contains(originalCopy?.Serie))
                            {
                                this.SpecialTreatmentForRulesChangesRelevantOption(currentItem, clonedProduct, variantOrdercode);
                            }

                            // The recomputed group stays in force for later variants too, and for
                            // the cladding "D" row of this variant.
                            if (silenserVFC.Contains(originalCopy?.Serie))
                            {
                                clonedProduct.Ordercode = variantOrdercode; // Requried for the code below.
                                accessoryGroup = this._factory.GetAccessoryData(variantOrdercode, clonedProduct)
                                    .Groups.FirstOrDefault(g => g.GroupId == silencerRoundGroupId || g.GroupId == silencerSquareGroupId);
                            }

                            // force cladding: set to "None" (for Contura) or "none" (for metal) 
                            variantOrdercode.GetOptionByReference(REF_CLADDING)?.SetCurrent(isLab ? "none" : "None");

                            // Lowers the V_MIN option's current value to the bottom of its range
                            // when the value lies above it. The value is read as an integer, and
                            // anything unparsable counts as 0. Example: a current "150" with range
                            // minimum 80 is set to 80; a current "50" stays.
                            var opMin = variantOrdercode.GetOptionByReference(REF_V_MIN);
                            if (opMin?.CurrentSignature != null && opMin.Range != null)
                            {
                                double rangeMin = opMin.Range.Min;

                                bool isParse = int.TryParse(opMin.CurrentSignature.GetValue<object>().ToString(), out int parseValue);
                                int value = isParse ? parseValue : 0;

                                if (rangeMin < value)
                                {
                                    opMin.SetCurrentSignatureValue(rangeMin, true);
                                }
                            }

                            Log.Debug("        current variantOrdercode ' " + variantOrdercode.CurrentPresentation + "'");
                            // copy all neccessary options 
                            foreach (var reference in this._relevantOptionReferences.Where(r => r.PartKey != "01" || r.OptionKey != "01").ToList())
                            {
                                // Copied after the special treatment, so the iterated dimension
                                // options override any value carried over from the current item.
                                var source = originalCopy.GetPart(reference.PartKey).GetOption(reference.OptionKey);
                                variantOrdercode.GetPart(reference.PartKey)
                                    .GetOption(reference.OptionKey)
                                    .SetCurrent(source.CurrentSignature);
                            }

                            // Denied if it doesn't meet the search criteria (stringRegex)
                            if (Regex.IsMatch(variantOrdercode.CurrentPresentationUnmodified, stringRegex) && !(_currentFilter.DenyProduct(variantOrdercode)))
                            {
                                // A null product means the clone lacks the current strategy or
                                // copying the inputs failed. The continue then also skips the
                                // cladding "D" row for this combination.
                                IProduct newProduct = this.CreateListProduct(this.CurrentItem, variantOrdercode);
                                if (newProduct == null)
                                {
                                    continue;
                                }
                                this.NextProductHandler?.Invoke(this, newProduct.Ordercode.CurrentPresentation);
                                // Accessories are stripped, so each row carries at most the single
                                // accessory added by the group expansion below.
                                newProduct.RemoveAllAccessories(false);
                                // Performance:  no accessories, no oder 
                                if (accessoryGroup == null && accessoryDefinitionT == null)
                                {
                                    result.Add(newProduct);
                                }
                                // handle variants 
                                else if (accessoryGroup != null)
                                {
                                    // A silencer group takes precedence over the transducer group.
                                    // When a transducer definition exists but neither group is
                                    // offered for this ordercode, the variant adds no row.
                                    this.CreateList(accessoryGroup, accessoryDefinition, _currentFilter, newProduct, ref result);
                                }
                                else if (accessoryGroupT != null)
                                {
                                    this.CreateList(accessoryGroupT, accessoryDefinitionT, _currentFilter, newProduct, ref result);
                                }
                            }
                            else
                            {
                                Log.Debug("        CreateList() variantOrdercode '"+ variantOrdercode.CurrentPresentationUnmodified + "' doesn't match Regex ");
                            }

                            // When the filter allows cladding and both the cladding option and its
                            // "D" signature are accessible, a clone with cladding "D" is matched
                            // and filtered the same way, so one combination can yield two rows.
                            // Unlike the first row, this one is expanded only by the silencer
                            // group.
                            IOrderCodeOption cladding = variantOrdercode.GetOptionByReference(REF_CLADDING);
                            if ((this._currentFilter.CladdingType != ListProductSelectorFilterType.Without) && (cladding != null) && (cladding.AccessState == AccessState.Accessable) && (cladding.GetSignature("D").State == AccessStateSignature.Accessable))
                            {
                                // clone again
                                IOrderCode variantOrdercode2 = variantOrdercode.CloneDataContract();
                                variantOrdercode2.GetOptionByReference(REF_CLADDING)?.SetCurrent("D");
                                if (Regex.IsMatch(variantOrdercode2.CurrentPresentationUnmodified, stringRegex)
                                    && !(_currentFilter.DenyProduct(variantOrdercode2)))
                                {
                                    IProduct newProduct = this.CreateListProduct(this.CurrentItem, variantOrdercode2);
                                    if (newProduct == null)
                                    {
                                        continue;
                                    }
                                    this.NextProductHandler?.Invoke(this, newProduct.Ordercode.CurrentPresentation);
                                    newProduct.RemoveAllAccessories(false);
                                    // handle variants 
                                    if (accessoryGroup == null)
                                    {
                                        result.Add(newProduct);
                                    }
                                    else
                                    {
                                        this.CreateList(accessoryGroup, accessoryDefinition, _currentFilter, newProduct, ref result);
                                    }
                                }
                            }
                            else
                            {
                                Log.Debug("        CreateList() no cladding, match is '" + variantOrdercode.CurrentPresentationUnmodified + "'  ");
                            }
                        }
                        catch (Exception ex)
                        {
                            // The exception is written at both levels: the object at Error and its
                            // full text at Debug.
                            if (Log.IsErrorEnabled)
                            {
                                Log.Error(ex);
                            }
                            Log.Debug("        Exception occured while create list '" + ex + "'");
                        }
                    }
                }
                finally
                {
                    this.AfterUpdateList?.Invoke(this, EventArgs.Empty);
                }

                // Count of rows in the cache, including accessory rows, before any filtering.
                Log.Debug("        CreateList() rows created:  '" + result.Count() + "'");
                return result;
            }

            #endregion

            #region New list creation

            // In the generic path, every relevant reference, cladding included, is iterated. Each
            // variant that yields a product becomes one row, without pattern matching, filter
            // denial or accessory expansion.
            this.BeforeUpdateList?.Invoke(this, EventArgs.Empty);
            try
            {
                IOrderCode originalCopy = currentItem.Ordercode.CloneDataContract();
                var iterator = new OCIterator(originalCopy, this._relevantOptionReferences.ToList());
                while (iterator.NextVariant())
                {
                    try
                    {
                        // Each variant starts from the current item's ordercode rather than from
                        // originalCopy, so only the relevant options differ from the current item.
                        IOrderCode variantOrdercode = currentItem.Ordercode.CloneDataContract();

                        foreach (var reference in this._relevantOptionReferences.ToList())
                        {
                            var source = originalCopy.GetPart(reference.PartKey).GetOption(reference.OptionKey);
                            variantOrdercode.GetPart(reference.PartKey).GetOption(reference.OptionKey).SetCurrent(source.CurrentSignature);
                        }

                        IProduct newProduct = this.CreateListProduct(this.CurrentItem, variantOrdercode);
                        if (newProduct == null)
                        {
                            continue;
                        }
                        newProduct.RemoveAllAccessories(false);
                        this.NextProductHandler?.Invoke(this, newProduct.Ordercode.CurrentPresentation);
                        result.Add(newProduct);
                    }
                    catch (Exception ex)
                    {
                        if (Log.IsErrorEnabled)
                        {
                            Log.Error(ex);
                        }
                        // Dropping the partly filled cache makes the next call re-enumerate.
                        // AfterUpdateList still fires through the finally block.
                        this._productList = null;
                        throw;
                    }
                }
            }
            finally
            {
                this.AfterUpdateList?.Invoke(this, EventArgs.Empty);
            }

            return result;

            #endregion
        }

        /// <summary>
        /// Carries options that rules changed on business's ordercode into the variant. For every
        /// option that is accessible, whose part is accessible, and that is not a relevant
        /// reference, the variant adopts business's current signature when it differs and the
        /// variant offers that signature as accessible. Options missing on either side are skipped.
        /// </summary>
        private void SpecialTreatmentForRulesChangesRelevantOption(IProduct currentItem, IProduct business, IOrderCode variantOrdercode)
        {
            var currOrdercode = business.Ordercode;
            var curItem = currentItem.Ordercode;
            // overtake of not relevant options changed by rules into the new current Ordercode

            var listOptions = currOrdercode.GetAllOptions().Where(
                opt => opt.Parent.AccessState == AccessState.Accessable && opt.AccessState == AccessState.Accessable
                                                                        && !_relevantOptionReferences.Any(r =>
                                                                            r.PartKey == opt.Parent.Key && r.OptionKey == opt.Key)).ToList();

            foreach (var option in listOptions)
            {
                var currentOption = currOrdercode.GetPart(option.Parent.Key)?.GetOption(option.Key);
                if (currentOption != null)
                {
                    var variantOption = variantOrdercode.GetPart(option.Parent.Key)?.GetOption(option.Key);
                    if (variantOption != null && variantOption.CurrentSignature.SignaturKey != currentOption.CurrentSignature.SignaturKey)
                    {
                        var signature = variantOption.GetSignature(currentOption.CurrentSignature.SignaturKey);
                        if (signature?.State == AccessStateSignature.Accessable)
                        {
                            variantOption.SetCurrent(currentOption.CurrentSignature);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Refreshes the snapshot. ToDictionary throws on an id that appears in two input filter
        /// sets.
        /// </summary>
        private void SavePropertiesState()
        {
            this._currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);
        }

        /// <summary>
        /// Writes snapshot values back by id. Properties without a snapshot entry keep their
        /// current value, and nothing happens when there is no snapshot.
        /// </summary>
        private void RestoreSavedProperties()
        {
            if (this._currentPropertiesFilter == null) 
                return;

            foreach (var property in CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties))
            {
                if (_currentPropertiesFilter.TryGetValue(property.Id, out var propertyValue))
                    property.Value = propertyValue;
            }
        }

        /// <summary>
        /// Narrows the rows by configured pairs. Each column set with more than one property pairs
        /// its first TechnicalPropertyKey, read on rows, with its first InputFilterPropertyKey,
        /// read on CurrentItem, and each pair narrows the previous result. If every pair is skipped
        /// or the final result is empty, the unfiltered list is returned, so a non-empty input
        /// never yields zero rows.
        /// </summary>
        private List<IProduct> GenericFilter(List<IProduct> unfilteredList)
        {
            // get list of properties from config file 
            var propertyFilters = _columnlistProperies.Where((p) => p.TechnicalProperties.Count > 1).ToList();
            var filterList = new List<IProduct>();
            var sourceList = unfilteredList;
            foreach (var propertyFilter in propertyFilters)
            {
                var key = propertyFilter.TechnicalProperties.OfType<Core.Model.Dimensions.TechnicalPropertyKey>().FirstOrDefault();
                var filterKey = propertyFilter.TechnicalProperties.OfType<Core.Model.Dimensions.InputFilterPropertyKey>().FirstOrDefault();
                // Each such set must contain both key types, because their Guid strings are read
                // directly.
                var strKeyGuid = key.Guid;
                var strInputFilterGuid = filterKey.Guid;
                var inputProperty = this.CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse(strInputFilterGuid)];
                Guid propertyId = Guid.Parse(strKeyGuid);
                var inputValue = inputProperty.Value;
                // An input of NaN or zero skips this filter set; the earlier sets still apply.
                if (inputValue.Equals(Double.NaN) || inputProperty.Value == 0 || (inputProperty.Value.ToString() == string.Empty))
                    continue;
                // Upper edge of the accepted window, 20 percent above the input. An input of 500
                // accepts row values from 500 to 600.
                var deltaInputValue = inputProperty.Value * 1.2;
                filterList = sourceList.Where(x => x.TechnicalPropertiesByIdDict[propertyId].Value.IsGreaterOrEqual(inputProperty.Value, 3) &&
                                x.TechnicalPropertiesByIdDict[propertyId].Value.IsLowerOrEqual(deltaInputValue, 3)).ToList();
                // When no row lies in the window, the filter falls back to every row sharing the
                // smallest value at or above the input. Example: input 500 with rows at 450, 650,
                // 650 and 700 keeps both 650 rows. With no value at or above 500, the result stays
                // empty.
                if (filterList.Count == 0)
                {
                    var nextItem = sourceList.Where(x => x.TechnicalPropertiesByIdDict[propertyId].Value.IsGreaterOrEqual(inputProperty.Value, 3)).OrderBy(x => x.TechnicalPropertiesByIdDict[propertyId].Value).FirstOrDefault();
                    if (nextItem != null)
                        filterList = sourceList.Where(x => x.TechnicalPropertiesByIdDict[propertyId].Value.IsEqual(nextItem.TechnicalPropertiesByIdDict[propertyId].Value, 3)).ToList();
                }
                // This pair's result becomes the source for the next pair, so a pair that empties
                // the list makes every later pair empty too.
                sourceList = filterList;
            }
            filterList = filterList.Count == 0 ? unfilteredList : filterList;
            return filterList;
        }

        /// <summary>
        /// Decides whether a row satisfies the current inputs and, as it goes, writes the converted
        /// input values into the row's options and Q_V. Rows of ID_DEFINITION pass unchecked. The
        /// measuring-units and shut-off definitions have their own branches; all others are checked
        /// by volume-flow mode, then by pressure and the two noise limits. Inputs that are NaN or
        /// zero mostly fall back to a bound of the row's own range and so pass.
        /// </summary>
        private bool SurvivesFilter(IProduct entry)
        {
            if (entry.Id == ID_DEFINITION)
                return true;

            Log.Debug("        ***********************   Start checking survives filter ***********************");

            // material of volumeflow
            string defUnit = CurrentItem.Ordercode.GetOptionByReference(REF_V_UNIT)?.CurrentSignature.Presentation;

            // Adjust the volumeflow for the volume flow rate measuring units product.
            // This for preventing a "Option max (h/min) range error" or something similar.
            if (CurrentItem.Id == VOLUME_FLOW_RATE_MEASURING_UNITS_PRODUCT_DEFINITION)
            {
                // An input of 0 counts as empty and falls back to the row's upper bound. Example:
                // with bounds 80 to 1200 in the display unit, an input of 0 checks 1200 and
                // passes, while an input of 1500 rejects the row.
                var volumeFlowRateProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV] as TechnicalProperty;

                double volumeFlowRateInputValue = (volumeFlowRateProperty.Value == 0) ? Double.NaN : volumeFlowRateProperty.Value;

                var volumeFlowRateMinOption = entry.Ordercode.GetOptionByReference(REF_V_MIN);
                var volumeFlowRateVMin = GetAdjustedValue(volumeFlowRateMinOption.Range.Min, defUnit, volumeFlowRateProperty.DisplayUnit, Adaption.Ceiling);
                var volumeFlowRateOption = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                var volumeFlowRateVMax = GetAdjustedValue(volumeFlowRateOption.Range.Max, defUnit, volumeFlowRateProperty.DisplayUnit, Adaption.Floor);
                volumeFlowRateInputValue = double.IsNaN(volumeFlowRateInputValue) ? volumeFlowRateVMax : volumeFlowRateInputValue;

                if (!(volumeFlowRateVMin <= volumeFlowRateInputValue && volumeFlowRateInputValue <= volumeFlowRateVMax))
                    return false;

                // The accepted input is converted back into the ordercode unit before it goes into
                // the V_MAX option and Q_V.
                double volumeFlowRateInputInDefUnit = GetAdjustedValue(volumeFlowRateInputValue, volumeFlowRateProperty.DisplayUnit, defUnit, Adaption.Floor);

                entry.SetCalculationState(CalculationState.Deactivated);
                volumeFlowRateOption.SetCurrentSignatureValue(volumeFlowRateInputInDefUnit, true);
                entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = volumeFlowRateVMin;
                entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = volumeFlowRateVMax;
                entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = volumeFlowRateInputInDefUnit; // The linked parent's option...
                entry.SetCalculationState(CalculationState.Activated);
            }
            // Adjust the volumeflow for shut-off Damper in Flow Adjustment product.
            else if (CurrentItem.Id == FLOW_ADJUSTMENT_SHUT_OFF_DAMPERS_PRODUCT_DEFINITION)
            {
                // For the volume-flow strategy, volumeFlowMax holds the lower bound (V_MIN range
                // minimum) and volumeFlowMin holds the upper bound (V_MAX range maximum). There is
                // no range check, so this branch never rejects a row, and an input of 0 falls back
                // to the upper bound. The velocity strategy copies the velocity input unchanged;
                // other strategies only reactivate calculation.
                if (entry.StrategyId == ID_STRATEGY_VOLUMEFLOW)
                {
                    var volumeInputProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV] as TechnicalProperty;
                    double volumeInputValue = (volumeInputProperty.Value == 0) ? Double.NaN : volumeInputProperty.Value;

                    var volumeFlowMaxOption = entry.Ordercode.GetOptionByReference(REF_V_MIN);
                    var volumeFlowMax = GetAdjustedValue(volumeFlowMaxOption.Range.Min, defUnit, volumeInputProperty.DisplayUnit, Adaption.Ceiling);

                    var volumeFlowMinOption = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                    var volumeFlowMin = GetAdjustedValue(volumeFlowMinOption.Range.Max, defUnit, volumeInputProperty.DisplayUnit, Adaption.Floor);

                    volumeInputValue = double.IsNaN(volumeInputValue) ? volumeFlowMin : volumeInputValue;
                    var volumeInput = GetAdjustedValue(volumeInputValue, volumeInputProperty.DisplayUnit, defUnit, Adaption.Floor);

                    entry.SetCalculationState(CalculationState.Deactivated);
                    volumeFlowMinOption.SetCurrentSignatureValue(volumeInput, true);
                    entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = volumeFlowMax;
                    entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = volumeFlowMin;
                    entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = volumeInput; // The linked parent's option...
                }
                else if (entry.StrategyId == ID_STRATEGY_VELOCITY)
                {
                    var velocityInputProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_VELOCITY] as TechnicalProperty;
                    entry.TechnicalPropertiesByIdDict[ID_VELOCITY].Value = velocityInputProperty.Value;
                }

                entry.SetCalculationState(CalculationState.Activated);
            }
            else
            {
                // Mode none checks no volume flow and goes straight to the pressure and noise
                // checks.
                switch (this._volumeflowMode)
                {
                    case VolumflowModes.constant:
                        var volumeFlowConstPropertyProduct = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_CONST] as TechnicalProperty;

                        double volumeFlowConstInputValue = Double.NaN;
                        double volumeFlowConstVMin = Double.NaN;
                        double volumeFlowConstVMax = Double.NaN;

                        IOrderCodeOption volumeFlowOptionConst = entry.Ordercode.GetOptionByReference(REF_V_CONST);
                        // Without a V_CONST option, the bounds come from the V_MAX option's range,
                        // and only Q_V is written.
                        if (volumeFlowOptionConst == null)
                        {
                            var volumeFlowRateOption = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                            volumeFlowConstVMax = GetAdjustedValue(volumeFlowRateOption.Range.Max, defUnit, volumeFlowConstPropertyProduct.DisplayUnit, Adaption.Floor);
                            volumeFlowConstVMin = GetAdjustedValue(volumeFlowRateOption.Range.Min, defUnit, volumeFlowConstPropertyProduct.DisplayUnit, Adaption.Ceiling);
                        }
                        else
                        {
                            volumeFlowConstVMax = GetAdjustedValue(volumeFlowOptionConst.Range.Max, defUnit, volumeFlowConstPropertyProduct.DisplayUnit, Adaption.Floor);
                            volumeFlowConstVMin = GetAdjustedValue(volumeFlowOptionConst.Range.Min, defUnit, volumeFlowConstPropertyProduct.DisplayUnit, Adaption.Ceiling);                            
                        }
                        // An empty input falls back to the upper bound, so it passes whenever the
                        // range minimum does not exceed the maximum.
                        volumeFlowConstInputValue = volumeFlowConstPropertyProduct.Value.IsNaNOrZero() ? volumeFlowConstVMax : volumeFlowConstPropertyProduct.Value;

                        if( !(volumeFlowConstVMin <= volumeFlowConstInputValue && volumeFlowConstInputValue <= volumeFlowConstVMax) )
                            return false;

                        var volumeFlowConstInput = GetAdjustedValue(volumeFlowConstInputValue, volumeFlowConstPropertyProduct.DisplayUnit, defUnit, Adaption.Floor);

                        entry.SetCalculationState(CalculationState.Deactivated);
                        if (volumeFlowOptionConst != null)
                        {
                            volumeFlowOptionConst.SetCurrentSignatureValue(volumeFlowConstInput, true);
                        }
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = volumeFlowConstVMin;
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = volumeFlowConstVMax;
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = volumeFlowConstInput;
                        entry.SetCalculationState(CalculationState.Activated);
                        break;

                    // Each point is checked against its own option range and written into that
                    // option. An empty V_1 falls back to its lower bound; empty V_2 and V_3 fall
                    // back to their upper bounds. Q_V then spans from V_1's lower bound to the
                    // last point's upper bound and takes the last point's value: V_3 for three
                    // points, V_2 for two.
                    case VolumflowModes.constant2P:
                    case VolumflowModes.constant3P:
                        entry.SetCalculationState(CalculationState.Deactivated);
                        double volumeFlowV1VMin;
                        double volumeFlowQvVMax;
                        double volumeFlowQvInput;

                        // Q1
                        var volumeFlowV1Property = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_1] as TechnicalProperty;

                        var volumeFlowV1Option = entry.Ordercode.GetOptionByReference(REF_V_1);

                        var volumeFlowV1VMax = GetAdjustedValue(volumeFlowV1Option.Range.Max, defUnit, volumeFlowV1Property.DisplayUnit, Adaption.Floor);
                        var volumeFlowV1       = GetAdjustedValue(volumeFlowV1Option.Range.Min, defUnit, volumeFlowV1Property.DisplayUnit, Adaption.Ceiling);
                        double volumeFlowV1InputValue = volumeFlowV1Property.Value.IsNaNOrZero() ? volumeFlowV1 : volumeFlowV1Property.Value;

                        if( !( volumeFlowV1 <= volumeFlowV1InputValue && volumeFlowV1InputValue <= volumeFlowV1VMax) )
                            return false;

                        var volumeFlowV1Input = GetAdjustedValue(volumeFlowV1InputValue, volumeFlowV1Property.DisplayUnit, defUnit, Adaption.Floor);
                        volumeFlowV1Option.SetCurrentSignatureValue(volumeFlowV1Input, true);
                        volumeFlowV1VMin = volumeFlowV1;

                        // Q2
                        var volumeFlowV2Property = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_2] as TechnicalProperty;
                        var volumeFlowV2Option = entry.Ordercode.GetOptionByReference(REF_V_2);
                        var volumeFlowV2VMax = GetAdjustedValue(volumeFlowV2Option.Range.Max, defUnit, volumeFlowV2Property.DisplayUnit, Adaption.Floor);
                        var volumeFlowV2VMin = GetAdjustedValue(volumeFlowV2Option.Range.Min, defUnit, volumeFlowV2Property.DisplayUnit, Adaption.Ceiling);
                        double volumeFlowV2InputValue = volumeFlowV2Property.Value.IsNaNOrZero() ? volumeFlowV2VMax : volumeFlowV2Property.Value;

                        if (!(volumeFlowV2VMin <= volumeFlowV2InputValue && volumeFlowV2InputValue <= volumeFlowV2VMax))
                            return false;

                        var volumeFlowV2Input = GetAdjustedValue(volumeFlowV2InputValue, volumeFlowV2Property.DisplayUnit, defUnit, Adaption.Floor);
                        volumeFlowV2Option.SetCurrentSignatureValue(volumeFlowV2Input, true);

                        // Q3
                        if (this._volumeflowMode == VolumflowModes.constant3P)
                        {
                            var volumeFlowV3Property = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_3] as TechnicalProperty;
                            var volumeFlowV3Option = entry.Ordercode.GetOptionByReference(REF_V_3);
                            var volumeFlowV3VMax = GetAdjustedValue(volumeFlowV3Option.Range.Max, defUnit, volumeFlowV3Property.DisplayUnit, Adaption.Floor);
                            var volumeFlowV3VMin = GetAdjustedValue(volumeFlowV3Option.Range.Min, defUnit, volumeFlowV3Property.DisplayUnit, Adaption.Ceiling);
                            double volumeFlowV3InputValue = volumeFlowV3Property.Value.IsNaNOrZero() ? volumeFlowV3VMax : volumeFlowV3Property.Value;

                            if (!(volumeFlowV3VMin <= volumeFlowV3InputValue && volumeFlowV3InputValue <= volumeFlowV3VMax))
                                return false;

                            var volumeFlowV3Input  = GetAdjustedValue(volumeFlowV3InputValue, volumeFlowV3Property.DisplayUnit, defUnit, Adaption.Floor);
                            volumeFlowV3Option.SetCurrentSignatureValue(volumeFlowV3Input, true);
                            volumeFlowQvVMax = volumeFlowV3VMax;
                            volumeFlowQvInput = volumeFlowV3Input;
                        }
                        else
                        {
                            volumeFlowQvVMax = volumeFlowV2VMax;
                            volumeFlowQvInput = volumeFlowV2Input;
                        }

                        //  In a first attempt we supposed the concerning options Volumeflow rate min/max  as under and over boundary of those option Volumeflow_rate_qV 1/2/3,
                        //  so that all of the Value range Volumeflow_rate_qV would be accepted. So we suppose now that the concerning options Volumeflow 1/2/3 are under and over boundaries 
                        //  of those option Volumeflow_rate_qV 1/2/3.  AND the min/max of the options Volumeflow_rate_qV are adjusted to the  actual selections of the product 

                        entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = volumeFlowV1VMin; // due to: after selection of the vfc product the displayed volumeflow min properties must be newly set ! 
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = volumeFlowQvVMax;
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = volumeFlowQvInput; // The linked parent's option...
                        entry.SetCalculationState(CalculationState.Activated);
                        break;

                    // V_MAX is checked and written, together with Q_V, before V_MIN is checked, so
                    // a row rejected on V_MIN already holds the new V_MAX value. An empty V_MAX
                    // falls back to its upper bound, and an empty V_MIN to its lower bound.
                    case VolumflowModes.variable:
                        var volumeFlowRateVMaxProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX] as TechnicalProperty;
                        var volumeFlowRateVMaxOption = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                        var volumeFlowRateVMaxVMax = GetAdjustedValue(volumeFlowRateVMaxOption.Range.Max, defUnit, volumeFlowRateVMaxProperty.DisplayUnit, Adaption.Floor);
                        var volumeFlowRateVMaxVMin = GetAdjustedValue(volumeFlowRateVMaxOption.Range.Min, defUnit, volumeFlowRateVMaxProperty.DisplayUnit, Adaption.Ceiling);
                        double volumeFlowVMaxInputValue = volumeFlowRateVMaxProperty.Value.IsNaNOrZero() ? volumeFlowRateVMaxVMax : volumeFlowRateVMaxProperty.Value;

                        if (!(volumeFlowRateVMaxVMin <= volumeFlowVMaxInputValue && volumeFlowVMaxInputValue <= volumeFlowRateVMaxVMax))
                        {
                            Log.Debug($"        rejected due to Vmin '{entry.Ordercode.CurrentPresentation}' ; vmax = '{volumeFlowVMaxInputValue}',  " +
                                $"volumeFlowMaxOptionMin = '{volumeFlowRateVMaxVMin}',  volumeFlowMaxOptionMax = '{volumeFlowRateVMaxVMax}'");
                            return false;
                        }

                        var volumeFlowRateVMax = GetAdjustedValue(volumeFlowVMaxInputValue, volumeFlowRateVMaxProperty.DisplayUnit, defUnit, Adaption.Floor);

                        entry.SetCalculationState(CalculationState.Deactivated);
                        volumeFlowRateVMaxOption.SetCurrentSignatureValue(volumeFlowRateVMax, true);
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = volumeFlowRateVMaxVMin;
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = volumeFlowRateVMaxVMax;  // due to: after selection of the vfc product the displayed volumeflow max properties must be newly set ! 
                        // Unlike the other modes, Q_V's value here is converted from the ordercode
                        // unit into Q_V's display unit with Adaption.None.
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = GetAdjustedValue(volumeFlowRateVMax, defUnit, entry.TechnicalPropertiesByIdDict[ID_Q_V].DisplayUnit, Adaption.None);        // The linked parent's option...
                        entry.SetCalculationState(CalculationState.Activated);

                        var volumeFlowRateVMinProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN] as TechnicalProperty;
                        var volumeFlowRateVMinOption = entry.Ordercode.GetOptionByReference(REF_V_MIN);
                        var volumeFlowRateVMinVMax = GetAdjustedValue(volumeFlowRateVMinOption.Range.Max, defUnit, volumeFlowRateVMinProperty.DisplayUnit, Adaption.Floor);
                        var volumeFlowRateVMinVMin = GetAdjustedValue(volumeFlowRateVMinOption.Range.Min, defUnit, volumeFlowRateVMinProperty.DisplayUnit, Adaption.Ceiling);
                        double volumeFlowVMinInputValue = volumeFlowRateVMinProperty.Value.IsNaNOrZero() ? volumeFlowRateVMinVMin : volumeFlowRateVMinProperty.Value;

                        if (!(volumeFlowRateVMinVMin <= volumeFlowVMinInputValue && volumeFlowVMinInputValue <= volumeFlowRateVMinVMax))
                        {
                            Log.Debug($"        rejected due to Vmin '{entry.Ordercode.CurrentPresentation}, ; vmin = '{volumeFlowVMinInputValue}',  " +
                                $"volumeFlowMinOptionMin = '{volumeFlowRateVMinVMin}',  volumeFlowMinOptionMax = '{volumeFlowRateVMinVMax}'");
                            return false;
                        }

                        // Lower-bound inputs, like V_MIN here and the warm minimum in the special
                        // mode, are written back with Ceiling; the upper ones use Floor.
                        volumeFlowRateVMinOption.SetCurrentSignatureValue(GetAdjustedValue(volumeFlowVMinInputValue, volumeFlowRateVMinProperty.DisplayUnit, defUnit, Adaption.Ceiling), true);
                        break;

                    // The row's own V_MAX and V_MIN property values are the bounds, and an empty
                    // input falls back to the V_MAX value. Only Q_V is written, and calculation is
                    // not switched off.
                    case VolumflowModes.pressure:
                        double volumeFlowVMaxAtMaxPressureInputValue = entry.TechnicalPropertiesByIdDict[ID_V_MAX].Value;
                        double volumeFlowVMinAtMinPressureInputValue = entry.TechnicalPropertiesByIdDict[ID_V_MIN].Value;

                        var volumeFlowVPropertyFinal = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V] as TechnicalProperty;
                        var volumeFlowVMaxAtMaxPressureVMax = GetAdjustedValue(volumeFlowVMaxAtMaxPressureInputValue, defUnit, volumeFlowVPropertyFinal.DisplayUnit, Adaption.Floor);
                        var volumeFlowVMinAtMinPressureVMin = GetAdjustedValue(volumeFlowVMinAtMinPressureInputValue, defUnit, volumeFlowVPropertyFinal.DisplayUnit, Adaption.Ceiling);
                        double volumeFlowVInputValue = volumeFlowVPropertyFinal.Value.IsNaNOrZero() ? volumeFlowVMaxAtMaxPressureVMax : volumeFlowVPropertyFinal.Value;

                        if ( !(volumeFlowVMinAtMinPressureVMin <= volumeFlowVInputValue && volumeFlowVInputValue <= volumeFlowVMaxAtMaxPressureVMax) )
                            return false;


                        double volumeFlowVInput = GetAdjustedValue(volumeFlowVInputValue, volumeFlowVPropertyFinal.DisplayUnit, defUnit, Adaption.Floor);
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = volumeFlowVInput;
                        break;

                    // The cold maximum option is checked against SELECT_V_MAX, and the warm
                    // minimum option against SELECT_V_MIN. Both empty inputs fall back to their
                    // upper bounds, and only the cold one also sets Q_V.
                    case VolumflowModes.special:
                        var constVolumeFlowPropertySpecial = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX];
                        var constVolumeFlowOptionSpecial = entry.Ordercode.GetOptionByReference(REF_V_COLD_MAX);
                        var constVolumeFlowSpecialV_MAX = GetAdjustedValue(constVolumeFlowOptionSpecial.Range.Max, defUnit, constVolumeFlowPropertySpecial.DisplayUnit, Adaption.Floor);
                        var constVolumeFlowSpecialV_MIN = GetAdjustedValue(constVolumeFlowOptionSpecial.Range.Min, defUnit, constVolumeFlowPropertySpecial.DisplayUnit, Adaption.Ceiling);
                        double constVolumeFlowSpecialInputValue = constVolumeFlowPropertySpecial.Value.IsNaNOrZero() ? constVolumeFlowSpecialV_MAX : constVolumeFlowPropertySpecial.Value;

                        if( !(constVolumeFlowSpecialV_MIN <= constVolumeFlowSpecialInputValue && constVolumeFlowSpecialInputValue <= constVolumeFlowSpecialV_MAX) )
                            return false;

                        var constVolumeFlowSpecialInput = GetAdjustedValue(constVolumeFlowSpecialInputValue, constVolumeFlowPropertySpecial.DisplayUnit, defUnit, Adaption.Floor);
                        entry.SetCalculationState(CalculationState.Deactivated);
                        constVolumeFlowOptionSpecial.SetCurrentSignatureValue(constVolumeFlowSpecialInput, true);
                        entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = constVolumeFlowSpecialInput; // The linked parent's option...
                        entry.SetCalculationState(CalculationState.Activated);

                        var volumeFlowPropertySpecial = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN];
                        var volumeFlowOptionSpecial = entry.Ordercode.GetOptionByReference(REF_V_WARM_MIN);
                        var volumeFlowSpecialV_MAX = GetAdjustedValue(volumeFlowOptionSpecial.Range.Max, defUnit, volumeFlowPropertySpecial.DisplayUnit, Adaption.Floor);
                        var volumeFlowSpecialV_MIN = GetAdjustedValue(volumeFlowOptionSpecial.Range.Min, defUnit, volumeFlowPropertySpecial.DisplayUnit, Adaption.Ceiling);
                        double volumeFlowSpecialInputValue = volumeFlowPropertySpecial.Value.IsNaNOrZero() ? volumeFlowSpecialV_MAX : volumeFlowPropertySpecial.Value;

                        if (!(volumeFlowSpecialV_MIN <= volumeFlowSpecialInputValue && volumeFlowSpecialInputValue <= volumeFlowSpecialV_MAX))
                            return false;

                        volumeFlowOptionSpecial.SetCurrentSignatureValue(GetAdjustedValue(volumeFlowSpecialInputValue, volumeFlowPropertySpecial.DisplayUnit, defUnit, Adaption.Ceiling), true);
                        break;
                }

                // The pressure input must lie within the row's DP_ST range unless that range's
                // minimum is NaN. Either way, the input becomes the row's DP_ST value. Example: a
                // row ranged 20 to 300 rejects an input of 350.
                var pressureProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST] as TechnicalProperty;
                var pressurePropertyLocal = entry.TechnicalPropertiesByIdDict[ID_DP_ST] as TechnicalProperty;

                if (!double.IsNaN(pressurePropertyLocal.ValueMin))
                {
                    if (!(pressurePropertyLocal.ValueMin <= pressureProperty.Value && pressureProperty.Value <= pressurePropertyLocal.ValueMax))
                    {
                        Log.Debug($"        rejected due to pressureProperty '{entry.Ordercode.CurrentPresentation}, ; ValueMin = '{pressurePropertyLocal.ValueMin}',  " 
                                + $"pressurePropertyLocal.ValueMin = '{pressurePropertyLocal.ValueMin}',  pressurePropertyLocal.ValueMax = '{pressurePropertyLocal.ValueMax}'");
                        return false;
                    }
                }
                pressurePropertyLocal.Value = pressureProperty.Value;

                // Row levels are rounded to their own Precision before the comparison. Example:
                // with limit 35 and Precision 1, a level of 35.04 rounds to 35.0 and passes, while
                // 35.06 rounds to 35.1 and is rejected.
                var silencerLevelProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_AIR_LPA_MAX] as TechnicalProperty;
                if (!silencerLevelProperty.Value.IsNaNOrZero())
                {
                    var silencerLevelProductProperty = entry.TechnicalPropertiesByIdDict[ID_L_P_A] as TechnicalProperty;
                    if (Math.Round(silencerLevelProductProperty.Value, silencerLevelProductProperty.Precision) > silencerLevelProperty.Value)
                    {
                        return false;
                    }
                }

                var caseLevelProperty = this.CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_CASE_LPA_MX] as TechnicalProperty;
                if (!caseLevelProperty.Value.IsNaNOrZero())
                {
                    var caseLevelProductProperty = entry.TechnicalPropertiesByIdDict[ID_L_P_A_C] as TechnicalProperty;
                    if (Math.Round(caseLevelProductProperty.Value, caseLevelProductProperty.Precision) > caseLevelProperty.Value)
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Expands one variant row into one row per valid accessory of the group that the filter
        /// does not deny. Each row is a fresh clone of product with its options locked, the
        /// accessory ordercode synchronized in through the definition, and the accessory attached
        /// as a product rebuilt from its selection state. A valid accessory without an ordercode
        /// still yields the plain cloned row. Every accessory must have a definition in groupDef,
        /// because First throws otherwise.
        /// </summary>
        private void CreateList(IAccessoryGroup group, AccessoryGroupDefinition groupDef, IListProductSelectorFilter filter, IProduct product, ref List<IProduct> result)
        {
            Log.Debug("        ***********************   Start Create List ***********************");

            foreach (var accessory in group.Accessories.Where(a => a.IsValidSelection))
            {
                IOrderCode newOrdercode = (IOrderCode)accessory.Ordercode?.OriginalOrderCode.CloneBinary();

                var accessoryDefinition = groupDef.Accessories.First(a => a.Id == accessory.Id);

                IProduct newProduct = this._factory.GetClonedProduct(product);
                // Locked like CurrentItem, so every row carries the same LockUi settings.
                this.LockCurrentOrdercode(ref newProduct);

                accessoryDefinition.SynchronizeOrdercode?.Invoke(newProduct, newOrdercode);

                // filter check
                if (filter?.DenyAccessory(group.GroupId, product, newOrdercode, accessoryDefinition) != true)
                {
                    Log.Debug($"        ***********************   Accesssory was accepted (DenyAccessory was false) t ***********************");

                    if (accessory.Ordercode != null)
                    {
                        newProduct.SetCalculationState(CalculationState.Deactivated);
                        newProduct.RemoveAllAccessories(true);
                        // The selection data records the group, accessory, series and serialized
                        // ordercode state, and the accessory product is rebuilt from that state
                        // right after.
                        var accessorySelection = this.CreateAccessorySelectionData(group.GroupId, accessoryDefinition.Id, newOrdercode, accessory.QuantityFactor);

                        if (newOrdercode != null)
                        {
                            IProduct productAccessory = this._factory.GetProduct(newOrdercode.SerieId);
                            productAccessory.Ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(accessorySelection.OrdercodeState);

                            newProduct.AddOrUpdateAccessory(accessorySelection, productAccessory, true);
                            newProduct.SetCalculationState(CalculationState.Activated);

                            accessoryDefinition.SynchronizeProduct?.Invoke(newProduct, productAccessory);
                        }
                    }

                    // Count plus one, because it is logged before the row is added.
                    Log.Debug($"        CreateList: result count = '{result.Count + 1}' ");
                    result.Add(newProduct);
                }
            }
        }

        /// <summary>
        /// Turns a variant ordercode into a row: a clone of product with that ordercode and with
        /// product's strategy. It returns null when the clone does not offer the strategy or when
        /// copying the inputs throws, and callers skip such variants. For the shut-off definition,
        /// only the strategy's single input moves into the row's Q_V or VELOCITY. Otherwise every
        /// input-mode property is copied by id, and each id must exist on the clone.
        /// </summary>
        private IProduct CreateListProduct(IProduct product, IOrderCode ordercode)
        {
            IProduct retVal;
            IProduct newProduct = this._factory.GetClonedProduct(product);
            newProduct.Ordercode = ordercode;
            if ((from x in newProduct.Strategies select x.Id).ToList().Contains(product.StrategyId))
            {
                try
                {
                    newProduct.StrategyId = product.StrategyId;
                    // Calculation is off while the inputs are copied and is switched on once they
                    // are all set.
                    newProduct.SetCalculationState(CalculationState.Deactivated);

                    if (IsFlowAdjustmentShutOffDampersProductDefinition())
                    {
                        if (new Guid[]
                        {
                            ID_SHUT_OFF_THROTTLING_STRATEGY_DIFFERENTIAL_PRESSURE_VFR,
                            ID_SHUT_OFF_THROTTLING_STRATEGY_VOLUME_FLOW,
                            ID_STRATEGY_VOLUMEFLOW,
                        }.Contains(this.CurrentItem.StrategyId))
                        {
                            ITechnicalProperty oldTechnicalProperty = product.TechnicalPropertiesByIdDict[ID_SELECT_VV];
                            newProduct.TechnicalPropertiesByIdDict[ID_Q_V].Value = oldTechnicalProperty.Value;
                        }
                        else if (new Guid[]
                        {
                            ID_SHUT_OFF_THROTTLING_STRATEGY_VELOCITY,
                            ID_STRATEGY_VELOCITY,
                        }.Contains(this.CurrentItem.StrategyId))
                        {
                            ITechnicalProperty oldTechnicalProperty = product.TechnicalPropertiesByIdDict[ID_SEL_VELOCITY];
                            newProduct.TechnicalPropertiesByIdDict[ID_VELOCITY].Value = oldTechnicalProperty.Value;
                        }
                    }
                    else
                    {
                        foreach (var tProperty in product.AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input))
                        {
                            newProduct.TechnicalPropertiesByIdDict[tProperty.Id].Value = tProperty.Value;
                        }
                    }

                    newProduct.SetCalculationState(CalculationState.Activated);
                    retVal = newProduct;
                }
                catch (Exception ex)
                {
                    if (Log.IsErrorEnabled)
                    {
                        Log.Error(ex);
                    }
                    retVal = null;
                }
            }
            else
            {
                return null;
            }

            return retVal;
        }


        /// <summary>
        /// Every selection built here uses Product.FIXED_ID as its Id.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor) =>
            new AccessorySelectionData
            {
                Id = Objects.Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = ServiceLocator.Current.GetInstance<CYSADEX.Core.Service.IOCService>().GetState(ordercode, null),
                QuantityFactor = quantityFactor
            };

        /// <summary>
        /// Returns the index of the first row whose relevant option signatures all equal those of
        /// findItem and which has each of findItem's accessories with the same ordercode
        /// presentation. Extra accessories on the row do not matter, so when findItem has none,
        /// rows that differ only by accessory match equally and the first wins. No match gives 0.
        /// </summary>
        private int FindIndex(IProduct findItem, List<IProduct> list)
        {
            foreach (IProduct item in list)
            {
                if (_relevantOptionReferences.All(r => findItem.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey == item.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey) &&
                    findItem.Accessories.All(a => item.Accessories.ContainsKey(a.Key) && item.Accessories[a.Key].Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation))
                {
                    return list.IndexOf(item);
                }
            }
            return 0;
        }

        /// <summary>
        /// Makes a row the current selection. The row's ordercode state and accessories are copied
        /// into CurrentItem, the filter data is stored on it, and in the legacy path the row's Q_V
        /// and DP_ST values are copied too. The _settingCurrentItem guard absorbs the events this
        /// triggers on CurrentItem, and the input snapshot is refreshed at the end.
        /// </summary>
        public void SetCurrentItem(int row, bool forced = false)
        {
            // Proceeds when the row differs from the current one and is within range, or when
            // forced. Forcing bypasses both checks, so the caller must pass a valid index.
            if ((row != _listIndex && row < List.Count) | forced)
            {
                this._settingCurrentItem = true;
                this._listIndexPrevious = this._listIndex;
                this._listIndex = row;
                var selected = List[row];

                var os = ServiceLocator.Current.GetInstance<IOCService>();
                // The state copy raises ordercode events on CurrentItem, and under the guard the
                // handler only marks the cache stale.
                os.SetState(CurrentItem.Ordercode, os.GetState(selected.Ordercode), null);

                selected.CopyAccessories(CurrentItem, true);
                CurrentItem.PropagateAccessories();
                CurrentItem.ListFilterData = this.Filter.GetData();

                // Value differ in unit conversion for dense digits, so old value will keep always. So set it to old value
                // before applying it to the new current item
                if (this._columnlistProperies == null)
                {
                    CurrentItem.SetCalculationState(CalculationState.Deactivated);
                    // Definitions without Q_V or DP_ST skip that copy.
                    if (CurrentItem.TechnicalPropertiesByIdDict.Any(x => x.Key == ID_Q_V))
                    {
                        CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V].Value = selected.TechnicalPropertiesByIdDict[ID_Q_V].Value;
                    }
                    if (CurrentItem.TechnicalPropertiesByIdDict.Any(x => x.Key == ID_DP_ST))
                    {
                        CurrentItem.TechnicalPropertiesByIdDict[ID_DP_ST].Value = selected.TechnicalPropertiesByIdDict[ID_DP_ST].Value;
                    }
                    CurrentItem.SetCalculationState(CalculationState.Activated);

                }

                _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                    .SelectMany(tps => tps.Properties)
                    .ToDictionary(k => k.Id, v => v.Value);

                this._settingCurrentItem = false;
            }
        }

        /// <summary>
        /// Builds filter data for a product from its cladding and its selected silencer. A silencer
        /// from the fixed three-series list gets simple-filter data with the silencer switched on.
        /// Anything else, including no silencer, gets complex-filter data that describes the
        /// silencer by series, nominal diameter and length. Cladding counts as selected unless
        /// option "01" of part "01" has the signature key "none" in any case; when that option is
        /// missing, the comparison also yields true.
        /// </summary>
        private static string BuildListFilterData(IProduct business, AccessoryGroupDefinition accessoryGroupDefinition, bool isSelectedAccessorySilencer, IOrderCode selectedAccessoryOrdercode)
        {
            string result;
            int intIsSelectedAccessorySilencer = isSelectedAccessorySilencer ? 1 : 0;
            bool isCladdingSelected = business.Ordercode.GetPart("01")?.GetOption("01")?.CurrentSignature.SignaturKey.ToLower() != "none";

            // Contains(null) is false, so a missing accessory ordercode leads to the complex
            // branch.
            var silencers = new string[] { "TX-2014", "TS-2014", "CAK-2014" }; if (silencers.Contains(selectedAccessoryOrdercode?.Serie))
            {
                var lfss = new ListFilterSimpleSilencers(business.Ordercode, accessoryGroupDefinition, null)
                {
                    CladdingType = isCladdingSelected ? ListProductSelectorFilterType.With : ListProductSelectorFilterType.Without,
                    SilencerType = ListProductSelectorFilterType.With
                };
                result = lfss.GetData();
            }
            else
            {
                var lfcs = new ListFilterComplexSilencers(business.Ordercode, accessoryGroupDefinition, null)
                {
                    CladdingType = isCladdingSelected ? ListProductSelectorFilterType.With : ListProductSelectorFilterType.Without,
                    SilencerType = isSelectedAccessorySilencer ? ListProductSelectorFilterType.With : ListProductSelectorFilterType.Without
                };

                var lstSilencerSeries = new List<string>();
                var lstSilencerNominalDiameters = new List<string>();
                var lstSilencerLengths = new List<string>();
                string nd;

                // Switching on a null OrdercodeID reaches the default branch, so a product without
                // a selected silencer gets the fixed default description.
                switch (selectedAccessoryOrdercode?.OrdercodeID)
                {
                    case 528: //"AC.0530"
                    case 529: //"GE.74"
                        lstSilencerSeries.Add(selectedAccessoryOrdercode.Serie);
                        lstSilencerNominalDiameters.Add(selectedAccessoryOrdercode.GetPart("01").GetOption("01")?.CurrentSignature.Presentation);
                        lstSilencerLengths.Add(selectedAccessoryOrdercode.GetPart("02").GetOption("03")?.CurrentSignature.Presentation);
                        break;
                    case 530: //"TX-2014"
                    case 931: //"TS-2014" // transducer
                        lstSilencerSeries.Add(selectedAccessoryOrdercode.Serie);
                        // The nominal diameter is read from a different option than in the first
                        // pair of cases, and short values are zero-padded: "25" becomes "025" and
                        // "50" becomes "050".
                        nd = selectedAccessoryOrdercode.GetPart("02").GetOption("04")?.CurrentSignature.Presentation;
                        if (nd != null && (nd == "25" || nd == "50"))
                        {
                            nd = $"0{nd}";
                        }
                        lstSilencerNominalDiameters.Add(nd);
                        lstSilencerLengths.Add(selectedAccessoryOrdercode.GetPart("02").GetOption("03")?.CurrentSignature.Presentation);
                        break;
                    default:
                        lstSilencerSeries.Add("CA-2014_CZ");
                        lstSilencerNominalDiameters.Add("050");
                        lstSilencerLengths.Add("1000");
                        break;
                }

                // The selection flag is passed as 1 or 0.
                lfcs.UpdateSilencer(intIsSelectedAccessorySilencer, lstSilencerSeries, lstSilencerNominalDiameters, lstSilencerLengths);

                result = lfcs.GetData();
            }

            return result;
        }

        #endregion

        #region IDisposeable

        private bool _disposed = false;

        /// <summary>
        /// Runs its cleanup once: it clears the accessory definitions and dimensions, detaches the
        /// filter handler and drops the filter, and disposes and clears every row in _list. The
        /// disposed flag is set only on the disposing path, and the base class is disposed on every
        /// call that gets past the flag check.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (this._disposed) return;

            if (disposing)
            {
                this._accessoryDefinitions?.Clear();

                this._dimensions = null;
                this._dimensionSet = null;

                if (this._currentFilter != null)
                {
                    this._currentFilter.PropertyChanged -= this._currentFilter_PropertyChanged;
                    this._currentFilter = null;
                }

                this._list?.ForEach((i) => i.Dispose());
                this._list?.Clear();
                this._list = null;

                this._disposed = true;
            }

            base.Dispose(disposing);
        }

        #endregion IDisposeable
    }
}
