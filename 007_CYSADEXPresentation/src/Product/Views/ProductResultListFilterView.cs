/*
 * Lets a user pick silencer and cladding filters from two popup editors and then recalculate
 * product results through a view model. SetViewModel binds the control: it moves the
 * PropertyChanged subscription to the new view model, shows or hides each popup row as the view
 * model allows, and initializes the embedded choice views. Any later property change re-runs
 * SetViewModel to refresh everything. The Calculate button hands the embedded views' current
 * selections to ReCalc.
 */
using System;
using CYSADEX.Presentation.Product.ViewModels;
using System.ComponentModel;
using DevExpress.XtraEditors.Controls;
using System.Windows.Forms;

namespace CYSADEX.Presentation.Product.Views
{
    public partial class ProductResultListFilterView : DevExpress.XtraEditors.XtraUserControl
    {
        private ProductResultListFilterSilencersViewModel _viewModel;

        /// <summary>
        /// SetViewModel only ever sets this to true, so once forced, the cladding row stays hidden
        /// on every later rebind unless a caller resets it.
        /// </summary>
        public bool DisableCladdingForce { get; set; }

        public ProductResultListFilterView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Rebinds the same view model, so the optional argument falls back to false and only the
        /// sticky DisableCladdingForce keeps an earlier force.
        /// </summary>
        void ViewModel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            SetViewModel(_viewModel);
        }

        private void popupContainerEditSilencers_QueryDisplayText(object sender, QueryDisplayTextEventArgs e)
        {
            e.DisplayText = (_viewModel != null) ? _viewModel.SilencerText : string.Empty;
        }

        private void popupContainerEditCladding_QueryDisplayText(object sender, QueryDisplayTextEventArgs e)
        {
            e.DisplayText = (_viewModel != null) ? _viewModel.CladdingText : string.Empty;
        }

        public void SetViewModel(ProductResultListFilterSilencersViewModel viewModel, bool disableCladdingForce = false)
        {
            if (viewModel == null) { return; }

            // Unsubscribing first keeps one handler per view model, even when the same instance is
            // bound again from ViewModel_PropertyChanged.
            if (_viewModel != null)
            {
                _viewModel.PropertyChanged -= new PropertyChangedEventHandler(ViewModel_PropertyChanged);
            }

            calcButtonLayout.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always;

            _viewModel = viewModel;

            _viewModel.PropertyChanged += new PropertyChangedEventHandler(ViewModel_PropertyChanged);

            layoutControlItemSilencer.Text = _viewModel.SilencerTitle;

            if (_viewModel.CanHaveSilencer)
            {
                layoutControlItemSilencer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always;
                popupContainerEditSilencers.Enabled = true;
                productResultListFilterComplexView1.Init(_viewModel);
                popupContainerEditSilencers.Text = _viewModel != null ? _viewModel.SilencerText : string.Empty;
            }
            else
            {
                layoutControlItemSilencer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never;
                popupContainerEditSilencers.Enabled = false;
            }

            layoutControlItemCladding.Text = _viewModel.CladdingTitle;

            if (disableCladdingForce) { DisableCladdingForce = true; }

            if (_viewModel.CanHaveCladding && !DisableCladdingForce)
            {
                layoutControlItemCladding.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always;
                popupContainerEditCladding.Enabled = true;
                productResultListTypeChoiceView1.Init(_viewModel, ProductResultListTypeChoiceView.FilterType.Cladding);
                popupContainerEditCladding.Text = _viewModel != null ? _viewModel.CladdingText : string.Empty;
            }
            else
            {
                layoutControlItemCladding.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never;
                popupContainerEditCladding.Enabled = false;
            }

            calcButton.Text = _viewModel.TranslationService.Translate("Calculate");
        }

        private void calcButton_Click(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;

            // Selections are read even from hidden rows; those views then keep their last
            // selection, or the designer defaults NoSilencer and NoCladding.
            _viewModel.ReCalc(productResultListFilterComplexView1.SelectedIndex, productResultListFilterComplexView1.GetAllowedSeries(), productResultListFilterComplexView1.GetAllowedInsulationThicknesses(), productResultListFilterComplexView1.GetAllowedLengths(), productResultListTypeChoiceView1.SelectedIndex);

            Cursor.Current = Cursors.Default;
        }
    }
}
