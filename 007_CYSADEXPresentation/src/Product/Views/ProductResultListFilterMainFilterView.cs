/*
 * Shows three groups of check boxes (series, filter class, construction) beneath a read-only
 * header and a type-choice control, and turns their checked states into the main-filter settings
 * of the view model. Init seeds each box from the view model's allowed lists while InitSelection
 * is raised, so the CheckedChanged handlers stay silent during setup. After that, every toggle
 * runs a handler that keeps at least one box checked per group, enables filter classes, GAL and
 * STA only while MFC or MFP is checked, and forces MDF on while ACF is checked. Each handler then
 * pushes the selected index and the tag lists of checked boxes to UpdateMainFilter. Init must run
 * before any toggle, because the handlers use _viewModel without a null check.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraEditors;
using CYSADEX.Presentation.Product.ViewModels;

namespace CYSADEX.Presentation.Product.Views
{
    public partial class ProductResultListFilterMainFilterView : XtraUserControl
    {     
        /// <summary>
        /// Group lists used by AvoidNoSelection to test whether any box in a group is still
        /// checked; they are filled in the constructor.
        /// </summary>
        private List<CheckEdit> _checkEditsSeries;
        private List<CheckEdit> _checkEditsFilterClass;
        private List<CheckEdit> _checkEditsConstruction;
        private List<Action> _rules;
        /// <summary>
        /// While true, all three CheckedChanged handlers and AvoidNoSelection return at once, so
        /// assignments to Checked made by Init neither apply rules nor reach the view model.
        /// </summary>
        private bool _initSelection;
        private bool _updateSelection;

        private ProductResultListFilterFilterViewModel _viewModel;

        public ProductResultListFilterMainFilterView()
        {
            InitializeComponent();

            // Built after InitializeComponent because the CheckEdit fields are created there.
            _checkEditsSeries = new List<CheckEdit>()    { checkEditSeriesMFC, checkEditSeriesMFP, checkEditSeriesACF };
            _checkEditsFilterClass = new List<CheckEdit>() { checkEditFilterClassE11, checkEditFilterClassH13, checkEditFilterClassH14 };
            _checkEditsConstruction = new List<CheckEdit>() { checkEditConstructionMDF, checkEditConstructionGAL, checkEditConstructionSTA };
        }

        internal void Init(ProductResultListFilterFilterViewModel viewModel)
        {
            _viewModel = viewModel;

            // Only the three check-box groups follow CanSelectMainFilter; the header and the
            // type-choice control stay visible.
            layoutControlItemSeries.Visibility = _viewModel.CanSelectMainFilter ? DevExpress.XtraLayout.Utils.LayoutVisibility.Always : DevExpress.XtraLayout.Utils.LayoutVisibility.Never;
            layoutControlItemFilterClass.Visibility = _viewModel.CanSelectMainFilter ? DevExpress.XtraLayout.Utils.LayoutVisibility.Always : DevExpress.XtraLayout.Utils.LayoutVisibility.Never;
            layoutControlItemConstruction.Visibility = _viewModel.CanSelectMainFilter ? DevExpress.XtraLayout.Utils.LayoutVisibility.Always : DevExpress.XtraLayout.Utils.LayoutVisibility.Never;

            this.textEdit1.Text = _viewModel.TranslationService.Translate("Which filters should be displayed?");
            this.groupControlSeries.Text = _viewModel.TranslationService.Translate("Series");
            this.groupControlFilterClass.Text = _viewModel.TranslationService.Translate("Filter class");
            this.groupControlConstruction.Text = _viewModel.TranslationService.Translate("Construction");

            this.productResultListTypeChoiceView1.Init(viewModel, ProductResultListTypeChoiceView.FilterType.MainFilter);

            // Raised before any Checked assignment and lowered at the end, so the handlers ignore
            // every change made here.
            InitSelection = true;

            checkEditSeriesMFC.Enabled = true;
            // A box starts checked only when it is enabled and its Tag is in the allowed list.
            checkEditSeriesMFC.Checked = checkEditSeriesMFC.Enabled && _viewModel.AllowedMainFilterSeries.Contains(checkEditSeriesMFC.Tag);
            checkEditSeriesMFP.Enabled = true;
            checkEditSeriesMFP.Checked = checkEditSeriesMFP.Enabled && _viewModel.AllowedMainFilterSeries.Contains(checkEditSeriesMFP.Tag);
            checkEditSeriesACF.Enabled = true;
            checkEditSeriesACF.Checked = checkEditSeriesACF.Enabled && _viewModel.AllowedMainFilterSeries.Contains(checkEditSeriesACF.Tag);

            // Filter classes, GAL and STA depend on MFC or MFP: if only ACF is allowed, enable is
            // false and those five boxes start disabled and unchecked, while MDF stays enabled.
            var enable = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;

            checkEditFilterClassE11.Enabled = enable;
            checkEditFilterClassE11.Checked = checkEditFilterClassE11.Enabled && _viewModel.AllowedMainFilterFilterClasses.Contains(checkEditFilterClassE11.Tag);
            checkEditFilterClassH13.Enabled = enable;
            checkEditFilterClassH13.Checked = checkEditFilterClassH13.Enabled && _viewModel.AllowedMainFilterFilterClasses.Contains(checkEditFilterClassH13.Tag);
            checkEditFilterClassH14.Enabled = enable;
            checkEditFilterClassH14.Checked = checkEditFilterClassH14.Enabled && _viewModel.AllowedMainFilterFilterClasses.Contains(checkEditFilterClassH14.Tag);

            checkEditConstructionMDF.Enabled = true;
            checkEditConstructionMDF.Checked = checkEditConstructionMDF.Enabled && _viewModel.AllowedMainFilterConstructions.Contains(checkEditConstructionMDF.Tag);
            checkEditConstructionGAL.Enabled = enable;
            checkEditConstructionGAL.Checked = checkEditConstructionGAL.Enabled && _viewModel.AllowedMainFilterConstructions.Contains(checkEditConstructionGAL.Tag);
            checkEditConstructionSTA.Enabled = enable;
            checkEditConstructionSTA.Checked = checkEditConstructionSTA.Enabled && _viewModel.AllowedMainFilterConstructions.Contains(checkEditConstructionSTA.Tag);

            InitSelection = false;
        }

        /// <summary>
        /// The getter reads the child type-choice control; the setter writes only to the view model
        /// and does nothing before Init.
        /// </summary>
        public int SelectedIndex
        {
            get { return this.productResultListTypeChoiceView1.SelectedIndex; }
            set
            {
                if (_viewModel != null)
                {
                    _viewModel.MainFilterSelectedIndex = value;
                }
            }
        }

       public bool InitSelection
        {
            get { return _initSelection; }
            set { _initSelection = value; }
        }
        
        public bool UpdateSelection
        {
            get { return _updateSelection; }
            set { _updateSelection = value; }
        }

        /// <summary>
        /// Returns the Tag strings of the checked boxes in MFC, MFP, ACF order; for example, MFC
        /// and ACF checked gives ["MFC-2014", "ACF-2014"]. If none is checked, the list is empty.
        /// </summary>
        public List<string> GetAllowedSeries()
        {
            var res = new List<string>();

            if (this.checkEditSeriesMFC.Checked)
            {
                res.Add(this.checkEditSeriesMFC.Tag.ToString());
            }
            if (this.checkEditSeriesMFP.Checked)
            {
                res.Add(this.checkEditSeriesMFP.Tag.ToString());
            }
            if (this.checkEditSeriesACF.Checked)
            {
                res.Add(this.checkEditSeriesACF.Tag.ToString());
            }

            return res;
        }

        public List<string> GetAllowedFilterClasses()
        {
            var res = new List<string>();

            if (this.checkEditFilterClassE11.Checked)
            {
                res.Add(this.checkEditFilterClassE11.Tag.ToString());
            }
            if (this.checkEditFilterClassH13.Checked)
            {
                res.Add(this.checkEditFilterClassH13.Tag.ToString());
            }
            if (this.checkEditFilterClassH14.Checked)
            {
                res.Add(this.checkEditFilterClassH14.Tag.ToString());
            }

            return res;
        }

        public List<string> GetAllowedConstructions()
        {
            var res = new List<string>();

            if (this.checkEditConstructionMDF.Checked)
            {
                res.Add(this.checkEditConstructionMDF.Tag.ToString());
            }
            if (this.checkEditConstructionGAL.Checked)
            {
                res.Add(this.checkEditConstructionGAL.Tag.ToString());
            }
            if (this.checkEditConstructionSTA.Checked)
            {
                res.Add(this.checkEditConstructionSTA.Tag.ToString());
            }

            return res;
        }

        /// <summary>
        /// Called after the sender has already changed: if no box in the group is checked any more,
        /// the sender is flipped back. That assignment raises CheckedChanged again, so the handler
        /// re-enters with one box checked and runs in full before the outer call goes on.
        /// </summary>
        private void AvoidNoSelection(List<CheckEdit> list, CheckEdit edit)
        {
            if (this.InitSelection)
            {
                return;
            }

            // edit is null when the sender is not a CheckEdit; the group is then left as it is.
            if (edit != null)
            {
                if (!list.Any(c => c.Checked))
                {
                    edit.Checked = !edit.Checked;
                }
            }
        }

        private void checkEditSeries_CheckedChanged(object sender, EventArgs e)
        {
            if (this.InitSelection)
            {
                return;
            }

            AvoidNoSelection(_checkEditsSeries, sender as CheckEdit);

            // Read after AvoidNoSelection, so a reversed uncheck of the last series counts here.
            var enable = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;
            var enableAcf = checkEditSeriesACF.Checked;

            checkEditFilterClassE11.Enabled = enable;
            // Disabling a class also unchecks it; re-enabling keeps whatever state it had, which
            // may be all unchecked, hence the fallback below.
            checkEditFilterClassE11.Checked = checkEditFilterClassE11.Enabled && checkEditFilterClassE11.Checked;
            checkEditFilterClassH13.Enabled = enable;
            checkEditFilterClassH13.Checked = checkEditFilterClassH13.Enabled && checkEditFilterClassH13.Checked;
            checkEditFilterClassH14.Enabled = enable;
            checkEditFilterClassH14.Checked = checkEditFilterClassH14.Enabled && checkEditFilterClassH14.Checked;
            // Once the classes are enabled again, at least one of them must be checked.
            if (enable && !_checkEditsFilterClass.Any(c => c.Checked))
            {
                _checkEditsFilterClass.ForEach(c => c.Checked = true);
            }

            checkEditConstructionMDF.Enabled = true;
            // Parsed as (Enabled && Checked) || enableAcf: MDF keeps its state unless ACF is
            // checked, which forces it on; ACF checked with MDF unchecked gives true.
            checkEditConstructionMDF.Checked = checkEditConstructionMDF.Enabled && checkEditConstructionMDF.Checked || enableAcf;
            checkEditConstructionGAL.Enabled = enable;
            checkEditConstructionGAL.Checked = checkEditConstructionGAL.Enabled && checkEditConstructionGAL.Checked;
            checkEditConstructionSTA.Enabled = enable;
            checkEditConstructionSTA.Checked = checkEditConstructionSTA.Enabled && checkEditConstructionSTA.Checked;

            // Sent only after all dependent boxes are adjusted, so the view model receives a
            // consistent set of lists.
            _viewModel.UpdateMainFilter(SelectedIndex, GetAllowedSeries(), GetAllowedFilterClasses(), GetAllowedConstructions());
        }

        private void checkEditFilterClass_CheckedChanged(object sender, EventArgs e)
        {
            if (this.InitSelection)
            {
                return;
            }

            // When neither MFC nor MFP is checked, the classes are being cleared by the series
            // handler, and an empty group is intended. Without this guard, unchecking the last
            // class would be reversed.
            if (this.checkEditSeriesMFC.Checked || this.checkEditSeriesMFP.Checked)
            {
                AvoidNoSelection(_checkEditsFilterClass, sender as CheckEdit);
            }

            _viewModel.UpdateMainFilter(SelectedIndex, GetAllowedSeries(), GetAllowedFilterClasses(), GetAllowedConstructions());
        }

        private void checkEditConstruction_CheckedChanged(object sender, EventArgs e)
        {
            if (this.InitSelection)
            {
                return;
            }

            // A user uncheck of the last construction is reversed here before MDF is re-evaluated.
            AvoidNoSelection(_checkEditsConstruction, sender as CheckEdit);

            var enableAcf = checkEditSeriesACF.Checked;

            checkEditConstructionMDF.Enabled = true;
            // Re-asserts the ACF rule, so MDF cannot stay unchecked while ACF is checked; forcing
            // it back re-enters this handler.
            checkEditConstructionMDF.Checked = checkEditConstructionMDF.Enabled && checkEditConstructionMDF.Checked || enableAcf;

            _viewModel.UpdateMainFilter(SelectedIndex, GetAllowedSeries(), GetAllowedFilterClasses(), GetAllowedConstructions());
        }
    }
}
