/*
 * Builds, filters and tracks a list of product variants derived from one current product, and
 * keeps that product's input ranges in step with the list. SetDimensions must run first, because
 * it supplies the order-code option references that CreateList iterates over and FindIndex
 * compares. Init then sets the current product and calls UpdateList. UpdateList takes variants
 * from CreateList (cached in _productList, each a cloned product bound to one order-code
 * combination), drops those failing SurvivesFilter and copies the matching row back onto the
 * current product through SetCurrentItem. The input, order-code and strategy handlers clear and
 * rebuild the list, and the _settingCurrentItem flag keeps those rebuilds from re-entering while
 * SetCurrentItem writes to the current product.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Common;
    using CYSADEX.Common.Enums;
    using CYSADEX.Core;
    using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
    using CYSADEX.Core.Extensions;
    using CYSADEX.Core.Model;
    using CYSADEX.Core.Model.Dimensions;
    using CYSADEX.Core.Model.Enumeration;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Model.OC;
    using CYSADEX.Core.Service;
    using CYSADEX.Data.Product;
    using CommonServiceLocator;
    using NLog;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using System.Reflection;
    using System.Text.RegularExpressions;

    public class ListProductSelectorHeatExchangers : BusinessObjectSelectorBase, IListProductSelector
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ListProductSelectorHeatExchangers).FullName);

        // Fields
        private DimensionSetList _dimensionSet;

        // CLASSIFICATION IDs
        public static readonly Guid ID_DEFINITION = Guid.Parse("bfe95ca5-637f-4bfe-8744-83c58acf6489");

        public static readonly Guid ID_Q_V_MAX = Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17");
        public static readonly Guid ID_Q_v_MAX = Guid.Parse("d52e9e7b-2c0b-456c-b90a-7c6f00702d41");
        public static readonly Guid ID_Q_V = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
        public static readonly Guid ID_DP_TL = Guid.Parse("665a22e2-5487-41cd-bea1-02b6f2b65ddf");
        public static readonly Guid ID_PHI_H = Guid.Parse("0f78c1d8-1a67-4d47-b027-05958451d489");
        public static readonly Guid ID_SELECT_DP_TL = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd");
        public static readonly Guid ID_SELECT_PHI_H = Guid.Parse("b1dc467c-ab2b-4c55-99af-d6b18e522678");
        public static readonly Guid ID_DP_WATER_HEAT = Guid.Parse("c53bc681-a590-4486-ab85-d3df535a17a3");
        public static readonly Guid ID_V_WATER_HEAT_DEFAULT = Guid.Parse("4d60457c-2b18-4ad6-ab6d-44a47ddc2c73");
        public static readonly Guid ID_SELECT_DP_WATER_HEAT = Guid.Parse("29de78c5-4c0a-489f-9d6b-b8311cb95904");
        /// <summary>
        /// Holds the same Guid as ID_PHI_H, so both names look up one property: the value
        /// SurvivesFilter compares against the heating select limit is the one whose range
        /// CalculateAndSetThermalOutputHeatingRange widens.
        /// </summary>
        public static readonly Guid ID_THERMAL_OUTPUT_HEATING = Guid.Parse("0f78c1d8-1a67-4d47-b027-05958451d489");

        /// <summary>
        /// One (part, option) reference per vertical-dimension discriminator, filled by
        /// SetDimensions. CreateList iterates the free ones and FindIndex matches rows on all of
        /// them, so SetDimensions must run before Init or any list rebuild.
        /// </summary>
        protected List<OrderCodeOptionReference> _relevantOptionReferences;
        protected List<DiscriminatorBase> _dimensions;
        private IProductFactory _factory = null;
        /// <summary>
        /// Row of List that the current product mirrors; written by SetCurrentItem and, through
        /// FindIndex, by UpdateList.
        /// </summary>
        protected int _listIndex = 0;
        /// <summary>
        /// UpdateList replaces this only when at least one variant survives the filters, so a
        /// rebuild without survivors leaves the earlier list, or the one ClearList emptied, in
        /// place.
        /// </summary>
        protected List<IProduct> _list;
        /// <summary>
        /// Filter values saved after each successful rebuild; RestoreSavedProperties writes them
        /// back when a rebuild finds nothing.
        /// </summary>
        private Dictionary<Guid, double> _currentPropertiesFilter;
        /// <summary>
        /// Input values saved after each successful rebuild; stays null until the first one, and
        /// RestoreSavedProperties removes each entry it restores.
        /// </summary>
        private Dictionary<Guid, double> _currentPropertiesInput;
        protected int _listIndexPrevious = 0;
        /// <summary>
        /// True while SetCurrentItem copies a row onto the current product; UpdateList returns at
        /// once and the order-code handler only sets _recreateList during that time.
        /// </summary>
        private bool _settingCurrentItem = false;
        private bool _handlingInputs = false;
        private bool _updateList = true;
        /// <summary>
        /// Unfiltered variants cached by CreateList and returned as they are until a forced
        /// rebuild, _recreateList or an access-state change discards them.
        /// </summary>
        private List<IProduct> _productList = null;
        /// <summary>
        /// Copy of the first non-empty unfiltered list, or of an empty one when the input volume
        /// flow is 0; GetOwnVolumeFlowMax reads each variant's own maximum volume flow from it.
        /// </summary>
        private List<IProduct> _allProductList = null;
        /// <summary>
        /// Volume flow bounds from the round connection probe in CalculateAndSetVolumeFlowRange;
        /// the order-code handler resets them to the MaxValue/0 pair, which
        /// _CurrentItem_InputChanged takes as unset and falls back to the property's own bounds.
        /// </summary>
        private double inputValueVminRound = 0;
        private double inputValueVmaxRound = 0;
        /// <summary>
        /// Volume flow bounds from the rectangular connection probe; only the rectangular branch of
        /// CalculateAndSetVolumeFlowRange writes them.
        /// </summary>
        private double inputValueVminRectangle = 0;
        private double inputValueVmaxRectangle = 0;
        /// <summary>
        /// Widest water flow rate range seen across the variants built by CreateListProduct, merged
        /// in CalculateAndSetWaterFlowRateRange.
        /// </summary>
        private double inputValueVMinWaterHeatDef;
        private double inputValueVMaxWaterHeatDef;

        /// <summary>
        /// Widest heating thermal output range seen across the built variants, merged in
        /// CalculateAndSetThermalOutputHeatingRange.
        /// </summary>
        private double inputValueMinThermalOutputHeating;
        private double inputValueMaxThermalOutputHeating;
        private bool _isSettingPropertySetInput = false;
        protected IListFilterFilterMedia _currentFilter;
        /// <summary>
        /// Set when the order code changes during SetCurrentItem, so the next CreateList discards
        /// the cache instead of reusing it.
        /// </summary>
        private bool _recreateList = false;
        private static readonly string LogTypeName = "ListProductSelectorHeatExchangers";

        #region Constructor

        /// <summary>
        /// Read only by CreateListProduct; while true, every zero-allowed input of a new variant
        /// gets a default value even when the current input is nonzero. Init leaves it false.
        /// </summary>
        private bool _isinitializing = false;

        public ListProductSelectorHeatExchangers(IProductFactory factory) : base()
        {
            _factory = factory;
        }

        #endregion Constructor

        #region Public Properties

        public VolumflowModes VolumeflowMode => VolumflowModes.none;

        public int CurrentItemRowIndex => _listIndex;

        public IEnumerable<string> DimensionsVerticalEnhanced => throw new NotImplementedException();

        public IEnumerable<string> DimensionsVerticalStandard => throw new NotImplementedException();

        public List<IProduct> List
        {
            get => _list;
        }

        public IListProductSelectorFilter Filter => _currentFilter;

        #endregion Public Properties

        #region Public Events

        /// <summary>
        /// Raised by CreateList before it builds a new cache; a call that reuses the cache raises
        /// neither this nor AfterUpdateList.
        /// </summary>
        public event EventHandler<EventArgs> BeforeUpdateList;

        /// <summary>
        /// Raised by CreateList with the order-code presentation of each built variant before its
        /// range check, so it also fires for variants that are then rejected.
        /// </summary>
        public event EventHandler<string> NextProductHandler;

        /// <summary>
        /// Raised from a finally block in CreateList, so it fires even when building the variants
        /// throws.
        /// </summary>
        public event EventHandler<EventArgs> AfterUpdateList;

        public event EventHandler<EventArgs> Changed;

        protected void OnChanged()
        {
            Changed?.Invoke(this, new EventArgs());
        }

        public event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

        protected void OnChangeDenied(string message, params string[] messageArgs)
        {
            ChangeDenied?.Invoke(this, new ChangeDeniedEventArgs(message, messageArgs));
        }

        #endregion Public Events

        #region Public Methods

        /// <summary>
        /// Column list for the product table: one volume flow column first, then one column per
        /// output property of the current product, in set order.
        /// </summary>
        public List<ListColumnInfo> GetAdditionalListColumnInfos()
        {
            var translate = ServiceLocator.Current.GetInstance<ITranslatingService>();

            List<ListColumnInfo> listColumns = new List<ListColumnInfo>();
            var technicalProperties = CurrentItem.TechnicalPropertySetsOutput
                .SelectMany(tps => tps.Properties);

            string volumeFlowDisplayName = translate.Translate("Volumeflow");

            // A volume flow of 0 is treated as no requirement (see IsResultInRange), so the column
            // shows each variant's maximum volume flow instead of the entered one.
            if (GetInputVolumeFlow().Value == 0)
            {
                listColumns.Add(new ListColumnInfo(ID_Q_V_MAX, $"{volumeFlowDisplayName} q v", TechnicalPropertyTarget.Value));
            }
            else
            {
                listColumns.Add(new ListColumnInfo(ID_Q_V, $"{volumeFlowDisplayName} q v", TechnicalPropertyTarget.Value));
            }

            // Properties with the same id in two output sets produce two columns with that id.
            foreach (ITechnicalProperty technicalProperty in technicalProperties)
            {
                listColumns.Add(new ListColumnInfo(technicalProperty.Id, technicalProperty.Name, TechnicalPropertyTarget.Value));
            }

            return listColumns;
        }

        /// <summary>
        /// Sets the current product, resets its volume flow input, builds the first list and then
        /// fixes the volume flow input range for the selected variant.
        /// </summary>
        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false, bool isOpenedFromProductTree = false)
        {
            string methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

            #region Apply LegacySetting if passed

            //Apply Legacy Settings
            if (legacySettings != null)
            {
                // Calculation is off while legacy values are written, so filling several
                // properties does not trigger a calculation for each of them.
                business.SetCalculationState(Objects.CalculationState.Deactivated);
                foreach (KeyValuePair<Guid, SettingsEntry> legacySetting in legacySettings)
                {
                    var property = business.TechnicalPropertiesByIdDict[legacySetting.Key];
                    // Only properties that are still NaN take the legacy maximum; values already
                    // set are kept. A key with no matching property throws KeyNotFoundException.
                    if (double.IsNaN(property.Value))
                        property.Value = legacySetting.Value.ValueMax;
                }
                business.SetCalculationState(Objects.CalculationState.Activated);
            }
            #endregion Apply LegacySetting if passed

            CurrentItem = business;

            // Marks every option of order-code part "02" as locked in the UI; SetCurrentItem and
            // the order-code handler do this again after their changes.
            LockCurrentOrdercode();

            // set all zero
            SetTechnicalPropertySetsInput(business);

            // First filter snapshot, needed before UpdateList because a rebuild without results
            // restores from it.
            _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);

            _list = new List<IProduct>();

            Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
            // UpdateList returns false only while _settingCurrentItem is set, so Init normally
            // returns true even when no variant passed the filters.
            bool updateResult = UpdateList(forceUpdate);

            // Runs after UpdateList, so the range comes from the order code that SetCurrentItem
            // copied from the selected row.
            CalculateAndSetVolumeFlowRange(business);
            _isinitializing = false;
            // The three select filters are left out of calculation after Init; an order-code
            // change in part "01" switches them back on.
            SetInputFilterDoNotCalculate(true);
            return updateResult;
        }

        /// <summary>
        /// Finds the volume flow range by setting the connection options of a clone to their
        /// smallest and then largest sizes and reading the volume flow property's ValueMin and
        /// ValueMax at those settings. The result goes into the current product's input volume flow
        /// property.
        /// </summary>
        private void CalculateAndSetVolumeFlowRange(IProduct business)
        {
            // Works on a clone so that switching connection sizes leaves the current product's
            // order code as it is.
            IProduct bus = _factory.GetClonedProduct(business);

            IOrderCode ordercode = bus.Ordercode;
            var Part1 = bus.Ordercode.GetPart("01").GetOption("01");
            var variantround = Part1?.CurrentSignature.SignaturKey.Equals("Round");

            // A missing part "01" option is handled like a round connection.
            if (Part1 == null || variantround == true)
            {
                var simmelConnetionOption = ordercode.GetPart("02").GetOption("01");

                // Signatures with an empty presentation are skipped and the rest parsed as
                // integers, so the ordering is numeric. Example: "80", "100" and "125" give a
                // minimum of 80, not "100" as a text comparison would; a non-numeric value throws
                // FormatException and an empty set makes Min throw InvalidOperationException.
                var roundpipeSignatures = simmelConnetionOption.GetSignatures().Where(s => !string.IsNullOrEmpty(s.Presentation)).Select(x => int.Parse(x.GetValue<string>()));

                var minRoundPipeValue = roundpipeSignatures.Min().ToString();
                simmelConnetionOption.SetCurrent(minRoundPipeValue);

                // The same property instance is read again after the option is set to the largest
                // connection, so ValueMin comes from the smallest size and ValueMax from the
                // largest.
                ITechnicalProperty VminRound = bus.AllTechnicalProperties.Where(x => x.Id == ID_Q_V).First();
                inputValueVminRound = VminRound.ValueMin;

                var maxRoundPipeValue = roundpipeSignatures.Max().ToString();
                simmelConnetionOption.SetCurrent(maxRoundPipeValue);
                inputValueVmaxRound = VminRound.ValueMax;
                SetInputVolumeFlowRange(inputValueVminRound, inputValueVmaxRound);
            }
            else if (Part1.CurrentSignature.SignaturKey.Equals("Rectangular"))
            {
                // Rectangular connections use width (option "02") and height (option "03"): both
                // at their minimum for the lower bound and both at their maximum for the upper
                // one. For any other signature key nothing is changed.
                var simmelConnetionOptionW = ordercode.GetPart("02").GetOption("02");
                var widthPipeSignatures = simmelConnetionOptionW.GetSignatures().Where(s => !string.IsNullOrEmpty(s.Presentation)).Select(x => int.Parse(x.GetValue<string>()));
                var minWidthPipeValue = widthPipeSignatures.Min().ToString();
                simmelConnetionOptionW.SetCurrent(minWidthPipeValue);

                var simmelConnetionOptionH = ordercode.GetPart("02").GetOption("03");
                var heightPipeSignatures = simmelConnetionOptionH.GetSignatures().Where(s => !string.IsNullOrEmpty(s.Presentation)).Select(x => int.Parse(x.GetValue<string>()));
                var minHeightPipeValue = heightPipeSignatures.Min().ToString();
                simmelConnetionOptionH.SetCurrent(minHeightPipeValue);

                ITechnicalProperty VminRec = bus.AllTechnicalProperties.Where(x => x.Id == ID_Q_V).First();
                inputValueVminRectangle = VminRec.ValueMin;

                var maxWidthPipeValue = widthPipeSignatures.Max().ToString();
                simmelConnetionOptionW.SetCurrent(maxWidthPipeValue);
                var maxHeightPipeValue = heightPipeSignatures.Max().ToString();
                simmelConnetionOptionH.SetCurrent(maxHeightPipeValue);

                inputValueVmaxRectangle = VminRec.ValueMax;                
                SetInputVolumeFlowRange(inputValueVminRectangle, inputValueVmaxRectangle);
            }
        }

        /// <summary>
        /// Writes to the current product's input volume flow property, not to the clone used for
        /// probing.
        /// </summary>
        private void SetInputVolumeFlowRange(double valueMin, double valueMax)
        {
            ITechnicalProperty inputVolumeFlowRange = GetInputVolumeFlow();
            inputVolumeFlowRange.ValueMin = valueMin;
            inputVolumeFlowRange.ValueMax = valueMax;
        }

        /// <summary>
        /// Widens the stored water flow rate range with one variant's range and writes the result
        /// to the current product. Example: from 0/0, a call with (1.2, 3.5) gives 1.2/3.5, and a
        /// following call with (0.8, 3.0) gives 0.8/3.5.
        /// </summary>
        private void CalculateAndSetWaterFlowRateRange(double valueMin, double valueMax)
        {
            // double.NaN.Equals returns true for NaN, unlike ==. A NaN minimum, or a zero minimum
            // and maximum, is treated as "nothing collected yet" and reset to the MaxValue/0 pair,
            // so the first Min/Max takes the new range as it is.
            if (double.NaN.Equals(inputValueVMinWaterHeatDef) || (inputValueVMinWaterHeatDef == 0 && inputValueVMaxWaterHeatDef == 0))
            {
                inputValueVMinWaterHeatDef = double.MaxValue;
                inputValueVMaxWaterHeatDef = 0;
            }
            inputValueVMinWaterHeatDef = Math.Min(inputValueVMinWaterHeatDef, valueMin);
            inputValueVMaxWaterHeatDef = Math.Max(inputValueVMaxWaterHeatDef, valueMax);
            SettechnicalPropertytWaterFlowRateRanges();

        }

        /// <summary>
        /// Also called from SetCurrentItem, the order-code handler and RestoreSavedProperties, so
        /// the current product carries the merged range again after those steps.
        /// </summary>
        private void SettechnicalPropertytWaterFlowRateRanges()
        {
            TechnicalProperty TechnicalPropetyVolume = CurrentItem.TechnicalPropertiesByIdDict[ID_V_WATER_HEAT_DEFAULT] as TechnicalProperty;

            TechnicalPropetyVolume.ValueMin = inputValueVMinWaterHeatDef;
            TechnicalPropetyVolume.ValueMax = inputValueVMaxWaterHeatDef;
        }
        /// <summary>
        /// Merges heating thermal output ranges the same way as the water flow rate. Example:
        /// stored 4.0/9.0 and a variant with 3.5/8.0 give 3.5/9.0.
        /// </summary>
        private void CalculateAndSetThermalOutputHeatingRange(double valueMin, double valueMax)
        {
            if (double.NaN.Equals(inputValueMinThermalOutputHeating) || (inputValueMinThermalOutputHeating == 0 && inputValueMaxThermalOutputHeating == 0))
            {
                inputValueMinThermalOutputHeating = double.MaxValue;
                inputValueMaxThermalOutputHeating = 0;
            }
            inputValueMinThermalOutputHeating = Math.Min(inputValueMinThermalOutputHeating, valueMin);
            inputValueMaxThermalOutputHeating = Math.Max(inputValueMaxThermalOutputHeating, valueMax);
            SettechnicalPropertytThermalOutputHeatingeRanges();

        }

        private void SettechnicalPropertytThermalOutputHeatingeRanges()
        {
            TechnicalProperty TechnicalPropetyVolume = CurrentItem.TechnicalPropertiesByIdDict[ID_THERMAL_OUTPUT_HEATING] as TechnicalProperty;

            TechnicalPropetyVolume.ValueMin = inputValueMinThermalOutputHeating;
            TechnicalPropetyVolume.ValueMax = inputValueMaxThermalOutputHeating;
        }
        /// <summary>
        /// Looks up the volume flow property inside one fixed input set of the current product;
        /// First throws InvalidOperationException if either the set or the property is missing.
        /// </summary>
        private ITechnicalProperty GetInputVolumeFlow()
        {
            return CurrentItem.TechnicalPropertySetsInput.
                Where(i => i.Id == Guid.Parse("9953f4bd-53fc-4f28-95e8-2706ec87f8d0")).First().
                Properties.
                Where(x => x.Id == ID_Q_V).First();
        }

        /// <summary>
        /// Set defined technical property to some value to get reference values
        /// e.g. Volume flow in all other properties
        /// </summary>
        /// <param name="business"></param>
        /// <param name="currentVolumeFlowMax"></param>
        private void SetTechnicalPropertySetsInput(IProduct business, double currentVolumeFlowMax = double.NaN)
        {
            _isSettingPropertySetInput = true;
            // Iterates the current product's input sets but switches calculation off on the
            // business argument; Init passes the product it has just made current.
            foreach (var tpSet in CurrentItem.TechnicalPropertySetsInput)
                foreach (var property in tpSet.Properties)
                {
                    property.ValidationSupendend = false;
                    // Only the volume flow input is changed: zero becomes a valid value, which
                    // IsInputValid accepts as no requirement.
                    if (property.Id == ID_Q_V)
                    {
                        business.SetCalculationState(Objects.CalculationState.Deactivated);
                        property.ValueZeroAllowed = true;
                        // In product selector mode, when not recovering, the volume flow is reset
                        // to 0. Otherwise it takes currentVolumeFlowMax, and with the default NaN
                        // it keeps its value.
                        if (UIControl.CurrentSelectorType == SelectorTypes.Products && !UIControl.IsRecovering)
                            ((TechnicalProperty)property).Value = 0;
                        else if (!double.NaN.Equals(currentVolumeFlowMax))
                        {
                            ((TechnicalProperty)property).Value = currentVolumeFlowMax;
                        }
                    }
                }

            _isSettingPropertySetInput = false;
        }

        public void SetColumns(ColumnSetList columnsSet)
        {
        }

        /// <summary>
        /// Makes row the selected row and copies that variant's outputs and order-code state onto
        /// the current product.
        /// </summary>
        public void SetCurrentItem(int row, bool forced = false)
        {
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START", LogTypeName, methodName);
            // A forced call skips both the "row changed" and the bounds check; UpdateList forces
            // it only with an index from FindIndex on a non-empty list.
            if ((row != _listIndex && row < List.Count) || forced)
            {
                bool reset = false;

                // Set before writing to the current product so that UpdateList and the order-code
                // handler triggered by these writes do not rebuild the list.
                _settingCurrentItem = true;
                _listIndexPrevious = _listIndex;
                _listIndex = row;
                var listItem = List[row];

                var volume_flow = CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_Q_V).First();
                // With no volume flow entered (0 or NaN), the current product takes the row's
                // volume flow while the row's state is applied, and is reset to 0 afterwards.
                // Example: current 0, row value 1800, so 1800 is used during the copy and 0 again
                // at the end.
                if (double.NaN.Equals(volume_flow.Value) || volume_flow.Value == 0)
                {
                    ((TechnicalProperty)volume_flow).SetValueOnly = true;
                    var volume_flow_max = CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_Q_V_MAX).First();
                    var listItem_volume_flow_max = listItem.AllTechnicalProperties.Where(x => x.Id == ID_Q_V).First();
                    volume_flow.Value = listItem_volume_flow_max.Value;
                    reset = true;
                }

                // Outputs come from the row as they were computed when the row was built.
                CurrentItem.SetTechnicalPropertySetsOutput(listItem.TechnicalPropertySetsOutput);

                // When the row has the same order-code presentation, the select filters are marked
                // DoNotCalculate and calculation is switched off and on once.
                if (CurrentItem.Ordercode.CurrentPresentation == listItem.Ordercode.CurrentPresentation)
                {
                    SetInputFilterDoNotCalculate(true);
                    CurrentItem.SetCalculationState(Objects.CalculationState.Deactivated);
                    CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
                }

                var ocService = ServiceLocator.Current.GetInstance<IOCService>();
                // Copies the row's order-code state onto the current product; an OrdercodeChanged
                // raised here only sets _recreateList because _settingCurrentItem is still true.
                ocService.SetState(CurrentItem.Ordercode, ocService.GetState(listItem.Ordercode, null), null);

                if (reset)
                {
                    volume_flow.Value = 0;
                    ((TechnicalProperty)volume_flow).SetValueOnly = false;
                }
                // The order code may now hold other connection sizes, so the volume flow range is
                // probed again.
                CalculateAndSetVolumeFlowRange(CurrentItem);
                CurrentItem.ListFilterData = Filter?.GetData();
                // The filter snapshot is taken after the row is applied, so a later restore
                // returns to this row's filter values.
                _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                    .SelectMany(tps => tps.Properties)
                    .ToDictionary(k => k.Id, v => v.Value);
                SettechnicalPropertytWaterFlowRateRanges();
                _settingCurrentItem = false;
            }
            // Runs even when the row did not change, so part "02" stays locked after every call.
            LockCurrentOrdercode();

            Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
        }

        /// <summary>
        /// Stores the vertical dimension and builds the option references used by CreateList and
        /// FindIndex; a null set throws ArgumentNullException.
        /// </summary>
        public void SetDimensions(DimensionSetList dimensionSet)
        {
            _dimensionSet = dimensionSet ?? throw new System.ArgumentNullException();
            _dimensions = dimensionSet.VerticalDimension.Discriminators;

            // Every discriminator must be a DiscriminatorOption; any other kind makes Cast throw
            // InvalidCastException.
            _relevantOptionReferences = new List<OrderCodeOptionReference>(_dimensions.Cast<DiscriminatorOption>()
                .Select(r => new OrderCodeOptionReference(r.PartKey, r.OptionKey)));
        }

        #endregion Public Methods

        #region Private Methods

        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Checks a changed input against the range valid for it. An accepted value rebuilds the
        /// list; a rejected one raises ChangeDenied and restores the previous value.
        /// </summary>
        protected override void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            var translate = ServiceLocator.Current.GetInstance<ITranslatingService>();

            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START", LogTypeName, methodName);
            var _business = (IProduct)sender;
            var inputObject = _business.TechnicalPropertiesByIdDict[e.TechnicalPropertyId];
            var inputValue = inputObject.Value;

            double inputValueMin = double.NaN;
            double inputValueMax = double.NaN;

            // The allowed range is chosen by the property's display name. Names not listed here
            // leave it NaN, so only the property's own NaN bounds or an allowed zero let the value
            // pass.
            switch (inputObject.Name)
            {
                case "Air temperature IN":
                case "Water flow temperature":
                case "Water return temperature":
                    inputValueMin = inputObject.ValueMin;
                    inputValueMax = inputObject.ValueMax;
                    break;
                case "Water flow rate":
                    // Water flow rate is checked against the merged range of all built variants,
                    // unless a stored bound is NaN.
                    inputValueMin = double.NaN.Equals(inputValueVMinWaterHeatDef) ? inputObject.ValueMin : this.inputValueVMinWaterHeatDef;
                    inputValueMax = double.NaN.Equals(inputValueVMaxWaterHeatDef) ? inputObject.ValueMax : this.inputValueVMaxWaterHeatDef;
                    break;
                case "Volumeflow":
                    // Volume flow uses the round probe bounds unless they hold the MaxValue/0 pair
                    // set by the order-code handler.
                    inputValueMin = inputValueVminRound == double.MaxValue ? inputObject.ValueMin : inputValueVminRound;
                    inputValueMax = inputValueVmaxRound == 0 ? inputObject.ValueMax : inputValueVmaxRound;
                    break;
                case "Thermal output – heating":
                    inputValueMin = inputValueMinThermalOutputHeating == double.MaxValue ? inputObject.ValueMin : inputValueMinThermalOutputHeating;
                    inputValueMax = inputValueMaxThermalOutputHeating == 0 ? inputObject.ValueMax : inputValueMaxThermalOutputHeating;
                    break;

                // These limits are marked DoNotCalculate so they are not overwritten by
                // calculation, and their range stays NaN.
                case "Maximum total differential pressure":
                case "Maximum pressure drop, water side":
                case "Minimum thermal output – heating":
                    ((TechnicalProperty)inputObject).DoNotCalculate = true;
                    break;
                default:
                    break;
            }

            if (IsInputValid(inputObject, inputValue, inputValueMin, inputValueMax))
            {
                _handlingInputs = false;

                // While a row is being applied the list is kept, because UpdateList would not
                // refill it.
                if (!_settingCurrentItem)
                {
                    ClearList();
                }

                // Changes to filter inputs force CreateList to rebuild; other inputs may reuse the
                // cached variants.
                bool resultOutOfRange = UpdateList(inputObject.Mode == TechnicalPropertyMode.InputFilter, inputObject);

                // With a volume flow entered, each listed variant takes the new value so the rows
                // match the current product.
                if (GetInputVolumeFlow().Value > 0)
                {
                    List.ForEach(l => l.TechnicalPropertiesByIdDict[e.TechnicalPropertyId].Value = CurrentItem.TechnicalPropertiesByIdDict[e.TechnicalPropertyId].Value);
                }

                // UpdateList returns true except while _settingCurrentItem is set, so Changed is
                // normally raised after every accepted input.
                if (resultOutOfRange)
                    OnChanged();

                Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
            }
            else
            {
                if (!(double.IsNaN(inputObject.ValueMin) || double.IsNaN(inputObject.ValueMax)))
                {
                    // The message carries the rejected value, and the property is then set back to
                    // the value it had before the change.
                    var message = string.Format(translate.Translate("Attention: The value {0} is out of range."), inputObject.Value);
                    OnChangeDenied("{0}", message);
                    inputObject.Value = e.PreviousValue;
                }
            }
        }

        /// <summary>
        /// Accepts the value when the property has no bounds (either one NaN), when zero is allowed
        /// and the value is 0, or when it lies inside the given range, ends included. Example:
        /// range 10 to 50 with 55 fails, and a NaN range fails the last test for any value.
        /// </summary>
        private static bool IsInputValid(ITechnicalProperty inputObject, double inputValue, double inputValueMin, double inputValueMax)
        {
            return (double.IsNaN(inputObject.ValueMin) ||
                double.IsNaN(inputObject.ValueMax) ||
                (inputObject.ValueZeroAllowed && inputValue == 0) ||
               (inputValueMin <= inputValue && inputValue <= inputValueMax));
        }

        /// <summary>
        /// Reacts to order-code changes: it recalculates the filters, applies the merged ranges
        /// again, rebuilds the list when option "01" changed and probes the volume flow range
        /// again.
        /// </summary>
        protected override void _CurrentItem_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            if (e.Changes.ToList().Count > 0)
            {
                // Only the first change is checked; a change in part "01" lets the select filters
                // be calculated again.
                if ((e.Changes.ToList().FirstOrDefault()).ChangedOption.Parent.Key.Equals("01"))
                    SetInputFilterDoNotCalculate(false);
            }

            LockCurrentOrdercode();


            //einmal berechnen wegen neuer Produkttypen !!
            SetTechnicalPropertySetsInputFilter(CurrentItem);
            SettechnicalPropertytWaterFlowRateRanges();
            SettechnicalPropertytThermalOutputHeatingeRanges();
            // During SetCurrentItem the rebuild is postponed: CreateList discards its cache on its
            // next run.
            if (_settingCurrentItem)
            {
                _recreateList = true;
                return;
            }

            // Only changes whose option has a parent part are taken into account.
            List<OrdercodeChangeInfo> listProductOptionReferenceList = new List<OrdercodeChangeInfo>();
            foreach (var change in e.Changes)
            {
                if (change.ChangedOption.Parent != null)
                {
                    listProductOptionReferenceList.Add(change);
                }
            }

            if (listProductOptionReferenceList.Count > 0)
            {
                // Only the option key is compared, so option "01" of any part triggers the
                // rebuild.
                if ((listProductOptionReferenceList.FirstOrDefault()).ChangedOption.Key == "01")
                {
                    ClearList();
                    // Dropping the snapshot makes GetOwnVolumeFlowMax return NaN while the list is
                    // rebuilt, and UpdateList then saves the new variants as the next snapshot.
                    _allProductList = null;
                    UpdateList(true);
                }
            }

            // The MaxValue/0 pair marks the round bounds as unset until the probe below writes new
            // ones; for a rectangular connection they stay unset.
            inputValueVminRound = double.MaxValue;
            inputValueVmaxRound = 0;
            CalculateAndSetVolumeFlowRange((IProduct)sender);

        }

        /// <summary>
        /// Recalculates each filter property of the current product that is not marked
        /// DoNotCalculate, without solvers, then switches full calculation back on even when
        /// nothing was calculated.
        /// </summary>
        private void SetTechnicalPropertySetsInputFilter(IProduct business)
        {
            foreach (var tpSet in business.TechnicalPropertySetsInputFilter.Where(x => x.Properties.Count > 0))
                foreach (TechnicalProperty property in tpSet.Properties)
                {
                    if (!property.DoNotCalculate)
                    {
                        CurrentItem.SetCalculationState(Objects.CalculationState.ActivatedWithoutSolvers);
                        CurrentItem.Calculate(property);
                    }
                }

            CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
        }

        /// <summary>
        /// Only an order-code change is forwarded, as a CurrentItem property change plus Changed;
        /// the comparison ignores case.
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
        /// Strategy changes always force a new CreateList; outside SetCurrentItem the list is
        /// emptied first.
        /// </summary>
        protected override void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            if (!_settingCurrentItem)
            {
                _updateList = false;
                ClearList();
            }
            UpdateList(true);
        }

        /// <summary>
        /// Rebuilds List from CreateList and the filters. With results, it selects the row matching
        /// the current order code and saves the input and filter values; without any, it restores
        /// the saved values and raises ChangeDenied.
        /// </summary>
        private bool UpdateList(bool forceUpdate = false, ITechnicalProperty sender = null)
        {
            var translate = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // Stops recursion: SetCurrentItem calls code that ends up here again.
            if (_settingCurrentItem)
                return false;

            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

            if (!_updateList)
            {
                _updateList = true;
            }

            var productsList = CreateList(forceUpdate);

            // The unfiltered list is saved only once per order-code reset; later rebuilds keep the
            // first copy.
            if (_allProductList == null)
            {
                if ((productsList != null && productsList.Count > 0) || GetInputVolumeFlow().Value == 0)
                {
                    _allProductList = new List<IProduct>();
                    foreach (var prod in productsList)
                    {
                        _allProductList.Add(prod);
                    }
                }
            }

            var products = new List<IProduct>();

            // Variants are taken from the unfiltered cache and only rows within the select limits
            // are shown.
            products = productsList.Where(p => SurvivesFilter(p)).ToList();

            if (products.Count() > 0)
            {
                _list = products;
                _listIndexPrevious = _listIndex;
                // FindIndex returns 0 when no row matches, so the first row is chosen then.
                _listIndex = FindIndex(CurrentItem, products);
                SetCurrentItem(_listIndex, true);

                NotifyItemsChanged();
                // Saves the state that RestoreSavedProperties rolls back to after a later rebuild
                // without results.
                SavePropertiesState();
                SaveInputPropertiesState();
                _updateList = false;
                return true;
            }

            Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
            _updateList = false;
            // No variant survived: the select filters stop being calculated and the last working
            // inputs are restored before the user is told.
            SetInputFilterDoNotCalculate(true);
            RestoreSavedProperties();
            OnChangeDenied("{0}", translate.Translate("No results found that meet your requirements."));
            return true;
        }

        /// <summary>
        /// Sets DoNotCalculate on the three select limit properties together; First throws if one
        /// is missing. The returned property is not used by any caller.
        /// </summary>
        private TechnicalProperty SetInputFilterDoNotCalculate(bool doNotCalculate)
        {
            var inputFilterCoolingTech1 = (TechnicalProperty)CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_SELECT_DP_TL).First();
            inputFilterCoolingTech1.DoNotCalculate = doNotCalculate;
            var inputFilterCoolingTech2 = (TechnicalProperty)CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_SELECT_DP_WATER_HEAT).First();
            inputFilterCoolingTech2.DoNotCalculate = doNotCalculate;
            var inputFilterCoolingTech3 = (TechnicalProperty)CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_SELECT_PHI_H).First();
            inputFilterCoolingTech3.DoNotCalculate = doNotCalculate;
            return inputFilterCoolingTech3;
        }

        #endregion Private Methods

        #region Database Operations

        /// <summary>
        /// Returns the unfiltered variants, building them when needed: it walks every combination
        /// of the free relevant order-code options, keeps combinations whose presentation matches
        /// the pattern and keeps products whose input ranges contain the current inputs.
        /// </summary>
        private List<IProduct> CreateList(bool forceCreation = false)
        {
            if (!forceCreation)
            {
                if (_productList != null && _productList?.Count > 0)
                {
                    // Compares the access state of part "02" option "01" with the first cached
                    // product's; a difference forces a rebuild even when forceCreation is false.
                    if (CurrentItem.Ordercode.GetPart("02").GetOption("01").AccessState != _productList?[0].Ordercode.GetPart("02").GetOption("01").AccessState)
                    {
                        forceCreation = true;
                    }
                }
            }

            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

            if (forceCreation || _recreateList)
            {
                _productList = null;
                _recreateList = false;
            }

            // A cached empty list is also returned as it is; only a forced rebuild or
            // _recreateList builds it again.
            if (_productList != null)
                return _productList;

            _productList = new List<IProduct>();
            var ret = _productList;

            BeforeUpdateList?.Invoke(this, EventArgs.Empty);
            var orderCodeParts = new List<OrderCodeOptionReference>();
            try
            {
                var testP = _factory.GetClonedProduct(CurrentItem);
                if (testP == null)
                {
                    // Thrown inside the try, so AfterUpdateList is still raised before the
                    // exception leaves the method.
                    throw new InvalidOperationException();
                }

                testP.Ordercode = CurrentItem.Ordercode;

                // The iterator works on this copy, so walking the variants does not change the
                // current product's order code.
                var oc = CurrentItem.Ordercode.CloneDataContract<IOrderCode>();

                var pattern = oc.CreateRegex(_relevantOptionReferences);
                foreach (var relevantOptionReferenceItem in _relevantOptionReferences)
                {
                    var option = oc.GetPart(relevantOptionReferenceItem.PartKey).GetOption(relevantOptionReferenceItem.OptionKey);
                    // Options not in the Free access state keep their current signature in every
                    // variant.
                    if (option.AccessState == AccessState.Free)
                        orderCodeParts.Add(relevantOptionReferenceItem);

                }
                var ociterator = new OCIterator(oc, orderCodeParts);

                while (ociterator.NextVariant())
                {
                    try
                    {


                        // Each variant starts from a fresh copy of the current order code, and
                        // only the free options take the iterator's signatures.
                        var _ordercode = CurrentItem.Ordercode.CloneDataContract<IOrderCode>();

                        foreach (var relevantOptionReferenceItem in orderCodeParts)
                        {
                            var currentOption = oc.GetPart(relevantOptionReferenceItem.PartKey).GetOption(relevantOptionReferenceItem.OptionKey);
                            _ordercode.GetPart(relevantOptionReferenceItem.PartKey).GetOption(relevantOptionReferenceItem.OptionKey).
                                    SetCurrent(currentOption.CurrentSignature);
                        }
                        // The pattern comes from the relevant options; combinations whose
                        // unmodified presentation does not match are not built.
                        if (Regex.IsMatch(_ordercode.CurrentPresentationUnmodified, pattern))
                        {
                            var product = CreateListProduct(CurrentItem, _ordercode);
                            // No product is returned when the variant does not offer the current
                            // strategy or building it failed.
                            if (product == null)
                                continue;
                            NextProductHandler?.Invoke(this, product.Ordercode.CurrentPresentation);
                            if (IsResultInRange(product))
                            {
                                ret.Add(product);
                            }
                        }
                    }
                    catch (Exception exc)
                    {
                        // A failing variant is logged and skipped; the loop goes on with the next
                        // one.
                        if (Log.IsErrorEnabled)
                            Log.Error(exc);
                    }
                }
            }
            finally
            {
                AfterUpdateList?.Invoke(this, EventArgs.Empty);
            }

            Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
            return ret;
        }

        /// <summary>
        /// Rejects a variant when any nonzero current input lies outside that variant's range for
        /// the property. Example: current volume flow 2000 and variant range 500 to 1800 gives
        /// false; a value of 0 always passes, a NaN value always fails.
        /// </summary>
        private bool IsResultInRange(IProduct listRowEntry)
        {
            bool ret = true;
            foreach (var tpSet in listRowEntry.TechnicalPropertySetsInput)
            {

                foreach (var prop in tpSet.Properties)
                {
                    var cur = CurrentItem.AllTechnicalProperties.Where(p => p.Id == prop.Id).FirstOrDefault();
                    if (cur.Value != 0 && !(prop.ValueMin <= cur.Value && cur.Value <= prop.ValueMax))
                    {
                        ret = false;
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Builds one list variant: a clone of the product with the given order code, its own
        /// maximum volume flow and a copy of the product's inputs. It also widens the merged water
        /// flow or thermal output range for the variant's strategy.
        /// </summary>
        private IProduct CreateListProduct(IProduct product, IOrderCode ordercode)
        {
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

            var newProduct = _factory.GetClonedProduct(product);

            // Volume flow is preset to this order code's maximum from the saved unfiltered list,
            // so each row is calculated at its own limit.
            double quote = GetOwnVolumeFlowMax(ordercode);

            if (!double.NaN.Equals(quote))
            {
                newProduct.SetCalculationState(Objects.CalculationState.Deactivated);
                newProduct.TechnicalPropertiesByIdDict[ID_Q_V].Value = quote;

            }
            newProduct.SetCalculationState(Objects.CalculationState.ActivatedWithoutSolvers);
            newProduct.Ordercode = ordercode;
            Log.Debug($"");
            Log.Debug($" ------------------------------------------------------------------------------------------");
            Log.Debug("  {0}.{1}: OrderCode set to {2}", LogTypeName, methodName, (newProduct.Ordercode.CurrentPresentation));
            newProduct.SetCalculationState(Objects.CalculationState.ActivatedWithoutSolvers);

            // Returns null when the variant does not offer the product's strategy, and CreateList
            // then skips it.
            if (newProduct.Strategies.Select(x => x.Id).ToList().Contains(product.StrategyId))
            {
                try
                {
                    newProduct.StrategyId = product.StrategyId;
                    newProduct.SetCalculationState(Objects.CalculationState.Deactivated);

                    foreach (var inputProperty in product.AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.InputFilter || tp.Mode == TechnicalPropertyMode.Input))
                    {
                        // A zero-allowed input that is 0 (or any zero-allowed input during
                        // initialization) gets the variant's maximum volume flow, or the
                        // property's ValueMax when that is NaN. After the first such assignment
                        // calculation stays on for the remaining inputs.
                        if ((_isinitializing || inputProperty.Value == 0) && newProduct.TechnicalPropertiesByIdDict[inputProperty.Id].ValueZeroAllowed)
                        {
                            var Value_dp_max = newProduct.TechnicalPropertiesByIdDict[ID_Q_V_MAX].Value;
                            if (!double.NaN.Equals(Value_dp_max))
                            {
                                newProduct.TechnicalPropertiesByIdDict[inputProperty.Id].Value = Value_dp_max;
                                newProduct.SetCalculationState(CalculationState.Activated);
                            }
                            else
                            {
                                newProduct.TechnicalPropertiesByIdDict[inputProperty.Id].Value = newProduct.TechnicalPropertiesByIdDict[inputProperty.Id].ValueMax;
                            }
                        }
                        else
                        {
                            newProduct.TechnicalPropertiesByIdDict[inputProperty.Id].Value = inputProperty.Value;
                        }


                        // Runs once for each input property; because the merge keeps minimum and
                        // maximum, repeating it with the same range changes nothing.
                        switch (newProduct.StrategyId.ToString())
                        {
                            case "9c806f47-c803-4bab-94c2-d72ccfd59551":
                            case "7fdbe118-e1ef-4e0a-88fb-adbeb53cb821":
                            case "e0bb98ec-5f1b-4680-bcf8-91c0c020a791":
                            case "31a5d176-f62d-4e35-9a11-3b7e2a80360c":

                                var TechnicalPropetyVolume = newProduct.TechnicalPropertiesByIdDict[ID_V_WATER_HEAT_DEFAULT];
                                CalculateAndSetWaterFlowRateRange(TechnicalPropetyVolume.ValueMin, TechnicalPropetyVolume.ValueMax);
                                break;
                            case "253816ab-9c39-43ab-8dbc-0598ab85f0ff":
                            case "8d7d07b9-4add-48d3-af8b-062954daee6d":
                                var TechnicalPropetyThemal = newProduct.TechnicalPropertiesByIdDict[ID_THERMAL_OUTPUT_HEATING];
                                CalculateAndSetThermalOutputHeatingRange(TechnicalPropetyThemal.ValueMin, TechnicalPropetyThemal.ValueMax);
                                break;
                            default:
                                break;
                        }
                    }

                    newProduct.SetCalculationState(Objects.CalculationState.Activated);

                    return newProduct;

                }
                catch (Exception exc)
                {
                    if (Log.IsErrorEnabled)
                        Log.Error(exc);
                    // Any failure while copying inputs discards the variant.
                    return null;
                }
            }
            else
            {
                Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
                return null;
            }
        }

        /// <summary>
        /// Returns the ValueMax of the volume flow of the saved variant with the same presentation;
        /// NaN when nothing is saved or nothing matches. If several rows match, the last one wins.
        /// </summary>
        private double GetOwnVolumeFlowMax(IOrderCode orderCode)
        {
            if (_allProductList == null)
                return double.NaN;

            double ret = double.NaN;
            foreach (var row in _allProductList.Where(i => i.Ordercode.CurrentPresentation.Equals(orderCode.CurrentPresentation)))
            {
                ret = row.TechnicalPropertiesByIdDict[ID_Q_V].ValueMax;

            }
            return ret;
        }
        #endregion Database Operations

        #region Helper Methods
        /// <summary>
        /// Restore saved properties if out of range or width and height is null
        /// </summary>
        /// <returns>Restored</returns>
        private bool RestoreSavedProperties()
        {
            // Puts back the input and filter values saved by the last successful rebuild; returns
            // true when something was written or no input snapshot exists.
            var res = false; // default
            CurrentItem.SetCalculationState(Objects.CalculationState.Deactivated);

            SettechnicalPropertytWaterFlowRateRanges();

            foreach (var property in CurrentItem.TechnicalPropertySetsInput.SelectMany(tps => tps.Properties))
            {
                // Without an input snapshot, calculation is switched on again and the method
                // returns before the filter values are touched.
                if (_currentPropertiesInput == null)
                {
                    CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
                    return true;
                }
                if (_currentPropertiesInput.TryGetValue(property.Id, out double propertyVal))
                    if (property.Value != propertyVal)
                    {
                        // The entry is removed, so a value is restored only once; DoNotCalculate
                        // properties are not written, and each restore overwrites res, so the last
                        // changed input decides it.
                        _currentPropertiesInput.Remove(property.Id);
                        if (!((TechnicalProperty)property).DoNotCalculate)
                        {
                            property.Value = propertyVal;
                            res = true;
                        }
                        else
                            res = false;
                    }

            }

            // Every filter value that differs from the snapshot is written back and the result
            // becomes true.
            foreach (var property in CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties))
                if (_currentPropertiesFilter.TryGetValue(property.Id, out double propertyVal))
                    if (property.Value != propertyVal)
                    {
                        property.Value = propertyVal;
                        res = true;
                    }

            CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
            return res;
        }

        /// <summary>
        /// find result position in List
        /// </summary>
        /// <param name="findItem"></param>
        /// <param name="list"></param>
        /// <returns></returns>
        private int FindIndex(IProduct findItem, List<IProduct> list)
        {
            // Returns the index of the first row whose signature keys equal the current product's
            // on every relevant option, or 0 when none does; with no references every row matches,
            // so the result is 0.
            foreach (var item in list)
            {
                if (_relevantOptionReferences.All(r => findItem.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey ==
                                              item.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey))
                {
                    return list.IndexOf(item);
                }
            }
            return 0;
        }

        /// <summary>
        /// Check for filred rows equals canculated rows
        /// </summary>
        /// <param name="entry"></param>
        /// <returns></returns>
        private bool SurvivesFilter(IProduct entry)
        {
            // Keeps a variant only when its tl pressure drop and its water-side pressure drop are
            // not above the selected limits and its heating value is not below the selected
            // minimum.
            Log.Debug("        ***********************   Start checking survives filter ***********************");

            var resultTlValue = entry.TechnicalPropertiesByIdDict[ID_DP_TL] as TechnicalProperty;
            var inputTlValue = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_TL] as TechnicalProperty;

            var resultCoolingValue = entry.TechnicalPropertiesByIdDict[ID_PHI_H] as TechnicalProperty;
            var inputCoolingValue = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_PHI_H] as TechnicalProperty;

            var resultWaterFlowRateValue = entry.TechnicalPropertiesByIdDict[ID_DP_WATER_HEAT] as TechnicalProperty;
            var inputWaterFlowRateValue = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_DP_WATER_HEAT] as TechnicalProperty;

            // Example: selected tl limit 150 and variant value 180 removes the variant. A NaN on
            // either side makes the comparison false, so that check passes.
            if (resultTlValue.Value != double.NaN && resultTlValue.Value > inputTlValue.Value)
            {
                return false;
            }
            if (resultCoolingValue.Value != double.NaN && resultCoolingValue.Value < inputCoolingValue.Value)
            {
                return false;
            }
            if (resultWaterFlowRateValue.Value != double.NaN && resultWaterFlowRateValue.Value > inputWaterFlowRateValue.Value)
            {
                return false;
            }
            return true;
        }

        private void SavePropertiesState()
        {
            // ToDictionary needs unique property ids across all filter sets; a duplicate throws
            // ArgumentException.
            _currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);
        }

        private void SaveInputPropertiesState()
        {
            _currentPropertiesInput = CurrentItem.TechnicalPropertySetsInput
                .SelectMany(tps => tps.Properties)
                .ToDictionary(k => k.Id, v => v.Value);
        }

        private void LockCurrentOrdercode()
        {
            // Locks every option of part "02", the connection options that
            // CalculateAndSetVolumeFlowRange probes.
            foreach (var option in CurrentItem.Ordercode.GetPart("02").GetOptions())
            {
                option.LockUi = true;
            }
        }

        private bool IsInputFilterProperty(Guid senderID)
        {
            var ret = false;
            Guid selectInterfaceID = Guid.Parse("cd4eb93f-05ec-493c-8de8-477f1f1920c5");
            CurrentItem.TechnicalPropertySetsInputFilter.Where(i => i.Id == selectInterfaceID);

            // Returns true when the id belongs to any property in the current product's filter
            // sets.
            foreach (var inputProperty in CurrentItem.TechnicalPropertySetsInputFilter
                .SelectMany(tps => tps.Properties))
            {
                if (inputProperty.Id == senderID)
                    ret = true;
            }
            return ret;
        }

        private void ClearList()
        {
            // The list is emptied in place and the change is announced; when no list exists only
            // the notification is sent.
            List?.Clear();
            NotifyItemsChanged();
        }

        #endregion Helper Methods
    }
}
