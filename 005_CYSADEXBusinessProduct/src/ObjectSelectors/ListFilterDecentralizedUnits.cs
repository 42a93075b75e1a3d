/*
 * Holds the filter settings of a decentralized air-unit product list as six integer bit masks and
 * turns them into line-based "KEY=value" text and back. The constructor either parses stored
 * filter text or derives defaults from the product's order code and strategy. UI check-box updates
 * come in through the Update* methods, which fold the selected box names into masks. Each change
 * is announced through events, so listeners can reset the result list, adapt the order code or
 * refresh the current filter. GetData writes the state in the format that SetFilterData reads.
 */
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using System.Collections.Generic;
using System;
using System.ComponentModel;
using System.Security.Cryptography.X509Certificates;
using System.Text;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// The two type masks use bits 1, 2, 4 and 8; the other four values hold 0 or 1 in the code
    /// shown here.
    /// </summary>
    public class ListFilterDecentralizedUnits : IListFilterDecentralizedUnits
    {

        #region NotifyEvents

        public event PropertyChangedEventHandler PropertyChanged;

        protected void NotifyPropertyChanged(string propertyName)
            => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));



        /// <summary>
        /// Raised by RecalculateList; subscribers perform the actual recalculation.
        /// </summary>
        public event EventHandler CalculationButtonClicked;

        protected void NotifyCalculationButtonClicked()
            => CalculationButtonClicked?.Invoke(this, new EventArgs());


        /// <summary>
        /// Every property setter raises this, but only when the stored value really changes.
        /// </summary>
        public event EventHandler ResetResultListRequested;

        protected void NotifyResetResultListRequested()
            => ResetResultListRequested?.Invoke(this, new EventArgs());

        /// <summary>
        /// Raised by the FanAirVolumeFlowType setter after a change. The plain EventArgs carries no
        /// value, so handlers have to read the properties themselves.
        /// </summary>
        public event EventHandler AdaptHeatExchangerInOrderCode;

        protected void NotifyAdaptHeatExchangerInOrderCode(int value)
            => AdaptHeatExchangerInOrderCode?.Invoke(this, new EventArgs());

        public event EventHandler AdaptHeatRecoveryUseInOrderCode;

        protected void NotifyAdaptHeatRecoveryUseInOrderCode(int value)
            => AdaptHeatExchangerInOrderCode?.Invoke(this, new EventArgs());

        public event EventHandler AdaptNominalVolumeFlowInOrderCode;

        protected void NotifyAdaptNominalVolumeFlowInOrderCode(int value)
            => AdaptHeatExchangerInOrderCode?.Invoke(this, new EventArgs());

        /// <summary>
        /// Each Update* method raises this after its assignment, even when the setter saw an equal
        /// value and changed nothing.
        /// </summary>
        public event EventHandler AdaptCurrentFilter;

        protected void NotifyAdaptCurrentFilter(object value)
            => AdaptCurrentFilter?.Invoke(this, new EventArgs());
        #endregion

        private int _heatRecoveryEfficiencyType;
        private int _fanAirVolumeFlowType;
        private int _heatRecoveryUse;
        private int _nominalVolumeFlow;
        private int _twoPipesChangeOverStatus;
        private int _fourPipesHeatingStatus;

        /// <summary>
        /// Supplies the order code and strategy id that SetDefaults reads.
        /// </summary>
        private IProduct _business;

        public ListFilterDecentralizedUnits(IProduct business, string filterData)
        {
            // Must be assigned before LoadData, because SetDefaults reads the order code and
            // strategy through it. Handlers attached from outside cannot exist yet, so events
            // raised during construction reach no subscriber.
            _business = business;
            LoadData(filterData);
        }

        public int HeatRecoveryEfficiencyType
        {
            get { return _heatRecoveryEfficiencyType; }
            set
            {
                // An equal value returns early, so assigning a value the property already holds
                // raises no reset request.
                if (_heatRecoveryEfficiencyType == value)
                {
                    return;
                }
                else
                {
                    _heatRecoveryEfficiencyType = value;
                    NotifyResetResultListRequested();
                }
            }
        }


        public int FanAirVolumeFlowType
        {
            get { return _fanAirVolumeFlowType; }
            set {
                // Zero or negative values are ignored, so this mask can never be cleared through
                // the property. Stored text with FANAIRVOLUMEFLOWTYPE=0, or an empty check-box
                // selection, leaves the previous value in place.
                if (_fanAirVolumeFlowType == value || value <= 0)
                {
                    return;
                }
                else
                {
                    _fanAirVolumeFlowType = value;
                    NotifyResetResultListRequested();
                    NotifyAdaptHeatExchangerInOrderCode(value);
                }              
            }
        }

        public int HeatRecoveryUse
        {
            get { return _heatRecoveryUse; }
            set
            {
                if (_heatRecoveryUse == value)
                    return;

                _heatRecoveryUse = value;
                NotifyResetResultListRequested();
                NotifyAdaptHeatRecoveryUseInOrderCode(value);
            }
        }

        public int NominalVolumeFlow
        {
            get { return _nominalVolumeFlow; }
            set
            {
                if (_nominalVolumeFlow == value)
                    return;

                _nominalVolumeFlow = value;
                NotifyResetResultListRequested();
                NotifyAdaptNominalVolumeFlowInOrderCode(value);
            }
        }

        

        public int TwoPipesChangeOverStatus
        {
            get { return _twoPipesChangeOverStatus; }
            set 
            { 
                if (_twoPipesChangeOverStatus == value) 
                    return;

                _twoPipesChangeOverStatus = value;
                NotifyResetResultListRequested();
            }
        }

        /// <summary>
        /// Backed by _fourPipesHeatingStatus and serialized under the key FOURPIPESHEATINGSTATUS.
        /// </summary>
        public int FourPipesCoolingHeatingStatus {
            get { return _fourPipesHeatingStatus; }
            set
            {
                if (_fourPipesHeatingStatus == value)
                    return;

                _fourPipesHeatingStatus = value;
                NotifyResetResultListRequested();
            }
        }


        /// <summary>
        /// Only raises CalculationButtonClicked; the work is left to its subscribers.
        /// </summary>
        public void RecalculateList(List<string> variants, List<string> heatExchanger)
        {
            NotifyCalculationButtonClicked();
        }

        /// <summary>
        /// Read from the product on each access, so it always reflects the product's current order
        /// code.
        /// </summary>
        public IOrderCode CurrentOrderCode => _business.Ordercode;

        /// <summary>
        /// Always returns false, so no order code is excluded by this filter.
        /// </summary>
        public bool DenyProduct(IOrderCode orderCode)
        {
            return false;
        }

        /// <summary>
        /// Virtual so derived selectors can restrict accessories; here every accessory is allowed.
        /// </summary>
        public virtual bool DenyAccessory(Guid groupId, IProduct parentBusiness, 
            IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            return false;
        }

        /// <summary>
        /// Null, empty or whitespace-only text falls back to defaults; any other text is parsed
        /// line by line.
        /// </summary>
        public void LoadData(string filterData)
        {
            if (!string.IsNullOrWhiteSpace(filterData))
            {
                SetFilterData(filterData);
            }
            else
            {
                SetDefaults();
            }
        }

        /// <summary>
        /// Derives the masks from the current order code and strategy. The two type masks are OR-ed
        /// into their fields, so existing bits are kept.
        /// </summary>
        public virtual void SetDefaults()
        {
            

            // Part "01" supplies the efficiency options "01" and "02", and part "02" supplies the
            // flow option "02". The comparisons below use their current signature keys.
            var elementPartNumber01 = CurrentOrderCode.GetPart("01");

            var effOption1Signature = elementPartNumber01.GetOption("01");
            var effOption2Signature = elementPartNumber01.GetOption("02");
            var flowOption1Signature = CurrentOrderCode.GetPart("02").GetOption("02");
            var effOption1 = effOption1Signature?.CurrentSignature.SignaturKey;
            var effOption2 = effOption2Signature.CurrentSignature.SignaturKey;
            var flowOption1 = flowOption1Signature.CurrentSignature.SignaturKey;

            // An alias not listed here leaves both type masks unchanged.
            switch (CurrentOrderCode.SerieAlias)
            {
                case "SCHOOLAIR-B":
                case "FSL-B-ZAB/SEK":

                    switch (effOption1)
                    {
                        case "none":
                            // The fields are written directly instead of through the setters, so
                            // no reset or order-code events fire for these two masks.
                            _heatRecoveryEfficiencyType |= 1;
                            _fanAirVolumeFlowType |= 1;
                            break;
                        case "HV":
                            _heatRecoveryEfficiencyType |= 2;
                            _fanAirVolumeFlowType |= 4;
                            break;
                        case "HE":
                            _heatRecoveryEfficiencyType |= 4;
                            _fanAirVolumeFlowType |= 2;
                            break;
                    }

                    break;

                case "SCHOOLAIR-D":

                    switch (effOption1)
                    {
                        case "none":
                            _heatRecoveryEfficiencyType |= 1;
                            _fanAirVolumeFlowType |= 1;
                            break;
                        case "HV":
                            _heatRecoveryEfficiencyType |= 2;
                            _fanAirVolumeFlowType |= 2;
                            break;
                    }

                    break;

                // This series gets bit 1 in both masks whatever its options are.
                case "SCHOOLAIR-S":
                    _heatRecoveryEfficiencyType |= 1;
                    _fanAirVolumeFlowType |= 1;
                    break;

                case "SCHOOLAIR-V":
                case "FSL-V-ZAB/SEK":

                    switch (effOption1)
                    {
                        case "none":
                            // Example: a "none" option with a flow key "1800" gives efficiency 2
                            // and fan 4; any other flow key gives efficiency 1 and fan 2.
                            if (flowOption1.Equals("1800"))
                            {
                                _heatRecoveryEfficiencyType |= 2;
                                _fanAirVolumeFlowType |= 4;
                            }
                            else
                            {
                                _heatRecoveryEfficiencyType |= 1;
                                _fanAirVolumeFlowType |= 2;
                            }
                            break;
                        case "HV":
                            _heatRecoveryEfficiencyType |= 4;
                            _fanAirVolumeFlowType |= 8;
                            break;
                        case "HE":
                            _heatRecoveryEfficiencyType |= 8;
                            _fanAirVolumeFlowType |= 1;
                            break;
                    }
                    break;
            }

            // These four go through the properties, so each real change raises its events. For
            // example, HeatRecoveryUse moving from 0 to 1 raises a reset request.
            if (ListProductSelectorDecentralizedAirUnits.IsHeatRecoveringStrategy(_business.StrategyId))
            {
                HeatRecoveryUse |= 1;
            }
            else
            {
                HeatRecoveryUse = 0;
            }

            if (ListProductSelectorDecentralizedAirUnits.IsGivenTemperatureStrategy(_business.StrategyId))
            {
                NominalVolumeFlow |= 1;
            }
            else
            {
                NominalVolumeFlow = 0;
            }

            // The second efficiency option decides the pipe system. "4" with a cooling-and-heating
            // strategy sets the four-pipe flag, and "2" sets the two-pipe flag. A single key
            // cannot match both, so at most one flag ends up as 1.
            if (effOption2 == "4" && ListProductSelectorDecentralizedAirUnits.IsCoolingAndHeatingStrategy(_business.StrategyId))
            {
                FourPipesCoolingHeatingStatus |= 1;
            }
            else
            {
                FourPipesCoolingHeatingStatus = 0;
            }

            if(effOption2 == "2" && ListProductSelectorDecentralizedAirUnits.IsCoolingAndHeatingStrategy(_business.StrategyId))
            {
                TwoPipesChangeOverStatus |= 1;
            }
            else
            {
                TwoPipesChangeOverStatus = 0;
            }
           

        }



        /// <summary>
        /// Serializes the six values, one "KEY=value" line each. AppendLine uses the environment
        /// newline, and SetFilterData splits on both "\r\n" and "\n".
        /// </summary>
        public string GetData()
        {
            // Both type masks at zero means no defaults have been applied yet, for example when
            // the series alias matched no case. Defaults are filled in before writing in that
            // case.
            if (_heatRecoveryEfficiencyType == 0 && _fanAirVolumeFlowType == 0)
            {
                SetDefaults();
            }    



            var sb = new StringBuilder();
            
            sb.AppendLine("HEATRECOVERYEFFICIENCYTYPE=" + HeatRecoveryEfficiencyType.ToString());
            sb.AppendLine("FANAIRVOLUMEFLOWTYPE=" + FanAirVolumeFlowType.ToString());
            sb.AppendLine("HEATRECOVERYUSE=" + HeatRecoveryUse.ToString());
            sb.AppendLine("NOMINALVOLUMEFLOW=" + NominalVolumeFlow.ToString());
            sb.AppendLine("FOURPIPESHEATINGSTATUS=" + FourPipesCoolingHeatingStatus.ToString());
            sb.AppendLine("TWOPIPESCHANGEOVERSTATUS=" + TwoPipesChangeOverStatus.ToString());
            return sb.ToString();
        }

        /// <summary>
        /// Parses text such as "HEATRECOVERYUSE=1\nNOMINALVOLUMEFLOW=0". Keys are matched exactly
        /// and case-sensitively, and unknown keys are skipped. A value that int.Parse cannot read
        /// throws FormatException, after earlier lines have already been applied.
        /// </summary>
        public void SetFilterData(string filterData)
        {
            var settings = filterData.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);

            foreach (var item in settings)
            {
                var keyValuePair = item.Split('=');
                if (keyValuePair[0] == "HEATRECOVERYEFFICIENCYTYPE")
                {
                    // Assignments go through the setters, so each changed value raises its events,
                    // and rules such as the fan mask's rejection of zero still apply.
                    HeatRecoveryEfficiencyType = int.Parse(keyValuePair[1].Trim());
                }
                else if (keyValuePair[0] == "FANAIRVOLUMEFLOWTYPE")
                {
                    FanAirVolumeFlowType = int.Parse(keyValuePair[1].Trim());
                }
                else if (keyValuePair[0] == "HEATRECOVERYUSE")
                {
                    HeatRecoveryUse = int.Parse(keyValuePair[1].Trim());
                }
                else if (keyValuePair[0] == "NOMINALVOLUMEFLOW")
                {
                    NominalVolumeFlow = int.Parse(keyValuePair[1].Trim());
                }
                else if (keyValuePair[0] == "TWOPIPESCHANGEOVERSTATUS")
                {
                    TwoPipesChangeOverStatus = int.Parse(keyValuePair[1].Trim());
                }
                else if (keyValuePair[0] == "FOURPIPESHEATINGSTATUS")
                {
                    FourPipesCoolingHeatingStatus = int.Parse(keyValuePair[1].Trim());
                }

            }
        }

        /// <summary>
        /// A null or empty list leaves the mask untouched and raises nothing. Example:
        /// ["chkHeatRecovEff1", "chkHeatRecovEff3"] gives 1 | 4 = 5; unrecognized names add no
        /// bits.
        /// </summary>
        public void UpdateVariant(List<string> currentVariants)
        {
            if (currentVariants is { Count: > 0 })
            {
                var currentValue = 0;
                foreach (var item in currentVariants)
                {
                    switch (item)
                    {
                        case "chkHeatRecovEff1":
                            currentValue |= 1;
                            break;
                        case "chkHeatRecovEff2":
                            currentValue |= 2;
                            break;
                        case "chkHeatRecovEff3":
                            currentValue |= 4;
                            break;
                        case "chkHeatRecovEff4":
                            currentValue |= 8;
                            break;
                    }
                }

                HeatRecoveryEfficiencyType = currentValue;
                NotifyAdaptCurrentFilter(currentValue);
            }
        }

        /// <summary>
        /// There is no empty-list check here. No matching boxes gives 0, which the
        /// FanAirVolumeFlowType setter ignores, but AdaptCurrentFilter still fires.
        /// </summary>
        public void UpdateHeatExchanger(List<string> currentHeatExchangers)
        {
            int currentValue = 0;
            foreach (var item in currentHeatExchangers)
            {
                switch (item)
                {
                    case "chkFanAirVolumeFlow1":
                        currentValue |= 1;
                        break;
                    case "chkFanAirVolumeFlow2":
                        currentValue |= 2;
                        break;
                    case "chkFanAirVolumeFlow3":
                        currentValue |= 4;
                        break;
                    case "chkFanAirVolumeFlow4":
                        currentValue |= 8;
                        break;
                }
            }

            FanAirVolumeFlowType = int.Parse(currentValue.ToString());
            NotifyAdaptCurrentFilter(currentValue);
        }

        /// <summary>
        /// A non-numeric string makes int.Parse throw before anything is assigned or raised.
        /// </summary>
        public void UpdateHeatRecoveryUse(string currentHeatRecovery)
        {
         
            HeatRecoveryUse = int.Parse(currentHeatRecovery);
            NotifyAdaptCurrentFilter(currentHeatRecovery);
        }

        public void UpdateNominalVolumeFlow(string nominalVolumeFlow)
        {
            NominalVolumeFlow = int.Parse(nominalVolumeFlow);
            NotifyAdaptCurrentFilter(nominalVolumeFlow);
        }

        /// <summary>
        /// Any number of matching entries still gives 1. With no match the value is 0, which this
        /// setter accepts, so the flag is cleared.
        /// </summary>
        public void UpdateTwoPipesChangeOver(List<string> twoPipesChangeOverStates)
        {
            int currentValue = 0;
            foreach (var item in twoPipesChangeOverStates)
            {
                if (item == "chkTwoPipesChangeOver")
                {
                    currentValue |= 1;
                }
            }

            TwoPipesChangeOverStatus = int.Parse(currentValue.ToString());
            NotifyAdaptCurrentFilter(currentValue);
        }


        /// <summary>
        /// Works the same way as the two-pipe update, but matches "chkFourPipeHeating".
        /// </summary>
        public void Update4PipesHeating(List<string> fourPipesHeatingStates)
        {
            int currentValue = 0;
            foreach (var item in fourPipesHeatingStates)
            {
                if (item == "chkFourPipeHeating")
                {
                    currentValue |= 1;
                }
            }

            FourPipesCoolingHeatingStatus = int.Parse(currentValue.ToString());
            NotifyAdaptCurrentFilter(currentValue);
        }
    }
}
