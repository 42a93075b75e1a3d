/*
 * Builds, filters and shows a list of candidate products for one edited product (CurrentItem),
 * then copies the chosen row's ordercode, accessories and key values back into it. Init selects a
 * silencer filter from the serie's accessory definitions and calls UpdateList. UpdateList gets
 * candidates from CreateList, which caches them in _productList and rebuilds only when forced or
 * when _recreateList is set. It then filters them with SurvivesFilter, or with GenericFilter when
 * a column set is configured, selects a row through FindIndex and SetCurrentItem, and derives
 * input bounds from the surviving rows. Event handlers on CurrentItem and on the filter clear or
 * rebuild the list, and _settingCurrentItem stops them from re-entering while SetCurrentItem
 * writes to CurrentItem.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text.RegularExpressions;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Service;
using CYSADEX.Data.Product.Models;
using CommonServiceLocator;
using NLog;
using CYSADEX.Core.UI;
using System.Collections.Immutable;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.UI.AccessoryDefinitions;
using ICode = CYSADEX.Core.Model.Positions.ICode;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// List selector for lab control products. SetDimensions must run before Init, because
    /// CreateList and FindIndex read _relevantOptionReferences, which only SetDimensions fills.
    /// SetColumns, if called with a non-null set, switches most methods into column-set mode.
    /// </summary>
    public class ListProductSelectorLabControl : BusinessObjectSelectorBase, IListProductSelector
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ListProductSelectorLabControl).FullName);

        /// <summary>
        /// Products with this Id always pass SurvivesFilter, and UpdateList skips bound derivation
        /// while CurrentItem carries it.
        /// </summary>
        public static readonly Guid ID_DEFINITION = Guid.Parse("83417e64-24f8-405e-894d-f14fff2af91f");
        /// <summary>
        /// Init picks the complex silencer filter when the serie's accessory definitions contain
        /// this key. CreateList parses the same Guid again as the round silencer group id.
        /// </summary>
        public static readonly Guid ID_COMPLEX_FILTER = new Guid("df7a25ae-432c-4b18-823f-da43720489d8");
        /// <summary>
        /// Init uses this key for the simple silencer filter unless the complex key is also
        /// present. CreateList parses the same Guid again as the square silencer group id.
        /// </summary>
        public static readonly Guid ID_SIMPLE_FILTER = new Guid("3bda66f8-39b6-4503-85bd-e841615e1ea9");

        /// <summary>
        /// Part "01", option "01". CreateList leaves it out of variant iteration and instead sets
        /// it to the none signature, plus a second "D" variant where allowed.
        /// </summary>
        public static readonly OrderCodeOptionReference REF_CLADDING =
            new OrderCodeOptionReference("01", "01"); //Ordercode
        public static readonly OrderCodeOptionReference REF_V_MIN = 
            new OrderCodeOptionReference("08", "01"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_MAX = 
            new OrderCodeOptionReference("08", "02"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_CONST =
            new OrderCodeOptionReference("08", "09"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_1 =
            new OrderCodeOptionReference("08", "19"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_2 =
            new OrderCodeOptionReference("08", "20"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_3 =
            new OrderCodeOptionReference("08", "21"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_WARM_MIN =
            new OrderCodeOptionReference("08", "05"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_WARM_MAX =
            new OrderCodeOptionReference("08", "06"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_COLD_MIN =
            new OrderCodeOptionReference("08", "07"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_V_COLD_MAX =
            new OrderCodeOptionReference("08", "08"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_CONTROL_MODE =
            new OrderCodeOptionReference("05", "01"); //Amca module
        public static readonly OrderCodeOptionReference REF_DEVICE_FUNCTION =
            new OrderCodeOptionReference("12", "01"); //Lab Module
        public static readonly OrderCodeOptionReference REF_EXTERNAL_FLOW_RATE_SPECIFICATION =
            new OrderCodeOptionReference("12", "04"); //External flow rate specification
        public static readonly OrderCodeOptionReference REF_FUME_CUPBOARD_CONTROLLER =
            new OrderCodeOptionReference("12", "05"); //Fume cupboard controller
        /// <summary>
        /// The current signature's presentation of this option is the ordercode-side unit that
        /// GetAdjustedValue converts from and to.
        /// </summary>
        public static readonly OrderCodeOptionReference REF_V_UNIT =
            new OrderCodeOptionReference("08", "11"); //Volumeflow
        public static readonly OrderCodeOptionReference REF_DP_UNIT =
            new OrderCodeOptionReference("08", "13"); //Pressure


        /// <summary>
        /// Appended to the dimension references when CreateList builds the regex that each
        /// generated variant's presentation must match.
        /// </summary>
        public static readonly ImmutableList<OrderCodeOptionReference> VOLUMEFLOW_OPTIONS_REFS =
            new List<OrderCodeOptionReference>
            {
                REF_V_MIN, REF_V_MAX, REF_V_CONST, REF_V_1, REF_V_2,
                REF_V_3, REF_V_WARM_MIN, REF_V_WARM_MAX, REF_V_COLD_MIN, REF_V_COLD_MAX
            }.ToImmutableList();

        /// <summary>
        /// SurvivesFilter compares entry.StrategyId with these two in the branch for the second
        /// hard-coded product Id.
        /// </summary>
        public static readonly Guid ID_STRATEGY_VOLUMEFLOW = Guid.Parse("2c868727-d37f-473b-b7ab-4c022d84c212");
        public static readonly Guid ID_STRATEGY_VELOCITY = Guid.Parse("c4f262ee-46e4-4d4c-9f0b-ecdf45eae2f1");

        /// <summary>
        /// The ID_SELECT_* and ID_SEL_* ids are input properties on CurrentItem. SurvivesFilter
        /// reads their values, and UpdateList writes their ValueMin and ValueMax from the list.
        /// </summary>
        public static readonly Guid ID_SELECT_V_MIN = Guid.Parse("4701ed82-4b8b-4b5f-852f-5bc723bb8bf6"); //Volumeflow, min Vf
        public static readonly Guid ID_SELECT_V_MAX = Guid.Parse("75abf422-d86a-4a32-8614-4160196bcff6"); //Volumeflow, max Vf
        public static readonly Guid ID_SELECT_V_1 = Guid.Parse("4e9a1716-8e6c-46c6-b316-4c6450b97766"); //Volumeflow, warm Vf1
        public static readonly Guid ID_SELECT_V_2 = Guid.Parse("92b03c98-ece7-4b96-b0b5-858f1a256108"); //Volumeflow, warm Vf2
        public static readonly Guid ID_SELECT_V_3 = Guid.Parse("49c109fb-ac4f-4312-aa5d-90c410150ac7"); //Volumeflow
        public static readonly Guid ID_SELECT_V_CONST = Guid.Parse("fd5ea547-0290-42e6-98b2-a343835a77b3"); //Volumeflow, cold Vf
        public static readonly Guid ID_SELECT_V = Guid.Parse("f82820e5-7f08-47d0-bea6-a060f37071f0"); //Volumeflow, cold Vf
        public static readonly Guid ID_SELECT_VV = Guid.Parse("edcb616b-aa24-4713-973b-2ce55cf86d44"); //Volumeflow, total Vf
        public static readonly Guid ID_SEL_AIR_LPA_MAX = Guid.Parse("b9ca0750-0f84-46bc-b097-cee3e7880f3a"); //max LP,A 
        public static readonly Guid ID_SEL_CASE_LPA_MX = Guid.Parse("503c54ac-838f-477d-b899-0dd6d9df4959"); //max CLPA
        public static readonly Guid ID_SELECT_DP_ST = Guid.Parse("01e64cf8-2de6-41eb-9e95-1bfe0ea55ff5"); //controller, select Dp,ST
        /// <summary>
        /// Per-candidate controller pressure property. Its ValueMin..ValueMax range must contain
        /// the ID_SELECT_DP_ST input, or the candidate is rejected.
        /// </summary>
        public static readonly Guid ID_DP_ST = Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"); //controller, Dp,ST
        public static readonly Guid ID_DP_ST_MIN = Guid.Parse("efc69561-793f-477d-8460-2af4629414da"); //controller, MIN Dp,ST
        /// <summary>
        /// Written on every candidate by SurvivesFilter, and copied into CurrentItem by
        /// SetCurrentItem when CurrentItem has it.
        /// </summary>
        public static readonly Guid ID_Q_V = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); //controller, qv
        public static readonly Guid ID_L_P_A = Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8"); //Air-regenerated noise 
        public static readonly Guid ID_L_P_A_C = Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499"); //Case-radiated noise
        public static readonly Guid ID_L_W_A = Guid.Parse("ba195867-7ccc-4932-2002-200000015938"); //Air-regenerated noise 
        public static readonly Guid ID_L_W_A_C = Guid.Parse("1fa25004-9d06-4491-97e3-6f210aae0620"); //Case-radiated noise
        /// <summary>
        /// In pressure mode, the values of these two candidate properties give the bounds instead
        /// of ordercode option ranges.
        /// </summary>
        public static readonly Guid ID_V_MIN = Guid.Parse("e01746b0-9342-444f-a9fe-50c81768b90d"); //Min volumeflow from other product
        public static readonly Guid ID_V_MAX = Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17"); //Max volumeflow from other product
        public static readonly Guid ID_VELOCITY = Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0");
        public static readonly Guid ID_SEL_VELOCITY = Guid.Parse("5cffb956-2d0a-48e2-bccc-3954fde61e3a");
        public static readonly Guid ID_C_VALUE = Guid.Parse("3894b0d6-dfd7-48ad-b179-9d32c2bd4c92");
        public static readonly Guid ID_FLOW_RATE_TOLERANCE = Guid.Parse("edcb47a3-b31d-4d47-91d8-410e370ebc8c");

        /// <summary>
        /// Kept only so Dispose can release it. The discriminators are read from it once in
        /// SetDimensions.
        /// </summary>
        private DimensionSetList _dimensionSet;
        protected List<DiscriminatorBase> _dimensions;
        /// <summary>
        /// Null means classic mode. Non-null switches filtering, column headers, unit lookup and
        /// list generation to the generic column-set behaviour, and stops the cladding option from
        /// being locked.
        /// </summary>
        protected List<TechnicalPropertyColumnSet> _columnlistProperies;
        /// <summary>
        /// Ordercode options that CreateList varies and FindIndex compares. Built from the vertical
        /// dimension discriminators.
        /// </summary>
        protected List<OrderCodeOptionReference> _relevantOptionReferences;
        /// <summary>
        /// Silencer filter built in Init. Its PropertyChanged is attached once there and detached
        /// in Dispose.
        /// </summary>
        protected IListFilterSilencers _currentFilter;
        /// <summary>
        /// Snapshot of the input filter property values, keyed by property Id. It is taken after
        /// each successful update and written back by RestoreSavedProperties when filtering leaves
        /// nothing.
        /// </summary>
        private Dictionary<Guid, double> _currentPropertiesFilter;

        protected Dictionary<Guid, AccessoryGroupDefinition> _accessoryDefinitions;

        /// <summary>
        /// Filtered rows currently shown. A failed UpdateList leaves the previous list in place.
        /// </summary>
        protected List<IProduct> _list;
        /// <summary>
        /// Last mode from DetermineVolumeflowMode. When it changes, UpdateList forces the candidate
        /// cache to be rebuilt.
        /// </summary>
        protected VolumflowModes _volumeflowMode;
        /// <summary>
        /// Index into _list of the row mirrored into CurrentItem. FindIndex returns 0 when no row
        /// matches.
        /// </summary>
        protected int _listIndex;
        protected int _listIndexPrevious;
        /// <summary>
        /// True while SetCurrentItem writes to CurrentItem, so handlers triggered by those writes
        /// do not rebuild or clear the list.
        /// </summary>
        private bool _settingCurrentItem;
        private bool _handlingInputs;
        /// <summary>
        /// Set when CurrentItem's ordercode changes. The next CreateList call then drops the cache
        /// and regenerates.
        /// </summary>
        private bool _recreateList;
        /// <summary>
        /// Unfiltered candidate cache returned by CreateList until it is invalidated.
        /// </summary>
        private List<IProduct> _productList;
        /// <summary>
        /// Set only on a disposing call, and makes repeated Dispose calls return early.
        /// </summary>
        private bool _disposed;

        /// <summary>
        /// Raised at the end of every CurrentItem and filter handler, whether or not the list
        /// changed.
        /// </summary>
        public event EventHandler<EventArgs> Changed;
        /// <summary>
        /// BeforeUpdateList and AfterUpdateList bracket actual generation in CreateList; a cache
        /// hit raises neither. AfterUpdateList is raised in a finally block, so it fires even when
        /// generation throws.
        /// </summary>
        public event EventHandler<EventArgs> BeforeUpdateList;
        /// <summary>
        /// Receives the current presentation string of each generated product as it is added, which
        /// allows progress reporting during long iterations.
        /// </summary>
        public event EventHandler<string> NextProductHandler;
        public event EventHandler<EventArgs> AfterUpdateList;

        protected void OnChanged()
        {
             Changed?.Invoke(this, new EventArgs());
        }

        public event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

        /// <summary>
        /// Message is a composite format string, and messageArgs are the values that fill its
        /// placeholders.
        /// </summary>
        protected void OnChangeDenied(string message, params string[] messageArgs)
        {
            ChangeDenied?.Invoke(this, new ChangeDeniedEventArgs(message, messageArgs));
        }

        #region Ctor

        /// <summary>
        /// No state is set here. Init, SetDimensions and SetColumns do all setup.
        /// </summary>
        public ListProductSelectorLabControl()
        {

        }
        #endregion Ctor

        /// <summary>
        /// Returns the live list instance, so changes made through it affect the selector directly.
        /// The instance is replaced whenever UpdateList succeeds.
        /// </summary>
        public List<IProduct> List
        {
            get
            {
                return _list;
            }
        }

        public int CurrentItemRowIndex => _listIndex;

        /// <summary>
        /// These two members are not supported by this selector and throw on every access.
        /// </summary>
        public IEnumerable<string> DimensionsVerticalEnhanced => throw new NotSupportedException();

        public IEnumerable<string> DimensionsVerticalStandard => throw new NotSupportedException();

        public IListProductSelectorFilter Filter => _currentFilter;

        public VolumflowModes VolumeflowMode => _volumeflowMode;

        /// <summary>
        /// Re-applies the UI locks on every ordercode change, including changes caused by
        /// SetCurrentItem.
        /// </summary>
        protected override void _CurrentItem_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            LockCurrentOrdercode();

            // During SetCurrentItem the change comes from adopting a row. The cache is only marked
            // stale here, and the list is neither cleared nor rebuilt.
            if (_settingCurrentItem)
            {
                _recreateList = true;
                return;
            }

            var changedOptions = new List<OrdercodeChangeInfo>();
            foreach (var change in e.Changes)
            {
                // Only changes whose option has a parent count. Any such change invalidates the
                // cache and clears the shown rows, and the next UpdateList then regenerates the
                // list.
                if (change.ChangedOption.Parent == null) continue;
                changedOptions.Add(change);
            }

            if (changedOptions.Any())
            {
                _recreateList = true;
                ClearList();
                OnChanged();
            }
        }

        protected override void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            var airvolumePutMode = false;
            // Only when the sender's Id equals this literal is the list rebuilt with forceUpdate.
            // Other strategy changes reuse the cached candidates unless the volumeflow mode
            // changes.
            if (((BusinessObjectBase<ProductDefinitionData>)sender).Id.ToString() == "acda3a9d-45bb-45be-b05d-80c4ca6ba4fa") airvolumePutMode = true;
            if (!_settingCurrentItem) UpdateList(airvolumePutMode); //strategy is specified by user settings or accessory selection
            OnChanged();
        }

        protected override void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            // Clears the input-handling flag that _currentFilter_PropertyChanged checks.
            _handlingInputs = false;
            // With no rows this returns before OnChanged, so Changed is not raised.
            if (List.Count == 0) return;
            // Copies every TechIn value from the selected row into CurrentItem, so the selected
            // row's inputs overwrite the inputs just changed. Then it clears the list unless a row
            // is being adopted.
            foreach (var item in List[_listIndex].AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.TechIn))
            {
                CurrentItem.TechnicalPropertiesByIdDict[item.Id].Value = item.Value;
            }
            if (!_settingCurrentItem)
            {
                ClearList();
            }
            OnChanged();
        }

        protected override void _CurrentItem_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only the "ordercode" property, compared case-insensitively, is forwarded as a
            // CurrentItem change.
            if (string.Equals(e.PropertyName, "ordercode", StringComparison.InvariantCultureIgnoreCase))
            {
                NotifyPropertyChanged(nameof(CurrentItem));
                OnChanged();
            }
        }

        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
        {
            if (!_settingCurrentItem) UpdateList(false);
            OnChanged();
        }

        private void _currentFilter_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Filter changes made while a row is adopted or inputs are handled are ignored, apart
            // from raising Changed.
            if (!_settingCurrentItem && !_handlingInputs)
            {
                // Silencer and cladding type changes only clear the shown rows. Any other filter
                // property rebuilds the list at once.
                if (e.PropertyName != "SilencerType" && e.PropertyName != "CladdingType")
                {
                    // The previous filter data is kept so the change can be undone when no
                    // candidate survives.
                    var oldData = CurrentItem.ListFilterData;
                    CurrentItem.ListFilterData = _currentFilter.GetData();
                    // Forces the cache to regenerate with the new filter data. UpdateList then
                    // reuses that cache unless the volumeflow mode has changed too.
                    CreateList(CurrentItem, true);
                    var ret = UpdateList();
                    if (!ret)
                    {
                        // When the filter data really changed, the message adds a second line
                        // saying the value is set back. If the data did not change, only the first
                        // sentence is shown.
                        if (!CurrentItem.ListFilterData.Equals(oldData))
                        {
                            OnChangeDenied("{0}{1}{2}", "No VFC for this value", Environment.NewLine, "Set value back");
                        }
                        else
                        {
                            OnChangeDenied("{0}", "No VFC for this value");
                        }

                        ClearList();

                        // Restores the old data into both CurrentItem and the filter object, then
                        // rebuilds with forceUpdate so the list matches the restored filter.
                        if (!CurrentItem.ListFilterData.Equals(oldData))
                        {
                            CurrentItem.ListFilterData = oldData;
                            _currentFilter.LoadData(CurrentItem.ListFilterData);
                            UpdateList(true);
                        }
                    }
                }
                else ClearList();
            }
            OnChanged();
        }

        /// <summary>
        /// Sets LockUi on the options the list drives, so the user edits them through the list or
        /// the inputs. Options that are missing are skipped.
        /// </summary>
        private void LockCurrentOrdercode()
        {
            // Cladding stays editable in column-set mode, where CreateList iterates it like any
            // other dimension.
            if (_columnlistProperies == null)
            {
                var icCladding = CurrentItem.Ordercode.GetOptionByReference(REF_CLADDING);
                if (icCladding != null) icCladding.LockUi = true;
            }

            // Every option of part "02" is locked. The part is used without a null check.
            foreach (var option in CurrentItem.Ordercode.GetPart("02").GetOptions())
            {
                option.LockUi = true;
            }

            // Of the volumeflow references, only the warm and cold ones are left unlocked here.
            // The unit options are locked as well.
            var icOptionMin = CurrentItem.Ordercode.GetOptionByReference(REF_V_MIN);
            if (icOptionMin != null) icOptionMin.LockUi = true;

            var icOptionMax = CurrentItem.Ordercode.GetOptionByReference(REF_V_MAX);
            if (icOptionMax != null) icOptionMax.LockUi = true;

            var icOptionConst = CurrentItem.Ordercode.GetOptionByReference(REF_V_CONST);
            if (icOptionConst != null) icOptionConst.LockUi = true;

            var icOption1 = CurrentItem.Ordercode.GetOptionByReference(REF_V_1);
            if (icOption1 != null) icOption1.LockUi = true;

            var icOption2 = CurrentItem.Ordercode.GetOptionByReference(REF_V_2);
            if (icOption2 != null) icOption2.LockUi = true;

            var icOption3 = CurrentItem.Ordercode.GetOptionByReference(REF_V_3);
            if (icOption3 != null) icOption3.LockUi = true;

            var icVolumeUnit = CurrentItem.Ordercode.GetOptionByReference(REF_V_UNIT);
            if (icVolumeUnit != null) icVolumeUnit.LockUi = true;

            var icPressureUnit = CurrentItem.Ordercode.GetOptionByReference(REF_DP_UNIT);
            if (icPressureUnit != null) icPressureUnit.LockUi = true;
        }

        /// <summary>
        /// Returns the extra column headers for the list view. Classic mode gives fixed, translated
        /// columns, and column-set mode gives one column per key property.
        /// </summary>
        public List<ListColumnInfo> GetAdditionalListColumnInfos()
        {
            if (_columnlistProperies == null)
            {
                ITranslatingService TranslationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
                // For this hard-coded product Id only the flow and velocity columns are returned.
                // Other products also get the four noise columns.
                if (CurrentItem.Id.ToString() == "721ca0e4-3491-4802-a3ac-0a02f31532f7") //standard edv
                {
                    var titleVf = TranslationService.Translate("Volumeflow");
                    var titleAirNoise = TranslationService.Translate("Air-regenerated noise");
                    var titleVelocity = TranslationService.Translate("Airflow velocity");

                    return new List<ListColumnInfo>{new ListColumnInfo(ID_Q_V, titleVf + " q v", TechnicalPropertyTarget.Left),
                                new ListColumnInfo(ID_VELOCITY, titleVelocity +  " v", TechnicalPropertyTarget.Left)};
                }
                else
                {
                    var titleVf = TranslationService.Translate("Volumeflow");
                    var titleAirNoise = TranslationService.Translate("Air-regenerated noise");
                    var titleCaseNoise = TranslationService.Translate("Case-radiated noise");
                    var titleVelocity = TranslationService.Translate("Airflow velocity");

                    return new List<ListColumnInfo>{new ListColumnInfo(ID_Q_V, titleVf + " q v", TechnicalPropertyTarget.Left),
                                new ListColumnInfo(ID_L_W_A, titleAirNoise + " L W,A", TechnicalPropertyTarget.Left),
                                new ListColumnInfo(ID_L_W_A_C, titleCaseNoise + " L W,A", TechnicalPropertyTarget.Left),
                                new ListColumnInfo(ID_L_P_A, titleAirNoise + " L p,A", TechnicalPropertyTarget.Left),
                                new ListColumnInfo(ID_L_P_A_C, titleCaseNoise + " L p,A", TechnicalPropertyTarget.Left),
                                new ListColumnInfo(ID_VELOCITY, titleVelocity +  " v", TechnicalPropertyTarget.Left)};
                }
            }
            else
            {
                var listColumnInfos = new List<ListColumnInfo>();

                foreach (var columnColumnSet in _columnlistProperies)
                {
                    // Only properties whose exact type is TechnicalPropertyKey count; derived
                    // types do not. Each becomes a column named after the matching property of the
                    // first list row.
                    foreach (var t in columnColumnSet.TechnicalProperties.Where(x => x.GetType() == typeof(TechnicalPropertyKey)).ToList())
                    {
                        var ki = t as TechnicalPropertyKey;
                        // Requires List to hold at least one row that has a property for every key
                        // Guid. Otherwise List[0] throws, or lcp.Name throws on a null lcp.
                        var lcp = List[0].AllTechnicalProperties.FirstOrDefault(x => x.Id == Guid.Parse(ki.Guid));

                        listColumnInfos.Add(new ListColumnInfo(Guid.Parse(ki.Guid), lcp.Name));
                    }
                }

                return listColumnInfos;
            }

        }

        /// <summary>
        /// Must be called before Init and must not change afterwards, because the cached candidates
        /// and FindIndex depend on these references.
        /// </summary>
        public void SetDimensions(DimensionSetList dimensionSet)
        {
            //Dimensions and OptionReferences must not be changed during runtime!
            _dimensionSet = dimensionSet ?? throw new ArgumentNullException();
            _dimensions = dimensionSet.VerticalDimension.Discriminators;
            // Cast throws InvalidCastException if any vertical discriminator is not a
            // DiscriminatorOption. Each option becomes a reference built from its part key and
            // option key.
            _relevantOptionReferences = _dimensions.Cast<DiscriminatorOption>()
                .Select(r => new OrderCodeOptionReference(r.PartKey, r.OptionKey)).ToList();
        }

        /// <summary>
        /// A null argument leaves the current mode unchanged. Call this before Init so the first
        /// UpdateList uses the right mode.
        /// </summary>
        public void SetColumns(ColumnSetList columnsSet)
        {
            if (columnsSet != null)
            {
                _columnlistProperies = columnsSet.TechnicalPropertyColumnSet;
            }
        }

        /// <summary>
        /// Sets CurrentItem, locks its options, chooses the filter and returns whether the first
        /// UpdateList found any rows. forceUpdate is passed to UpdateList.
        /// </summary>
        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false)
        {
            CurrentItem = business;
            LockCurrentOrdercode();
            _accessoryDefinitions = ProductFactory.GetAccessoryDefinitions(CurrentItem.Ordercode.SerieId);
            // SingleOrDefault throws if two definitions have this title. If none has it,
            // silencerDef.Value is null and is passed to the filters as such.
            var silencerDef = _accessoryDefinitions.SingleOrDefault(d => d.Value.Title == "Silencer");

            bool noData = CurrentItem.ListFilterData == null;

            if (_accessoryDefinitions.ContainsKey(ID_COMPLEX_FILTER))
            {
                // A serie alias ending in "K" gets the simple filter, even though the complex
                // filter group is defined.
                if (CurrentItem.Ordercode.SerieAlias.EndsWith("K"))
                {
                    _currentFilter = new ListFilterSimpleSilencers(CurrentItem.Ordercode, silencerDef.Value, CurrentItem.ListFilterData);
                }
                else
                {
                    // When the product has no saved filter data but already carries accessories,
                    // BuildListFilterData derives the data from its first accessory, so the filter
                    // starts on the existing selection.
                    if (noData && business.AccessorySelection.Count > 0)
                        business.ListFilterData = BuildListFilterData(business, silencerDef.Value);
                    _currentFilter = new ListFilterComplexSilencers(CurrentItem.Ordercode, silencerDef.Value, CurrentItem.ListFilterData);
                }
            }
            else
            {
                if (_accessoryDefinitions.ContainsKey(ID_SIMPLE_FILTER))
                {
                    if (noData && business.AccessorySelection.Count > 0)
                        business.ListFilterData = BuildListFilterData(business, silencerDef.Value);
                    _currentFilter = new ListFilterSimpleSilencers(CurrentItem.Ordercode, silencerDef.Value, CurrentItem.ListFilterData);
                }
                else
                {
                    _currentFilter = new ListFilterNoSilencers(CurrentItem.Ordercode, null, CurrentItem.ListFilterData);
                }
            }

            // The first snapshot of input values. RestoreSavedProperties falls back to it if the
            // first UpdateList finds nothing.
            _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);

            // Removing the handler before adding it keeps one subscription even if Init runs more
            // than once on the same instance.
            _currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
            // Stores the filter's normalised data back into CurrentItem before any list is built.
            CurrentItem.ListFilterData = _currentFilter.GetData();
            _currentFilter.PropertyChanged += _currentFilter_PropertyChanged;

            _list = new List<IProduct>();

            return UpdateList(forceUpdate);
        }

        /// <summary>
        /// True only when the option exists and both it and its parent are Editable or ReadOnly. A
        /// missing option gives false with option set to null.
        /// </summary>
        private bool IsRelevant(IOrderCode ordercode, OrderCodeOptionReference reference, out IOrderCodeOption option)
        {
            option = ordercode.GetOptionByReference(reference);
            if (option == null) return false;
            if (option.AccessState == AccessState.Editable || option.AccessState == AccessState.ReadOnly)
            {
                return option.Parent.AccessState == AccessState.Editable || option.Parent.AccessState == AccessState.ReadOnly;
            }
            return false;
        }

        /// <summary>
        /// The checks run in order: the hard-coded product Id gives none, then the serie name gives
        /// special, and only after that is the strategy Id matched. Strategy Ids not listed also
        /// give none.
        /// </summary>
        private VolumflowModes DetermineVolumeflowMode()
        {
            if (CurrentItem.Id.ToString() == "721ca0e4-3491-4802-a3ac-0a02f31532f7") return VolumflowModes.none; //odv
            if (CurrentItem.Ordercode.Serie == "TVM-Vari-2014") return VolumflowModes.special; //special mode for TVM-Vari
            // Strategy Ids are compared as lower-case strings.
            switch (CurrentItem.StrategyId.ToString().ToLowerInvariant())
            {
                case "72dbae07-388a-4f62-8c1b-cf4817b30b6d": //const pressure (vol) o xxax
                case "ad039189-badf-4cc0-b2fe-b99ab336def4": //const pressure (vol) x xax
                case "7607126d-47a2-4b28-9859-312dee45b1ac": //const pressure (speed)
                    return VolumflowModes.variable;
                case "734ef87d-57b2-4d72-b474-0cb35d3a315f": //const volumeflow (vol) o xxax
                case "5c7aeb50-2b5c-473c-a454-75895c6bddfa": //const(1P) volumeflow (vol) x xax
                case "ae2a3ce8-c7ff-47a2-861f-860d781c95b0": //const volumeflow (speed)
                case "4f41c075-9846-4572-adbc-94bb58492456": //const(1P) volumeflow (speed)
                    return VolumflowModes.constant;
                case "bedfde59-f39c-4782-81dd-1263d82f4aa5": //const2P volumeflow (vol)
                case "8c85cd34-dedd-4d00-bf73-fb74f6ac797e": //const2P volumeflow (speed)
                    return VolumflowModes.constant2P;
                case "f6f456ab-7c03-4bfb-bbfe-212b10a6cf35": //const3P volumeflow (vol)
                case "2857c1c0-8662-4804-b782-01edee93e40e": //const3P volumeflow (speed)
                    return VolumflowModes.constant3P;
                case "c72210aa-1498-44dc-9c7d-23b1d1ebfa44": //pressure (vol)
                case "62bf808e-ff19-4f22-8c28-d1867934b480": //pressure (speed)
                    return VolumflowModes.pressure;
                case "15cfba9f-2ba8-47b1-a8bc-42f9d2e7ba39":
                default:
                    return VolumflowModes.none;
            }
        }

        private void ClearList()
        {
            // Empties the shown rows in place; it does not touch the cache in _productList.
            List.Clear();
            NotifyItemsChanged();
        }

        /// <summary>
        /// Returns true and shows the filtered rows when at least one candidate survives. Otherwise
        /// it restores the saved input values, keeps the previous list and returns false.
        /// </summary>
        private bool UpdateList(bool forceUpdate = false)
        {
            var newVolumeflowMode = DetermineVolumeflowMode();
            if (_volumeflowMode != newVolumeflowMode)
            {
                _volumeflowMode = newVolumeflowMode;
                forceUpdate = true;
            }

            // Candidates come from the cache unless forceUpdate, a mode change or _recreateList
            // requires regeneration.
            var unfilteredList = CreateList(CurrentItem, forceUpdate);
            List<IProduct> filteredList = new List<IProduct>();
            if (_columnlistProperies == null)
            {
                // SurvivesFilter is not a pure test: it also writes the computed flow values into
                // each surviving candidate's ordercode and properties.
                filteredList = unfilteredList.Where(p => SurvivesFilter(p)).ToList();
            }
            else
            {
                filteredList = GenericFilter(unfilteredList);
            }
            
            if (filteredList.Count() > 0)
            {
                _list = filteredList;
                _listIndexPrevious = _listIndex;
                // Selects the row matching CurrentItem's dimension options and accessories, or row
                // 0. The forced SetCurrentItem then copies that row into CurrentItem even when the
                // index is unchanged.
                _listIndex = FindIndex(CurrentItem, filteredList);
                SetCurrentItem(_listIndex, true);

                if (CurrentItem.Id != ID_DEFINITION) //Don't do anything, when definition is displayed
                {
                    string inputValueUnit = string.Empty;
                    if (_columnlistProperies == null)
                    {
                        // In classic mode the ordercode-side unit comes from the unit option. In
                        // column-set mode it is the display unit of the first key property of the
                        // first column set.
                        inputValueUnit = CurrentItem.Ordercode.GetOptionByReference(REF_V_UNIT).CurrentSignature.Presentation;
                    }
                    else
                    {
                        var keyProperty = _columnlistProperies[0].TechnicalProperties[0] as TechnicalPropertyKey;
                        var tp = CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse(keyProperty.Guid)];
                        inputValueUnit = tp.DisplayUnit;
                    }
                                        
                    // Bounds are written while calculation is deactivated and reactivated once all
                    // bounds for the current mode are set.
                    CurrentItem.SetCalculationState(CalculationState.Deactivated);

                    //Derive min and max values for this product
                    if (CurrentItem.Id.ToString() == "721ca0e4-3491-4802-a3ac-0a02f31532f7") //odv --> min and max values for Vv must be set
                    {
                        // The allowed input range spans all shown rows: the smallest REF_V_MIN
                        // minimum up to the largest REF_V_MAX maximum. Ceiling for the lower bound
                        // and Floor for the upper bound keep any rounding inside the range.
                        var min = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Min);
                        var max = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Max);
                        var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV];
                        inputProperty.ValueMin = GetAdjustedValue(min, inputValueUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                        inputProperty.ValueMax = GetAdjustedValue(max, inputValueUnit, inputProperty.DisplayUnit, Adaption.Floor);
                    }
                    else
                    {
                        switch (VolumeflowMode)
                        {
                            case VolumflowModes.none:
                                {
                                    //no min max values to be set
                                    break;
                                }
                            case VolumflowModes.constant:
                                {
                                    var displayMin = double.NaN;
                                    var displayMax = double.NaN;
                                    // Products without a constant-volumeflow option take the range
                                    // from REF_V_MIN and REF_V_MAX instead. For example,
                                    // REF_V_CONST ranges [100, 500] and [300, 900] on two rows
                                    // give input bounds 100 to 900 before unit conversion.
                                    if (CurrentItem.Ordercode.GetOptionByReference(REF_V_CONST) == null)
                                    {
                                        displayMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Min);
                                        displayMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Max);
                                    }
                                    else
                                    {
                                        displayMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_CONST).Range.Min);
                                        displayMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_CONST).Range.Max);
                                    }

                                    var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_CONST];
                                    inputProperty.ValueMin = GetAdjustedValue(displayMin, inputValueUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                                    inputProperty.ValueMax = GetAdjustedValue(displayMax, inputValueUnit, inputProperty.DisplayUnit, Adaption.Floor);
                                    break;
                                }
                            case VolumflowModes.constant2P:
                            case VolumflowModes.constant3P:
                                {
                                    // Each stage input gets the union of its own option's ranges
                                    // over all rows. The third stage is only bounded in
                                    // three-point mode.
                                    var displayMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_1).Range.Min);
                                    var displayMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_1).Range.Max);
                                    var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_1];
                                    inputProperty.ValueMin = GetAdjustedValue(displayMin, inputValueUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                                    inputProperty.ValueMax = GetAdjustedValue(displayMax, inputValueUnit, inputProperty.DisplayUnit, Adaption.Floor);

                                    displayMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_2).Range.Min);
                                    displayMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_2).Range.Max);
                                    inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_2];
                                    inputProperty.ValueMin = GetAdjustedValue(displayMin, inputValueUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                                    inputProperty.ValueMax = GetAdjustedValue(displayMax, inputValueUnit, inputProperty.DisplayUnit, Adaption.Floor);

                                    if (VolumeflowMode == VolumflowModes.constant3P)
                                    {
                                        displayMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_3).Range.Min);
                                        displayMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_3).Range.Max);
                                        inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_3];
                                        inputProperty.ValueMin = GetAdjustedValue(displayMin, inputValueUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                                        inputProperty.ValueMax = GetAdjustedValue(displayMax, inputValueUnit, inputProperty.DisplayUnit, Adaption.Floor);
                                    }
                                    break;
                                }
                            case VolumflowModes.variable:
                                {
                                    // The ID_SELECT_V_MAX input is bounded by the REF_V_MAX
                                    // ranges, and the ID_SELECT_V_MIN input by the REF_V_MIN
                                    // ranges, each as the smallest minimum to the largest maximum
                                    // across rows.
                                    var displayMinMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Min);
                                    var displayMinMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MAX).Range.Max);
                                    var displayMaxMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Min);
                                    var displayMaxMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_MIN).Range.Max);

                                    var inputPropertyMax = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX];
                                    inputPropertyMax.ValueMin = GetAdjustedValue(displayMinMin, inputValueUnit, inputPropertyMax.DisplayUnit, Adaption.Ceiling);
                                    inputPropertyMax.ValueMax = GetAdjustedValue(displayMinMax, inputValueUnit, inputPropertyMax.DisplayUnit, Adaption.Floor);

                                    var inputPropertyMin = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN];
                                    inputPropertyMin.ValueMin = GetAdjustedValue(displayMaxMin, inputValueUnit, inputPropertyMin.DisplayUnit, Adaption.Ceiling);
                                    inputPropertyMin.ValueMax = GetAdjustedValue(displayMaxMax, inputValueUnit, inputPropertyMin.DisplayUnit, Adaption.Floor);
                                    break;
                                }
                            case VolumflowModes.pressure:
                                {
                                    // Here the bounds come from property values, not option
                                    // ranges. ValueMax becomes the largest ID_V_MAX value and
                                    // ValueMin the smallest ID_V_MIN value across the rows.
                                    var displayMin = _list.Max(l => l.TechnicalPropertiesByIdDict[ID_V_MAX].Value);
                                    var displayMax = _list.Min(l => l.TechnicalPropertiesByIdDict[ID_V_MIN].Value);
                                    var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V];
                                    inputProperty.ValueMax = GetAdjustedValue(displayMin, inputValueUnit, inputProperty.DisplayUnit, Adaption.Floor);
                                    inputProperty.ValueMin = GetAdjustedValue(displayMax, inputValueUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                                    break;
                                }
                            case VolumflowModes.special:
                                {
                                    // The upper input is bounded by the cold maximum option's
                                    // ranges, and the lower input by the warm minimum option's
                                    // ranges.
                                    var displayMinMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_COLD_MAX).Range.Min);
                                    var displayMinMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_COLD_MAX).Range.Max);
                                    var inputPropertyMax = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX];
                                    inputPropertyMax.ValueMin = GetAdjustedValue(displayMinMin, inputValueUnit, inputPropertyMax.DisplayUnit, Adaption.Ceiling);
                                    inputPropertyMax.ValueMax = GetAdjustedValue(displayMinMax, inputValueUnit, inputPropertyMax.DisplayUnit, Adaption.Floor);

                                    var displayMaxMin = _list.Min(l => l.Ordercode.GetOptionByReference(REF_V_WARM_MIN).Range.Min);
                                    var displayMaxMax = _list.Max(l => l.Ordercode.GetOptionByReference(REF_V_WARM_MIN).Range.Max);
                                    var inputPropertyMin = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN];
                                    inputPropertyMin.ValueMin = GetAdjustedValue(displayMaxMin, inputValueUnit, inputPropertyMin.DisplayUnit, Adaption.Ceiling);
                                    inputPropertyMin.ValueMax = GetAdjustedValue(displayMaxMax, inputValueUnit, inputPropertyMin.DisplayUnit, Adaption.Floor);
                                    break;
                                }
                        }
                    }

                    if (_columnlistProperies == null)
                    {
                        // Controller pressure bounds are copied from the rows' ID_DP_ST limits
                        // without unit adjustment. This is skipped for the second hard-coded
                        // product Id and in column-set mode.
                        if (CurrentItem.Id.ToString() != "acda3a9d-45bb-45be-b05d-80c4ca6ba4fa")
                        {
                            var controllerInputPressureProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST];
                            controllerInputPressureProperty.ValueMin = _list
                                .Min(l => l.TechnicalPropertiesByIdDict[ID_DP_ST].ValueMin);
                            controllerInputPressureProperty.ValueMax = _list
                                .Max(l => l.TechnicalPropertiesByIdDict[ID_DP_ST].ValueMax);
                        }
                    }

                    CurrentItem.SetCalculationState(CalculationState.Activated);
                }

                NotifyItemsChanged();
                // Snapshots the inputs only after a successful update, so a later failed update
                // restores these values.
                SavePropertiesState();

                return true;
            }
            RestoreSavedProperties();
            return false;
        }

        /// <summary>
        /// Returns the unfiltered candidates. It generates them from CurrentItem's ordercode only
        /// when the cache is empty, creation is forced or _recreateList is set. The list is stored
        /// in _productList as generation starts, so rows added before a failure stay cached.
        /// </summary>
        private List<IProduct> CreateList(IProduct currentItem, bool forceCreation = false)
        {
            if (forceCreation || _recreateList)
            {
                _productList = null;
                _recreateList = false;
            }

            if (_productList != null) return _productList;

            // Lab series spell the uncladded signature "none" and other series "None". A serie
            // name containing "-LAB" in any case counts as lab.
            var labControl = currentItem.Ordercode.Serie.ToUpperInvariant().Contains("-LAB");
            var result = _productList = new List<IProduct>();
            
            if (_columnlistProperies == null)
            {
                BeforeUpdateList?.Invoke(this, EventArgs.Empty);
                try
                {
                    //FORK for generation over Lab-products (accessories: silencer, accessories: transducer) and other Lab-Serieses
                    var silencerRoundGroupId = Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8");
                    var silencerSquareGroupId = Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9");
                    var transducerSquareGroupId = Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28");

                    // The cloned product is only used to ask ProductFactory which accessory groups
                    // apply to the current ordercode.
                    var unspecializedProduct = ProductFactory.GetClonedProduct(currentItem);
                    if (unspecializedProduct == null) throw new InvalidOperationException();
                    unspecializedProduct.Ordercode = currentItem.Ordercode;
                    var accessoryDataAsSelection = ProductFactory.GetAccessoryData(currentItem.Ordercode, unspecializedProduct);
                    // A silencer group decides whether each variant is expanded into one row per
                    // valid silencer accessory. The transducer group is used only when no silencer
                    // group is present.
                    var forkIsApplicableAccessory =
                        accessoryDataAsSelection.Groups.FirstOrDefault(g => g.GroupId == silencerRoundGroupId || g.GroupId == silencerSquareGroupId);
                    var forkIsApplicableAccessoryDef =
                        _accessoryDefinitions.Values.FirstOrDefault(d => d.Id == silencerRoundGroupId || d.Id == silencerSquareGroupId);
                    var forkIsApplicableTransducer =
                        accessoryDataAsSelection.Groups.FirstOrDefault(g => g.GroupId == transducerSquareGroupId || g.GroupId == transducerSquareGroupId);
                    var forkIsApplicableTransducerDef =
                        _accessoryDefinitions.Values.FirstOrDefault(d => d.Id == transducerSquareGroupId || d.Id == transducerSquareGroupId);
                    var ocBase = currentItem.Ordercode.CloneDataContract();
                    // Variants are iterated over the dimension references except cladding. The
                    // regex is built from ocBase with the dimension references and the volumeflow
                    // references.
                    var appliedRegex = ocBase.CreateRegex(_relevantOptionReferences.Concat(VOLUMEFLOW_OPTIONS_REFS).ToList());
                    var ocIterator = new OCIterator(ocBase, _relevantOptionReferences.Where(r => r.PartKey != "01" || r.OptionKey != "01").ToList());
                    while (ocIterator.NextVariant())
                    {
                        try
                        {
                            //Create ordercode by copying and setting to unspecialized 
                            var oc = currentItem.Ordercode.CloneDataContract();
                            // Each variant starts from CurrentItem's full ordercode with cladding
                            // reset to the uncladded signature. Only the dimension options are
                            // then copied from the iterator's current state in ocBase.
                            oc.GetOptionByReference(REF_CLADDING)?.SetCurrent(labControl ? "none" : "None");
                            foreach (var reference in _relevantOptionReferences.Where(r => r.PartKey != "01" || r.OptionKey != "01").ToList())
                            {
                                var ocOptionSource = ocBase.GetPart(reference.PartKey).GetOption(reference.OptionKey);
                                oc.GetPart(reference.PartKey).GetOption(reference.OptionKey).SetCurrent(ocOptionSource.CurrentSignature);
                            }

                            // A variant is only turned into a product when its unmodified
                            // presentation matches the regex and the silencer filter does not deny
                            // its ordercode.
                            if (Regex.IsMatch(oc.CurrentPresentationUnmodified, appliedRegex))
                            {
                                if (!_currentFilter.DenyProduct(oc))
                                {
                                    var nlcp = CreateListProduct(CurrentItem, oc);
                                    // A null product skips the rest of this variant, including the
                                    // cladded "D" variant below.
                                    if (nlcp == null) continue;
                                    NextProductHandler?.Invoke(this, nlcp.Ordercode.CurrentPresentation);
                                    // Accessories copied with the cloned product are removed, so a
                                    // row carries at most the single accessory added by the
                                    // expansion overload.
                                    nlcp.RemoveAllAccessories(false);
                                    if (forkIsApplicableAccessory == null && forkIsApplicableTransducer == null) result.Add(nlcp);
                                    else
                                    {
                                        if (forkIsApplicableAccessory != null)
                                            CreateList(forkIsApplicableAccessory, forkIsApplicableAccessoryDef, _currentFilter, nlcp, ref result);
                                        else if (forkIsApplicableTransducer != null)
                                            CreateList(forkIsApplicableTransducer, forkIsApplicableTransducerDef, _currentFilter, nlcp, ref result);
                                    }
                                }
                            }

                            var cladding = oc.GetOptionByReference(REF_CLADDING);
                            // A second, cladded variant with signature "D" is tried when the
                            // filter does not exclude cladding and both the cladding option and
                            // its "D" signature are editable. Only the silencer group is used to
                            // expand it; with just a transducer group the cladded product is added
                            // as it is.
                            if (_currentFilter.CladdingType != ListProductSelectorFilterType.Without &&
                                cladding != null && cladding.AccessState == AccessState.Editable &&
                                cladding.GetSignature("D").State == AccessStateSignature.Editable)
                            {
                                var oc2 = oc.CloneDataContract();
                                oc2.GetOptionByReference(REF_CLADDING)?.SetCurrent("D");
                                if (Regex.IsMatch(oc2.CurrentPresentationUnmodified, appliedRegex))
                                {
                                    if (!_currentFilter.DenyProduct(oc2))
                                    {
                                        var nlcp = CreateListProduct(CurrentItem, oc2);
                                        if (nlcp == null) continue;
                                        NextProductHandler?.Invoke(this, nlcp.Ordercode.CurrentPresentation);
                                        nlcp.RemoveAllAccessories(false);
                                        if (forkIsApplicableAccessory == null) result.Add(nlcp);
                                        else
                                        {
                                            CreateList(forkIsApplicableAccessory, forkIsApplicableAccessoryDef, _currentFilter, nlcp, ref result);
                                        }
                                    }
                                }
                            }
                        }
                        catch (Exception e)
                        {
                            // A failing variant is logged and skipped, and iteration continues
                            // with the next variant.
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
            //else => only the Lab product for the vertical section will be created with the available options 
            else
            {
                BeforeUpdateList?.Invoke(this, EventArgs.Empty);
                try
                {                   
                    var ocBase = currentItem.Ordercode.CloneDataContract();
                    // In column-set mode every dimension is iterated, cladding included, and each
                    // variant is added without the regex, the filter or accessory expansion.
                    var ocIterator = new OCIterator(ocBase, _relevantOptionReferences.ToList());
                    while (ocIterator.NextVariant())
                    {
                        try
                        {
                            //Create ordercode by copying
                            var oc = currentItem.Ordercode.CloneDataContract();
                            foreach (var reference in _relevantOptionReferences.ToList())
                            {
                                var ocOptionSource = ocBase.GetPart(reference.PartKey).GetOption(reference.OptionKey);
                                oc.GetPart(reference.PartKey).GetOption(reference.OptionKey).SetCurrent(ocOptionSource.CurrentSignature);
                            }

                            {
                                var nlcp = CreateListProduct(CurrentItem, oc);
                                if (nlcp == null) continue;
                                nlcp.RemoveAllAccessories(false);
                                NextProductHandler?.Invoke(this, nlcp.Ordercode.CurrentPresentation);
                                result.Add(nlcp);
                            }
                        }
                        catch (Exception e)
                        {
                            if (Log.IsErrorEnabled) Log.Error(e);
                            // Here a failure clears the cache and is rethrown, so the next call
                            // regenerates from scratch. AfterUpdateList still fires from the
                            // finally block.
                            _productList = null;
                            throw;
                        }
                    }

                }
                finally
                {
                    AfterUpdateList?.Invoke(this, EventArgs.Empty);
                }
            }

            return result;
        }

        /// <summary>
        /// Records the current input filter values, keyed by property Id. ToDictionary throws if
        /// two property sets share an Id.
        /// </summary>
        private void SavePropertiesState()
        {
            _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);
        }

        private void RestoreSavedProperties()
        {
            // Before Init takes its first snapshot there is nothing to restore. Properties missing
            // from the snapshot keep their current values.
            if (_currentPropertiesFilter == null) return;

            foreach (var property in CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties))
            {
                if (_currentPropertiesFilter.TryGetValue(property.Id, out var saved))
                    property.Value = saved;
            }
        }

        /// <summary>
        /// Column-set filtering. For each column set with more than one property, rows are kept
        /// whose key value lies between the input value and 1.2 times it. Each pass starts again
        /// from unfilteredList, so the result reflects the last such column set. If that result is
        /// empty, the whole list is returned.
        /// </summary>
        private List<IProduct> GenericFilter(List<IProduct> unfilteredList)
        {
            var filterablePropertyList = _columnlistProperies.Where(p => p.TechnicalProperties.Count > 1).ToList();
            var filteredList = new List<IProduct>();
            foreach (var propertyColumnList in filterablePropertyList)
            {
                //Determine Discriminator from column set
                var techPropertyKey = propertyColumnList.TechnicalProperties
                    .FirstOrDefault(x => x.GetType() == typeof(TechnicalPropertyKey));
                var inputPropertyKey = propertyColumnList.TechnicalProperties
                    .FirstOrDefault(x => x.GetType() == typeof(InputFilterPropertyKey));
                var tpk = techPropertyKey as TechnicalPropertyKey;
                var ifpk = inputPropertyKey as InputFilterPropertyKey;

                string techPropertyGuid = tpk.Guid;
                string inputPropertyGuid = ifpk.Guid;
                var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse(inputPropertyGuid)] as TechnicalProperty;
                double inputPropertyValue = inputProperty.Value;
                // double.Equals treats NaN as equal to NaN, so a NaN or zero input leads to the
                // return below, which gives back the unfiltered list.
                if (inputPropertyValue.Equals(double.NaN) || inputProperty.Value == 0d)
                {
                    inputPropertyValue = inputProperty.Value;
                    if (inputPropertyValue.ToString() != string.Empty)
                    {
                        //break so the list will not be filtered if the input is empty
                        return unfilteredList.ToList();
                    }
                }

                // Band check with the extensions' precision argument 3. An input of 200 keeps key
                // values from 200 through 240.
                var deltaInputValue = inputProperty.Value * 1.2;
                filteredList = unfilteredList
                    .Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(inputProperty.Value, 3) &&
                                x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsLowerOrEqual(deltaInputValue, 3)).ToList();

                // When no entry falls in the band, all entries equal to the next larger key value
                // are kept, if any value is at least the input.
                if (filteredList.Count == 0)
                {
                    // Picks the row with the smallest key value at or above the input. For keys
                    // 150, 260, 260 and 300 with input 200, the band is empty and both 260 rows
                    // are kept.
                    var nextItem = unfilteredList
                        .Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(inputProperty.Value, 3))
                        .OrderBy(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value).FirstOrDefault();
                    if (nextItem != null)
                    filteredList = unfilteredList
                        .Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsEqual(nextItem.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value, 3))
                        .ToList();
                }                                          
            }

            filteredList = filteredList.Count == 0 ? unfilteredList.ToList() : filteredList;

            return filteredList;
        }

        /// <summary>
        /// Classic-mode test for one candidate. Along the way it converts the user's input into the
        /// entry's ordercode unit and stores the result in the entry's flow option and ID_Q_V
        /// property.
        /// </summary>
        private bool SurvivesFilter(IProduct entry)
        {
            if (entry.Id == ID_DEFINITION) return true; //Always show definition

            var displayUnit = CurrentItem.Ordercode.GetOptionByReference(REF_V_UNIT)?.CurrentSignature.Presentation;

            if (CurrentItem.Id.ToString() == "721ca0e4-3491-4802-a3ac-0a02f31532f7") //odv
            {
                var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV] as TechnicalProperty;
                // An input of zero is treated as unset and falls back to the upper bound. For a
                // range of 100 to 500, input 0 gives 500 and input 600 rejects the entry.
                var visValue = inputProperty.Value == 0d ? double.NaN : inputProperty.Value; //set input value not yet specified
                var icOptionValue = entry.Ordercode.GetOptionByReference(REF_V_MIN);
                var min = GetAdjustedValue(icOptionValue.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                var icOptionValue2 = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                // The max bound is read from the REF_V_MAX option's range, and the result is
                // written into the REF_V_MAX option below.
                var max = GetAdjustedValue(icOptionValue2.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                visValue = double.IsNaN(visValue) ? max : visValue;
                if (!(min <= visValue && visValue <= max)) return false;

                // The accepted display value is converted back to the ordercode unit with Floor.
                // Calculation is deactivated while the option and ID_Q_V are written, and ID_Q_V
                // also records the bounds.
                var result = GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Floor);
                entry.SetCalculationState(CalculationState.Deactivated);
                icOptionValue2.SetCurrentSignatureValue(result);
                entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = min;
                entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = max;
                entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = result;
                entry.SetCalculationState(CalculationState.Activated);
            }
            else if (CurrentItem.Id.ToString() == "acda3a9d-45bb-45be-b05d-80c4ca6ba4fa") //airvolume put
            {
                // In this branch no range check is made and no pressure or noise limits apply, so
                // every entry survives. Volumeflow-strategy entries get the flow value, and
                // velocity-strategy entries get the velocity input copied unchanged.
                if (entry.StrategyId == ID_STRATEGY_VOLUMEFLOW)
                {
                    var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_VV] as TechnicalProperty;
                    var visValue = inputProperty.Value == 0d ? double.NaN : inputProperty.Value; //set input value not yet specified
                    var icOptionValue = entry.Ordercode.GetOptionByReference(REF_V_MIN);
                    var min = GetAdjustedValue(icOptionValue.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                    var icOptionValue2 = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                    var max = GetAdjustedValue(icOptionValue.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                    visValue = double.IsNaN(visValue) ? max : visValue;

                    var result = GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Floor);
                    entry.SetCalculationState(CalculationState.Deactivated);
                    icOptionValue2.SetCurrentSignatureValue(result);
                    entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = min;
                    entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = max;
                    entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = result;
                }
                else if (entry.StrategyId == ID_STRATEGY_VELOCITY)
                {
                    var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_VELOCITY] as TechnicalProperty;
                    entry.TechnicalPropertiesByIdDict[ID_VELOCITY].Value = inputProperty.Value;
                }

                entry.SetCalculationState(CalculationState.Activated);
            }
            else
            {
                switch (_volumeflowMode)
                {
                    case VolumflowModes.constant:
                        {
                            var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_CONST] as TechnicalProperty;
                            var max = double.NaN;
                            var min = double.NaN;
                            var icOptionValue = entry.Ordercode.GetOptionByReference(REF_V_CONST);
                            // Entries without a constant-volumeflow option use the REF_V_MAX range
                            // and get only ID_Q_V written. Otherwise the accepted value is also
                            // stored in REF_V_CONST.
                            if (icOptionValue == null)
                            {
                                var icOptionValue2 = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                                max = GetAdjustedValue(icOptionValue2.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                                min = GetAdjustedValue(icOptionValue2.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                            }
                            else
                            {
                                max = GetAdjustedValue(icOptionValue.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                                min = GetAdjustedValue(icOptionValue.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                            }

                            // IsNaNOrZero treats NaN and zero alike as an unset input, which then
                            // defaults to the upper bound.
                            var visValue = inputProperty.Value.IsNaNOrZero() ? max : inputProperty.Value;
                            if (!(min <= visValue && visValue <= max)) return false;
                            var result = GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Floor);
                            entry.SetCalculationState(CalculationState.Deactivated);
                            if (icOptionValue != null) icOptionValue.SetCurrentSignatureValue(result);
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = min;
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = max;
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = result;
                            entry.SetCalculationState(CalculationState.Activated);
                            break;
                        }
                    case VolumflowModes.constant2P:
                    case VolumflowModes.constant3P:
                        {
                            double maxQv, valueQv;

                            // Calculation stays deactivated across all stages, and any stage out
                            // of range rejects the entry. The first stage defaults to its minimum,
                            // and later stages default to their maximum.
                            entry.SetCalculationState(CalculationState.Deactivated);

                            var inputProperty1 = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_1] as TechnicalProperty;
                            var set1Option = entry.Ordercode.GetOptionByReference(REF_V_1);
                            var max1 = GetAdjustedValue(set1Option.Range.Max, displayUnit, inputProperty1.DisplayUnit, Adaption.Floor);
                            var min1 = GetAdjustedValue(set1Option.Range.Min, displayUnit, inputProperty1.DisplayUnit, Adaption.Ceiling);
                            var visValue = inputProperty1.Value.IsNaNOrZero() ? min1 : inputProperty1.Value;
                            if (!(min1 <= visValue && visValue <= max1)) return false;
                            var result = GetAdjustedValue(visValue, inputProperty1.DisplayUnit, displayUnit, Adaption.Floor);
                            set1Option.SetCurrentSignatureValue(result);
                            // ID_Q_V is bounded by the first stage's minimum and the last stage's
                            // maximum, and takes the last stage's converted value. With stage
                            // ranges 100–300 and 250–600 and empty inputs, this gives value 600
                            // within 100 to 600, before unit conversion.
                            var minQv = min1;

                            var inputProperty2 = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_2] as TechnicalProperty;
                            var set2Option = entry.Ordercode.GetOptionByReference(REF_V_2);
                            var max2C = GetAdjustedValue(set2Option.Range.Max, displayUnit, inputProperty2.DisplayUnit, Adaption.Floor);
                            var min2C = GetAdjustedValue(set2Option.Range.Min, displayUnit, inputProperty2.DisplayUnit, Adaption.Ceiling);
                            visValue = inputProperty2.Value.IsNaNOrZero() ? max2C : inputProperty2.Value;
                            if (!(min2C <= visValue && visValue <= max2C)) return false;
                            result = GetAdjustedValue(visValue, inputProperty2.DisplayUnit, displayUnit, Adaption.Floor);
                            set2Option.SetCurrentSignatureValue(result);
                            

                            if (_volumeflowMode == VolumflowModes.constant3P)
                            {
                                var inputProperty3 = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_3] as TechnicalProperty;
                                var set3Option = entry.Ordercode.GetOptionByReference(REF_V_3);
                                var max3C = GetAdjustedValue(set3Option.Range.Max, displayUnit, inputProperty3.DisplayUnit, Adaption.Floor);
                                var min3C = GetAdjustedValue(set3Option.Range.Min, displayUnit, inputProperty3.DisplayUnit, Adaption.Ceiling);
                                visValue = inputProperty3.Value.IsNaNOrZero() ? max3C : inputProperty3.Value;
                                if (!(min3C <= visValue && visValue <= max3C)) return false;
                                result = GetAdjustedValue(visValue, inputProperty3.DisplayUnit, displayUnit, Adaption.Floor);
                                set3Option.SetCurrentSignatureValue(result);

                                maxQv = max3C;
                                valueQv = result;
                            }
                            else
                            {
                                maxQv = max2C;
                                valueQv = result;
                            }

                            entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMin = minQv;
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax = maxQv;
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = valueQv;
                            entry.SetCalculationState(CalculationState.Activated);
                            break;
                        }
                    case VolumflowModes.variable:
                        {
                            // The upper setpoint is checked and stored first and defines ID_Q_V.
                            // The lower setpoint then defaults to its own minimum and is rounded
                            // with Ceiling when converted back.
                            var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX] as TechnicalProperty;
                            var icOptionValue = entry.Ordercode.GetOptionByReference(REF_V_MAX);
                            var max = GetAdjustedValue(icOptionValue.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                            var min = GetAdjustedValue(icOptionValue.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                            var visValue = inputProperty.Value.IsNaNOrZero() ? max : inputProperty.Value;
                            if (!(min <= visValue && visValue <= max)) return false;
                            var result = GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Floor);
                            entry.SetCalculationState(CalculationState.Deactivated);
                            icOptionValue.SetCurrentSignatureValue(result);
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = result;
                            entry.SetCalculationState(CalculationState.Activated);

                            inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN] as TechnicalProperty;
                            icOptionValue = entry.Ordercode.GetOptionByReference(REF_V_MIN);
                            max = GetAdjustedValue(icOptionValue.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                            min = GetAdjustedValue(icOptionValue.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                            visValue = inputProperty.Value.IsNaNOrZero() ? min : inputProperty.Value;
                            if (!(min <= visValue && visValue <= max)) return false;
                            icOptionValue.SetCurrentSignatureValue(GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Ceiling));
                            break;
                        }
                    case VolumflowModes.pressure:
                        {
                            // Bounds come from the entry's table properties. Only ID_Q_V is
                            // written here, without deactivating calculation.
                            var tableMax = entry.TechnicalPropertiesByIdDict[ID_V_MAX].Value;
                            var tableMin = entry.TechnicalPropertiesByIdDict[ID_V_MIN].Value;
                            var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V] as TechnicalProperty;
                            var max = GetAdjustedValue(tableMax, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                            var min = GetAdjustedValue(tableMin, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                            var visValue = inputProperty.Value.IsNaNOrZero() ? max : inputProperty.Value;
                            if (!(min <= visValue && visValue <= max)) return false;
                            var result = GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Floor);
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = result;
                            break;
                        }
                    case VolumflowModes.special:
                        {
                            // The same as variable mode, but checked against the cold maximum and
                            // warm minimum options. Both inputs default to their upper bound.
                            var inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MAX];
                            var icOptionValue = entry.Ordercode.GetOptionByReference(REF_V_COLD_MAX);
                            var max = GetAdjustedValue(icOptionValue.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                            var min = GetAdjustedValue(icOptionValue.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                            var visValue = inputProperty.Value.IsNaNOrZero() ? max : inputProperty.Value;
                            if (!(min <= visValue && visValue <= max)) return false;
                            var result = GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Floor);
                            entry.SetCalculationState(CalculationState.Deactivated);
                            icOptionValue.SetCurrentSignatureValue(result);
                            entry.TechnicalPropertiesByIdDict[ID_Q_V].Value = result;
                            entry.SetCalculationState(CalculationState.Activated);

                            inputProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_V_MIN];
                            icOptionValue = entry.Ordercode.GetOptionByReference(REF_V_WARM_MIN);
                            max = GetAdjustedValue(icOptionValue.Range.Max, displayUnit, inputProperty.DisplayUnit, Adaption.Floor);
                            min = GetAdjustedValue(icOptionValue.Range.Min, displayUnit, inputProperty.DisplayUnit, Adaption.Ceiling);
                            visValue = inputProperty.Value.IsNaNOrZero() ? max : inputProperty.Value;
                            if (!(min <= visValue && visValue <= max)) return false;
                            icOptionValue.SetCurrentSignatureValue(GetAdjustedValue(visValue, inputProperty.DisplayUnit, displayUnit, Adaption.Ceiling));
                            break;
                        }
                }

                // In every classic mode the controller pressure input must lie within the entry's
                // own DP_ST limits. The entry then takes that input as its value.
                var controllerInputPressureProperty = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_ST] as TechnicalProperty;
                var controllerPressureProperty = entry.TechnicalPropertiesByIdDict[ID_DP_ST] as TechnicalProperty;
                if (!(controllerPressureProperty.ValueMin <= controllerInputPressureProperty.Value && controllerInputPressureProperty.Value <= controllerPressureProperty.ValueMax)) return false;
                controllerPressureProperty.Value = controllerInputPressureProperty.Value;

                var inputPropertyAirMax = CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_AIR_LPA_MAX] as TechnicalProperty;
                // A noise limit of zero or NaN means no limit. Otherwise the entry's level is
                // rounded to its Precision first: 35.46 at precision 1 becomes 35.5 and fails a
                // limit of 35.
                if (!inputPropertyAirMax.Value.IsNaNOrZero())
                {
                    var tableValogeAirMax = entry.TechnicalPropertiesByIdDict[ID_L_P_A] as TechnicalProperty;
                    if (Math.Round(tableValogeAirMax.Value, tableValogeAirMax.Precision) > inputPropertyAirMax.Value) return false;
                }
                var inputPropertyLPACMax = CurrentItem.TechnicalPropertiesByIdDict[ID_SEL_CASE_LPA_MX] as TechnicalProperty;
                if (!inputPropertyLPACMax.Value.IsNaNOrZero())
                {
                    var tableValogeCaseMax = entry.TechnicalPropertiesByIdDict[ID_L_P_A_C] as TechnicalProperty;
                    if (Math.Round(tableValogeCaseMax.Value, tableValogeCaseMax.Precision) > inputPropertyLPACMax.Value) return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Expands one generated product into one row per valid accessory of the group that the
        /// filter does not deny. Each row is a clone that carries only that accessory. The
        /// resulting rows are appended to result.
        /// </summary>
        private void CreateList(IAccessoryGroup group, AccessoryGroupDefinition groupDef, IListProductSelectorFilter filter, IProduct product, ref List<IProduct> result)
        {
            foreach (var accessory
                in group.Accessories.Where(a => a.IsValidSelection))
            {
                // Each accessory's original ordercode is copied so changes do not reach the
                // group's data. The copy is null when the accessory has no ordercode.
                var ocBase =
                    (IOrderCode)accessory.Ordercode?.OriginalOrderCode.CloneBinary<object>();
                // First throws if the definition does not list this accessory Id.
                var d = groupDef.Accessories.First(a => a.Id == accessory.Id);
                if (filter != null && filter.DenyAccessory(group.GroupId, product, ocBase, d))
                    continue;
                var nlcp = ProductFactory.GetClonedProduct(product);
                if (accessory.Ordercode != null)
                {
                    // The definition may adjust the product's ordercode to the accessory before
                    // the accessory is attached. The clone's own accessories are removed first, so
                    // only this one remains.
                    d.SynchronizeOrdercode?.Invoke(nlcp, ocBase);
                    nlcp.SetCalculationState(CalculationState.Deactivated);
                    nlcp.RemoveAllAccessories(true);
                    var newAccessoryData = CreateAccessorySelectionData(group.GroupId, d.Id, ocBase, accessory.QuantityFactor);
                    if (ocBase != null)
                    {
                        // The accessory product is built in SI units. Its ordercode is restored
                        // from the state stored in the new selection data.
                        var accessoryProduct = ProductFactory.GetProduct(ocBase.SerieId, CYSADEXSystemOfUnits.SI);
                        accessoryProduct.Ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(newAccessoryData.OrdercodeState);
                        nlcp.AddOrUpdateAccessory(newAccessoryData, accessoryProduct, true);
                        nlcp.SetCalculationState(CalculationState.Activated);
                        // The definition's product sync runs after calculation is reactivated,
                        // with both the host and the accessory product complete.
                        d.SynchronizeProduct?.Invoke(nlcp, accessoryProduct);
                    }
                }

                // The clone is added even when the accessory has no ordercode. In that case it is
                // added without the accessory.
                result.Add(nlcp);
            }
        }

        /// <summary>
        /// Returns a clone with the given ordercode and CurrentItem's strategy and TechIn values,
        /// or null. Null comes back when the clone lacks that strategy or copying throws.
        /// </summary>
        private IProduct CreateListProduct(IProduct product, IOrderCode ordercode)
        {
            var nlcp = ProductFactory.GetClonedProduct(product);
            nlcp.Ordercode = ordercode;
            if (nlcp.Strategies.Select(x => x.Id).ToList().Contains(product.StrategyId))
            {
                try
                {
                    nlcp.StrategyId = product.StrategyId;
                    // All TechIn values are written while calculation is deactivated, and it is
                    // reactivated once afterwards. Each input Id of the source must exist on the
                    // clone, or the lookup throws and null is returned.
                    nlcp.SetCalculationState(CalculationState.Deactivated);

                    foreach (var tp in product.AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.TechIn))
                    {
                        nlcp.TechnicalPropertiesByIdDict[tp.Id].Value = tp.Value;
                    }
                    nlcp.SetCalculationState(CalculationState.Activated);
                    return nlcp;
                }
                catch (Exception ex)
                {
                    Log?.Error(ex);
                    return null;
                }
            }
            return null;
        }

        /// <summary>
        /// Packs one accessory into selection data under the fixed product Id. The ordercode is
        /// stored both as presentation and as IOCService state.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId,
            IOrderCode ordercode, int quantityFactor)
        {
            return new AccessorySelectionData
            {
                Id = Objects.Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = ServiceLocator.Current.GetInstance<IOCService>().GetState(ordercode),
                QuantityFactor = quantityFactor
            };
        }

        /// <summary>
        /// Returns the index of the first row whose dimension options have the same signature keys
        /// as findItem's and which contains each of findItem's accessories with equal presentation.
        /// Extra accessories on the row are allowed, and 0 is returned when nothing matches.
        /// </summary>
        private int FindIndex(IProduct findItem, List<IProduct> list)
        {
            foreach (var item in list)
            {
                if (_relevantOptionReferences.All(r =>
                        findItem.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey ==
                        item.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey) //note: may be equal despite a presentation mismatch
                    && findItem.Accessories.All(a => item.Accessories.ContainsKey(a.Key) && item.Accessories[a.Key].Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation))
                    return list.IndexOf(item);
            }
            return 0;
        }

        /// <summary>
        /// Adopts a row into CurrentItem: ordercode state, accessories, filter data and, in classic
        /// mode, the flow and controller pressure values. Without forced, it does nothing when row
        /// equals the current index or is not below the row count; row must not be negative.
        /// </summary>
        public void SetCurrentItem(int row, bool forced = false)
        {
            if (!((row != _listIndex && row < List.Count) || forced))
                return;
            // The flag must stay set until the end, because the writes below raise CurrentItem
            // events whose handlers check it.
            _settingCurrentItem = true;
            _listIndexPrevious = _listIndex;
            _listIndex = row;
            var fitting = List[row];
            var ocService = ServiceLocator.Current.GetInstance<IOCService>();
            // Only the ordercode state is transferred through IOCService, so CurrentItem keeps its
            // own ordercode instance.
            ocService.SetState(CurrentItem.Ordercode, ocService.GetState(fitting.Ordercode)); //adopt shown presentation params

            fitting.CopyAccessories(CurrentItem, true);
            CurrentItem.PropagateAccessories();

            // Stores the current filter data again so it is saved with the adopted row.
            CurrentItem.ListFilterData = Filter.GetData();

            if (_columnlistProperies == null)
            {
                CurrentItem.SetCalculationState(CalculationState.Deactivated);
                // Each value is only copied when CurrentItem has the property. The row is then
                // assumed to have it too.
                if (CurrentItem.TechnicalPropertiesByIdDict.Any(x => x.Key == ID_Q_V))
                {
                    CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V].Value = fitting.TechnicalPropertiesByIdDict[ID_Q_V].Value;
                }
                if (CurrentItem.TechnicalPropertiesByIdDict.Any(x => x.Key == ID_DP_ST))
                {
                    CurrentItem.TechnicalPropertiesByIdDict[ID_DP_ST].Value = fitting.TechnicalPropertiesByIdDict[ID_DP_ST].Value;
                }
                CurrentItem.SetCalculationState(CalculationState.Activated);
            }

            // The adopted values become the snapshot that a later failed update restores.
            _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);
            _settingCurrentItem = false;
        }

        /// <summary>
        /// Derives initial filter data from the product's first accessory selection. Callers in
        /// Init only call it when at least one accessory is selected.
        /// </summary>
        private static string BuildListFilterData(IProduct business, AccessoryGroupDefinition accessoryGroupDefinition)
        {
            IOrderCode accessoriesOrdercode = CYSADEX.Core.Service.OCService.GetInstance().GetOrdercode(business.AccessorySelection?.Values.FirstOrDefault()
                ?.OrdercodeState);
            // The product counts as closed unless part "01" option "01" has signature key "none",
            // ignoring case. A missing part or option gives null here, which also counts as
            // closed.
            bool isClosed = business.Ordercode.GetPart("01")?.GetOption("01")?.CurrentSignature.SignaturKey.ToLower() != "none";

            var filterString = "";

            // Accessory series in this list get simple filter data. All others get complex data
            // with their serie as the round silencer entry.
            var simpleFilter = new List<string> { "TX-2014", "TS-2014", "CAK-2014" };
            if (simpleFilter.Contains(accessoriesOrdercode.Serie))
            {
                var simpleSilencerFilter = new ListFilterSimpleSilencers(business.Ordercode, accessoryGroupDefinition)
                {
                    CladdingType = isClosed ? ListProductSelectorFilterType.With : ListProductSelectorFilterType.Without,
                    SilencerType = ListProductSelectorFilterType.With
                };
                filterString = simpleSilencerFilter.GetData();
            }
            else
            {
                var complexSilencersFilter = new ListFilterComplexSilencers(business.Ordercode, accessoryGroupDefinition)
                {
                    CladdingType = isClosed ? ListProductSelectorFilterType.With : ListProductSelectorFilterType.Without,
                    SilencerType = ListProductSelectorFilterType.With
                };

                List<string> SilencerRound = new List<string> { accessoriesOrdercode.Serie };
                List<string> SilencerSQAngled = new List<string>();
                List<string> SilencerSQSlide = new List<string>();

                // Only these ordercode ids fill the angled and slide silencer lists, each from a
                // different option. Any other id leaves both lists empty.
                switch (accessoriesOrdercode.OrdercodeID)
                {
                    case 528: //TA-2014_Lab
                    case 529: //TA-LG-2014_Lab
                        {
                            SilencerSQAngled.Add(accessoriesOrdercode.GetPart("01").GetOption("01")?.CurrentSignature.Presentation);
                            SilencerSQSlide.Add(accessoriesOrdercode.GetPart("02").GetOption("03")?.CurrentSignature.Presentation);
                            break;
                        }
                    case 530: //TA-RS-2014_Lab
                    case 931: //TA-LG-RS_Lab
                        {
                            SilencerSQAngled.Add(accessoriesOrdercode.GetPart("02").GetOption("04")?.CurrentSignature.Presentation);
                            SilencerSQSlide.Add(accessoriesOrdercode.GetPart("02").GetOption("03")?.CurrentSignature.Presentation);
                            break;
                        }
                }

                complexSilencersFilter.UpdateSilencer(1, SilencerRound, SilencerSQAngled, SilencerSQSlide);
                filterString = complexSilencersFilter.GetData();
            }

            return filterString;
        }

        /// <summary>
        /// Detaches the filter handler and disposes every shown row. A repeated call returns before
        /// base.Dispose. A call with disposing false does not set _disposed.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (_disposed) return;
            if (disposing)
            {
                _accessoryDefinitions?.Clear();
                _dimensions = null;
                _dimensionSet = null;
                if (_currentFilter != null)
                {
                    _currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
                    _currentFilter = null;
                }
                _list?.ForEach(i => i.Dispose());
                _list?.Clear();
                _list = null;
                _disposed = true; //Just for outside information
            }
            base.Dispose(disposing);
        }
    }
}
