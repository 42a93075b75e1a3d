/*
 * Code-behind for a filter panel that shows a product result list's filter state as checkboxes and
 * radio groups and sends every user change back to a filter view model. The constructor takes the
 * order code and filter view model from the result list view model, then copies stored business
 * values into the controls. Each checkbox handler first runs Checkbox_CheckedChanged to keep the
 * groups consistent: single choice among heat recovery boxes, pairing of heat recovery and fan
 * boxes per series alias, and locking the last checked box. It then passes the names of the
 * checked controls to the view model. Handlers are detached and re-attached around programmatic
 * changes, and each pair of those calls must leave exactly one subscription per checkbox.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Presentation.Product.ViewModels;

namespace CYSADEX.Presentation.Product.Views {

    public partial class ProductResultListFilterDecentralizedUnitsView : XtraUserControl {

        /// <summary>
        /// Filter view model that receives every update; replaced only through SetViewModel, which
        /// also moves the PropertyChanged subscription.
        /// </summary>
        private ProductResultListFilterDecentralizedUnitsViewModel _viewModel;
        /// <summary>
        /// Read once in the constructor and used for series-dependent behavior; IsHeatRecoveryHV
        /// instead reads the view model's business CurrentOrderCode.
        /// </summary>
        private IOrderCode _currentOrderCode;

        /// <summary>
        /// viewModel.CurrentItem must be non-null. If Filter is not a
        /// ProductResultListFilterDecentralizedUnitsViewModel, the cast yields null, SetViewModel
        /// returns without change, _viewModel stays null and the control sync is skipped.
        /// </summary>
        public ProductResultListFilterDecentralizedUnitsView(ProductResultListViewModel viewModel) {
            InitializeComponent();
            _currentOrderCode = viewModel.CurrentItem.Ordercode;
            SetViewModel(viewModel.Filter as ProductResultListFilterDecentralizedUnitsViewModel);
            if (_viewModel != null) SetVariantHeatExchangerAndTwoPipesChangeOverUI();
        }

        #region UI

        /// <summary>
        /// Copies the stored business values into the controls. Any assignment that changes a
        /// control with attached handlers runs that handler, which pushes the value back to the
        /// view model.
        /// </summary>
        private void SetVariantHeatExchangerAndTwoPipesChangeOverUI() {
            // Keeps the heat recovery handlers, which call UpdateVariant and uncheck sibling
            // boxes, from running while stored values are loaded.
            ControlHeatRecovEfficiencyEvents(false);
            // Wärmerückgewinnung
            chkHeatRecovEff1.Checked = new[] { 1, 3, 5, 9, 15 }.Contains(_viewModel.business.HeatRecoveryEfficiencyType);
            // The four lists read the type value like bit flags 1, 2, 4, 8 for boxes 1 to 4, but
            // only the listed values count. For example, type 3 checks boxes 1 and 2, type 15
            // checks all four, and 7, which is in no list, checks none.
            chkHeatRecovEff2.Checked = new[] { 2, 3, 6, 10, 15 }.Contains(_viewModel.business.HeatRecoveryEfficiencyType);
            chkHeatRecovEff3.Checked = new[] { 4, 5, 6, 12, 15 }.Contains(_viewModel.business.HeatRecoveryEfficiencyType);
            chkHeatRecovEff4.Checked = new[] { 8, 9, 10, 12, 15 }.Contains(_viewModel.business.HeatRecoveryEfficiencyType);
            // Ventilatorluftmenge
            // if Schoolair-s then only option 1
            if (_currentOrderCode.SerieAlias == "SCHOOLAIR-S") {
                // For SCHOOLAIR-S only box 1 follows the stored value; boxes 2 to 4 are always
                // cleared. Fan handlers stay attached here, so each real change of Checked runs
                // Checkbox_CheckedChanged and UpdateHeatExchanger.
                chkFanAirVolumeFlow1.Checked = new[] { 1, 3, 5, 9, 15 }.Contains(_viewModel.business.FanAirVolumeFlowType);
                chkFanAirVolumeFlow2.Checked = false;
                chkFanAirVolumeFlow3.Checked = false;
                chkFanAirVolumeFlow4.Checked = false;
            }
            else {
                // Uses the same value lists as the heat recovery boxes, applied to
                // FanAirVolumeFlowType.
                chkFanAirVolumeFlow1.Checked = new[] { 1, 3, 5, 9, 15 }.Contains(_viewModel.business.FanAirVolumeFlowType);
                chkFanAirVolumeFlow2.Checked = new[] { 2, 3, 6, 10, 15 }.Contains(_viewModel.business.FanAirVolumeFlowType);
                chkFanAirVolumeFlow3.Checked = new[] { 4, 5, 6, 12, 15 }.Contains(_viewModel.business.FanAirVolumeFlowType);
                chkFanAirVolumeFlow4.Checked = new[] { 8, 9, 10, 12, 15 }.Contains(_viewModel.business.FanAirVolumeFlowType);
            }
           
            // Restores exactly one subscription per heat recovery box, since the matching removal
            // came first.
            ControlHeatRecovEfficiencyEvents(true);
            // use
            rbgHeatRecoveryUse.SelectedIndex = _viewModel.business.HeatRecoveryUse;
            // Luftmenge im Auslegungspunkt
            rbgAirVolumeFlow.SelectedIndex = _viewModel.business.NominalVolumeFlow;
            // Only a status of 1 checks a box. If both statuses are 1, setting two-pipe second
            // runs its handler, which clears four-pipe, so two-pipe stays checked.
            chkFourPipeHeating.Checked = _viewModel.business.FourPipesCoolingHeatingStatus ==1;
            chkTwoPipesChangeOver.Checked = _viewModel.business.TwoPipesChangeOverStatus == 1;
        }
        #endregion

        #region Integration MVVM-Pattern
        /// <summary>
        /// Detaches and re-attaches this handler on the same instance, so it stays subscribed once.
        /// </summary>
        private void ViewModel_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e) {
            SetViewModel(_viewModel);
        }

        #endregion

        #region event handler

        /// <summary>
        /// Names of the checked heat recovery efficiency boxes, in the group's Controls order: 4,
        /// 1, 2, 3.
        /// </summary>
        private List<string> GetSelectedVariants() {
            List<string> result = new List<string>();
            CreateCheckedCheckBoxList(result, grbHeatRecoveryEfficiency);
            return result;
        }

        /// <summary>
        /// Names of the checked fan air volume flow boxes, in the group's Controls order: 4, 2, 3,
        /// 1.
        /// </summary>
        private List<string> GetSelectedHeatExchanger() {
            List<string> result = new List<string>();
            CreateCheckedCheckBoxList(result, grbFanAirVolumeFlow);
            return result;
        }

        /// <summary>
        /// Holds the names of whichever of chkFourPipeHeating and chkTwoPipesChangeOver are
        /// checked. Both pipe handlers send this same list.
        /// </summary>
        private List<string> GetSelected2PipeChangeOver() {
            List<string> result = new List<string>();
            CreateCheckedCheckBoxList(result, grbTwoPipesChangeOver);
            return result;
        }


        /// <summary>
        /// A null argument is ignored and keeps the current view model. The old one is unsubscribed
        /// first, so it no longer triggers this view.
        /// </summary>
        public void SetViewModel(ProductResultListFilterDecentralizedUnitsViewModel viewModel) {
            if (viewModel == null) return;
            if (_viewModel != null) { _viewModel.PropertyChanged -= ViewModel_PropertyChanged; }
            _viewModel = viewModel;
            _viewModel.PropertyChanged += ViewModel_PropertyChanged;
        }
        /// <summary>
        /// Hides the layout item that hosts the cooling/heating group for SCHOOLAIR-S and shows it
        /// for any other alias. A null SerieAlias throws here.
        /// </summary>
        public void SetTwoPipesChangeOver(CYSADEX.Business.Product.Objects.IProduct currentItem) {
            if (currentItem.Ordercode.SerieAlias.Equals("SCHOOLAIR-S")) {
                layoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never;  
            }
            else { 
                layoutControlItem3.Visibility=DevExpress.XtraLayout.Utils.LayoutVisibility.Always; 
            }
        }


        /// <summary>
        /// Appends the names of the checked controls to the caller's list in Controls order. Every
        /// child of groupBox must be a CheckEdit, or the foreach cast throws.
        /// </summary>
        private void CreateCheckedCheckBoxList(List<string> result, GroupBox groupBox)
        {
            foreach (CheckEdit checkbox in groupBox.Controls)
            {
                if (checkbox.Checked)
                    result.Add(checkbox.Name);
            }
        }

        #region CheckEdit Controls
        /// <summary>
        /// Consistency rules run first, because they may uncheck siblings or check a paired fan
        /// box. UpdateVariant then receives the resulting selection, not only this box.
        /// </summary>
        private void chkHeatRecovEff1_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "heatRecoveryEfficiency");
            _viewModel.UpdateVariant(GetSelectedVariants());
        }

        private void chkHeatRecovEff2_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "heatRecoveryEfficiency");
            _viewModel.UpdateVariant(GetSelectedVariants());
        }

        private void chkHeatRecovEff3_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "heatRecoveryEfficiency");
            _viewModel.UpdateVariant(GetSelectedVariants());
        }

        private void chkHeatRecovEff4_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "heatRecoveryEfficiency");
            _viewModel.UpdateVariant(GetSelectedVariants());
        }

        /// <summary>
        /// Same order as the heat recovery handlers. A mapped change may also run a heat recovery
        /// handler, which calls UpdateVariant.
        /// </summary>
        private void chkFanAirVolumeFlow1_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "fanAirVolumeFlow");
            _viewModel.UpdateHeatExchanger(GetSelectedHeatExchanger());
        }

        private void chkFanAirVolumeFlow2_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "fanAirVolumeFlow");
            _viewModel.UpdateHeatExchanger(GetSelectedHeatExchanger());
        }

        private void chkFanAirVolumeFlow3_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "fanAirVolumeFlow");
            _viewModel.UpdateHeatExchanger(GetSelectedHeatExchanger());
        }

        private void chkFanAirVolumeFlow4_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "fanAirVolumeFlow");
            _viewModel.UpdateHeatExchanger(GetSelectedHeatExchanger());
        }


        /// <summary>
        /// Checkbox_CheckedChanged has no branch for this group name and does nothing here.
        /// </summary>
        private void chkFourPipeHeating_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "fourPipeHeating");
            _viewModel.Update4PipesHeating(GetSelected2PipeChangeOver());
            // Keeps the two pipe options mutually exclusive; both may be off. Checking four-pipe
            // while two-pipe is on clears two-pipe. Its handler then sends the corrected list
            // through Update2PipesChangeOver and, seeing two-pipe off, leaves four-pipe on.
            if (chkTwoPipesChangeOver.Checked) chkTwoPipesChangeOver.Checked = !chkFourPipeHeating.Checked;

        }
        private void chk2PipesChangeOver_CheckedChanged(object sender, EventArgs e) {
            Checkbox_CheckedChanged(sender, e, "twoPipesChangeOver");
            _viewModel.Update2PipesChangeOver(GetSelected2PipeChangeOver());
            // Mirror of the four-pipe rule. The assignment changes four-pipe only when two-pipe
            // has just become checked.
            if (chkFourPipeHeating.Checked) chkFourPipeHeating.Checked = !chkTwoPipesChangeOver.Checked;

        }

        /// <summary>
        /// Sends the selected index as text, for example "0" for the first item or "1" for the
        /// second.
        /// </summary>
        private void rgbHeatRecoveryUse_SelectedIndexChanged(object sender, EventArgs e) {
            _viewModel.UpdateHeatRecoveryUse(((RadioGroup)sender).SelectedIndex.ToString());
        }

        /// <summary>
        /// Sends the selected index as text, "0" for the 170 l/h item and "1" for the supply and
        /// return temperature item.
        /// </summary>
        private void rbgAirVolumeFlow_SelectedIndexChanged(object sender, EventArgs e) {
            _viewModel.UpdateNominalVolumeFlow(((RadioGroup)sender).SelectedIndex.ToString());
        }


        #endregion

        #region Event generic method
        /// <summary>
        /// Each true call adds one more subscription and each false call removes at most one.
        /// Callers pair them so a change never runs a handler twice or loses it.
        /// </summary>
        private void ControlFanAirVolumeFlowEvents(bool activationStatus) {
            if (activationStatus) {
                chkFanAirVolumeFlow1.CheckedChanged += chkFanAirVolumeFlow1_CheckedChanged;
                chkFanAirVolumeFlow2.CheckedChanged += chkFanAirVolumeFlow2_CheckedChanged;
                chkFanAirVolumeFlow3.CheckedChanged += chkFanAirVolumeFlow3_CheckedChanged;
                chkFanAirVolumeFlow4.CheckedChanged += chkFanAirVolumeFlow4_CheckedChanged;
            }
            else {
                chkFanAirVolumeFlow1.CheckedChanged -= chkFanAirVolumeFlow1_CheckedChanged;
                chkFanAirVolumeFlow2.CheckedChanged -= chkFanAirVolumeFlow2_CheckedChanged;
                chkFanAirVolumeFlow3.CheckedChanged -= chkFanAirVolumeFlow3_CheckedChanged;
                chkFanAirVolumeFlow4.CheckedChanged -= chkFanAirVolumeFlow4_CheckedChanged;
            }
        }
        /// <summary>
        /// Same counting rule as ControlFanAirVolumeFlowEvents, for the heat recovery boxes.
        /// </summary>
        private void ControlHeatRecovEfficiencyEvents(bool activationStatus) {
            if (activationStatus) {
                chkHeatRecovEff1.CheckedChanged += chkHeatRecovEff1_CheckedChanged;
                chkHeatRecovEff2.CheckedChanged += chkHeatRecovEff2_CheckedChanged;
                chkHeatRecovEff3.CheckedChanged += chkHeatRecovEff3_CheckedChanged;
                chkHeatRecovEff4.CheckedChanged += chkHeatRecovEff4_CheckedChanged;
            }
            else {
                chkHeatRecovEff1.CheckedChanged -= chkHeatRecovEff1_CheckedChanged;
                chkHeatRecovEff2.CheckedChanged -= chkHeatRecovEff2_CheckedChanged;
                chkHeatRecovEff3.CheckedChanged -= chkHeatRecovEff3_CheckedChanged;
                chkHeatRecovEff4.CheckedChanged -= chkHeatRecovEff4_CheckedChanged;
            }
        }
        /// <summary>
        /// Recalculates with the names of the checked heat recovery and fan boxes.
        /// </summary>
        private void btnCalculate_Click(object sender, EventArgs e) {
            _viewModel.ReCalc(GetSelectedVariants(), GetSelectedHeatExchanger());
        }


        /// <summary>
        /// Applies the cross-group rules for the clicked box. Any group name other than the two
        /// handled here is ignored.
        /// </summary>
        private void Checkbox_CheckedChanged(object sender, EventArgs e, string group) {
            int groupCheckboxCount = 0;
            if (group.Equals("heatRecoveryEfficiency"))
            {
                // Deactivate heat exchanger events to allow changing checkboxes in this method
                // without raising their events:
                ControlFanAirVolumeFlowEvents(false);
                // With both groups detached, the mapping and unchecking below change checkboxes
                // without running their handlers.
                ControlHeatRecovEfficiencyEvents(false);


                // Sets the paired fan box to match this box, for series aliases that have a
                // pairing.
                MapOppositeCheckboxGroup(sender, group);

                CheckEdit[] currentCheckboxGroup = { chkHeatRecovEff1, chkHeatRecovEff2, chkHeatRecovEff3, chkHeatRecovEff4 };
                // Makes the heat recovery group single choice. UncheckRest re-attaches the heat
                // recovery handlers before returning.
                UncheckRest(sender, currentCheckboxGroup);
                // Depends only on which box was clicked, not on whether it is now checked.
                HandleHeatRecoveryButton(sender);
                // With one box left checked, that box is disabled, so the user cannot clear the
                // last selection.
                groupCheckboxCount = CheckGroupBoxesDependencies(groupCheckboxCount, currentCheckboxGroup);
                // The fan handlers were removed above, so this restores one subscription.
                ControlFanAirVolumeFlowEvents(true);
            }
            else if(group.Equals("fanAirVolumeFlow"))
            {
                // Deactivate heat exchanger events to allow changing checkboxes in this method
                // without raising their events:
                ControlFanAirVolumeFlowEvents(false);
            

                // Heat recovery handlers are still attached, so checking a paired heat recovery
                // box runs its full handler. That handler unchecks other heat recovery boxes,
                // calls UpdateVariant and re-attaches the fan handlers.
                MapOppositeCheckboxGroup(sender, group);

                // There is no single-choice step here, so several fan boxes may stay checked.
                CheckEdit[] currentCheckboxGroup = { chkFanAirVolumeFlow1, chkFanAirVolumeFlow2, chkFanAirVolumeFlow3, chkFanAirVolumeFlow4 };
                groupCheckboxCount = CheckGroupBoxesDependencies(groupCheckboxCount, currentCheckboxGroup);
                // The nested heat recovery handler may already have re-attached the fan handlers.
                // This remove-then-add pair leaves exactly one subscription either way.
                ControlFanAirVolumeFlowEvents(false);
                ControlFanAirVolumeFlowEvents(true);
            }
        }

        


        /// <summary>
        /// Either CheckedChanged event of heat recovery efficiency or fan
        /// air volume flow checkbox groups is triggered. The events must be
        /// synchronized depending on the selected series.
        /// The events must be executed from the opposite checkbox group but
        /// only if SCHOOLAIR is selected.
        /// </summary>
        private void MapOppositeCheckboxGroup(object sender, string group) {
            // Pairings by alias: B maps HR1-F1, HR2-F3, HR3-F2; D maps HR1-F1, HR2-F2; S maps
            // HR1-F1; V maps HR1-F2, HR2-F3, HR3-F4, HR4-F1. Boxes and aliases not listed change
            // nothing.
            switch(_currentOrderCode.SerieAlias) {
                case "SCHOOLAIR-B":
                    switch(((Control)sender).Name) {
                        case "chkHeatRecovEff1":
                            // Only Checked counts as on; Unchecked or Indeterminate clears the
                            // paired box.
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkFanAirVolumeFlow1.Checked = true;
                            }
                            else { chkFanAirVolumeFlow1.Checked = false; }
                            break;
                        case "chkHeatRecovEff2":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkFanAirVolumeFlow3.Checked = true;
                            }
                            else { chkFanAirVolumeFlow3.Checked = false; }
                            break;
                        case "chkHeatRecovEff3":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkFanAirVolumeFlow2.Checked = true;
                            }
                            else { chkFanAirVolumeFlow2.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow1":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkHeatRecovEff1.Checked = true;
                            }
                            else { chkHeatRecovEff1.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow2":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkHeatRecovEff3.Checked = true;
                            }
                            else { chkHeatRecovEff3.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow3":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkHeatRecovEff2.Checked = true;
                            }
                            else { chkHeatRecovEff2.Checked = false; }
                            break;
                    }
                    break;
                case "SCHOOLAIR-D":
                    switch(((Control)sender).Name) {
                        case "chkHeatRecovEff1":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkFanAirVolumeFlow1.Checked = true;
                            }
                            else { chkFanAirVolumeFlow1.Checked = false; }
                            break;
                        case "chkHeatRecovEff2":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkFanAirVolumeFlow2.Checked = true;
                            }
                            else { chkFanAirVolumeFlow2.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow1":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkHeatRecovEff1.Checked = true;
                            }
                            else { chkHeatRecovEff1.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow2":
                            if(((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked) {
                                chkHeatRecovEff2.Checked = true;
                            }
                            else { chkHeatRecovEff2.Checked = false; }
                            break;
                    }
                    break;
                case "SCHOOLAIR-S":
                    switch(((Control)sender).Name) {
                        case "chkHeatRecovEff1":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkFanAirVolumeFlow1.Checked = true;
                            }
                            else { chkFanAirVolumeFlow1.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow1":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkHeatRecovEff1.Checked = true;
                            }
                            else { chkHeatRecovEff1.Checked = false; }
                            break;
                    }
                    break;
                case "SCHOOLAIR-V":
                    switch (((Control)sender).Name) {
                        case "chkHeatRecovEff1":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkFanAirVolumeFlow2.Checked = true;
                            }
                            else { chkFanAirVolumeFlow2.Checked = false; }
                            break;
                        case "chkHeatRecovEff2":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkFanAirVolumeFlow3.Checked = true;
                            }
                            else { chkFanAirVolumeFlow3.Checked = false; }
                            break;
                        case "chkHeatRecovEff3":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkFanAirVolumeFlow4.Checked = true;
                            }
                            else { chkFanAirVolumeFlow4.Checked = false; }
                            break;
                        case "chkHeatRecovEff4":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkFanAirVolumeFlow1.Checked = true;
                            }
                            else { chkFanAirVolumeFlow1.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow1":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkHeatRecovEff4.Checked = true;
                            }
                            else { chkHeatRecovEff4.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow2":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkHeatRecovEff1.Checked = true;
                            }
                            else { chkHeatRecovEff1.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow3":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkHeatRecovEff2.Checked = true;
                            }
                            else { chkHeatRecovEff2.Checked = false; }
                            break;
                        case "chkFanAirVolumeFlow4":
                            if (((CheckEdit)sender).CheckState == System.Windows.Forms.CheckState.Checked)
                            {
                                chkHeatRecovEff3.Checked = true;
                            }
                            else { chkHeatRecovEff3.Checked = false; }
                            break;
                    }
                    break;
            }
        }

        /// <summary>
        /// Counts checked boxes, starting from the passed value (callers pass 0). For example, with
        /// only box 2 checked the count is 1, so box 2 is disabled and the others enabled. With two
        /// or more, all are enabled. With none, Enabled is left as it was.
        /// </summary>
        private static int CheckGroupBoxesDependencies(int groupCheckboxCount, CheckEdit[] currentCheckboxGroup) {
            foreach(CheckEdit checkbox in currentCheckboxGroup) {
                if(checkbox.Checked) groupCheckboxCount++;
            }
            if (groupCheckboxCount >= 1) {
                foreach(CheckEdit checkbox in currentCheckboxGroup) {
                    if(groupCheckboxCount == 1 && checkbox.Checked) {
                        checkbox.Enabled = false;
                    }
                    else {
                        checkbox.Enabled = true;
                    }
                }
            }
            return groupCheckboxCount;
        }

        /// <summary>
        /// Unchecks every box in the group except the sender, matched by control name, with no
        /// handlers running.
        /// </summary>
        private void UncheckRest(object sender, CheckEdit[] currentCheckboxGroup) {
            IEnumerable<CheckEdit> restCheckboxes = currentCheckboxGroup.Where(x => x.Name != ((Control)sender).Name);
            foreach(CheckEdit checkbox in restCheckboxes) {
                // Detaches both groups on each pass. Removing a handler that is not attached does
                // nothing, so repeated calls are harmless.
                ControlFanAirVolumeFlowEvents(false);
                ControlHeatRecovEfficiencyEvents(false);
                checkbox.Checked = false;
                // Re-attaches only the heat recovery handlers, once per pass. Each pass first
                // removes one, so the count stays at one, and the fan handlers stay detached for
                // the caller to restore.
                ControlHeatRecovEfficiencyEvents(true);
            }
        }

        /// <summary>
        /// If SCHOOLAIR-D-2014 is active and HR-V is not clicked, then
        /// rgbHeatRecoveryUse property "WithUse" must be turned on.
        /// </summary>
        private void HandleHeatRecoveryButton(object sender) {
            // Compares Serie, not SerieAlias. For SCHOOLAIR-D-2014, any box other than the HV box
            // forces the first item, captioned "without use", and locks the group.
            if(_currentOrderCode.Serie.Equals("SCHOOLAIR-D-2014")
                && !IsHeatRecoveryHV(sender)) {
                // Changes the index only when it differs, so the SelectedIndexChanged handler, and
                // with it UpdateHeatRecoveryUse, runs only on a real change.
                if(rbgHeatRecoveryUse.SelectedIndex != 0) { rbgHeatRecoveryUse.SelectedIndex = 0; }
                    rbgHeatRecoveryUse.Enabled = false;
            }
            else if(IsHeatRecoveryHV(sender)) {
                // The HV box forces the second item, "with use", and locks the group, in any
                // series.
                if(rbgHeatRecoveryUse.SelectedIndex != 1) { rbgHeatRecoveryUse.SelectedIndex = 1; }
                rbgHeatRecoveryUse.Enabled = false;
            }
            else {
                // Any other case unlocks the group without changing the selection.
                rbgHeatRecoveryUse.Enabled = true;
            }
        }

        /// <summary>
        /// True only when the sender is the series' HV box: box 2 for B and D, box 3 for V, box 1
        /// for S. Every other alias returns false.
        /// </summary>
        private bool IsHeatRecoveryHV(object sender) {
            bool result = false;
            switch(_viewModel.business.CurrentOrderCode.SerieAlias) {
                case "SCHOOLAIR-B":
                case "SCHOOLAIR-D":
                    result = ((Control)sender).Name == "chkHeatRecovEff2";
                    break;
                case "SCHOOLAIR-V":
                    result = ((Control)sender).Name == "chkHeatRecovEff3";
                    break;
                case "SCHOOLAIR-S":
                    result = ((Control)sender).Name == "chkHeatRecovEff1";
                    break;
                // Also sets Text of boxes 1 and 2 to "60" and "85" on each call for this alias,
                // while still returning false.
                case "FSL-B-ZAB/SEK":
                    chkHeatRecovEff1.Text = "60";
                    chkHeatRecovEff2.Text = "85";
                    break;
                case "FSL-B-ZAB+SEK":
                    break;
                case "FSL-V-ZAB/SEK":
                    break;
            }
            return result;
        }
        #endregion

    }
    #endregion
}
