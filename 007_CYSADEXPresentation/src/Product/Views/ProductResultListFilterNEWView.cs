/*
 * Hosts two drop-down filter editors, one for a pre-filter and one for a main filter, each opening
 * an embedded selection view, plus a Calculate button, all driven by one view model. SetViewModel
 * must be called before the control is useful: it subscribes to the view model's PropertyChanged,
 * shows or hides each filter row according to the view model's CanHave flags, and passes the view
 * model to each shown embedded view. Any later property change re-runs that setup. Calculate reads
 * the selections from both embedded views and hands them to the view model's ReCalc.
 */
using System;

using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

using CYSADEX.Presentation.Product.ViewModels;
using System.ComponentModel;

namespace CYSADEX.Presentation.Product.Views {
    public partial class ProductResultListFilterNEWView: DevExpress.XtraEditors.XtraUserControl {
        /// <summary>
        /// Stays null until SetViewModel receives a non-null argument, so the display-text handlers
        /// check it before use.
        /// </summary>
        private ProductResultListFilterFilterViewModel _viewModel;

        public ProductResultListFilterNEWView() {
            InitializeComponent();
        }

        /// <summary>
        /// Re-applies the full setup for the same instance, so row visibility, captions and the
        /// embedded views' Init follow the view model's current state; the unsubscribe in
        /// SetViewModel keeps this at a single subscription.
        /// </summary>
        private void ViewModel_PropertyChanged(object sender, PropertyChangedEventArgs e) {
            SetViewModel(_viewModel);
        }

        /// <summary>
        /// The editor's caption comes from the view model, not from its EditValue, and is empty
        /// until a view model is set.
        /// </summary>
        private void popupContainerEditPreFilter_QueryDisplayText(object sender, DevExpress.XtraEditors.Controls.QueryDisplayTextEventArgs e) {
            e.DisplayText = _viewModel != null ? _viewModel.PreFilterText : string.Empty;
        }

        private void popupContainerEditMainFilter_QueryDisplayText(object sender, DevExpress.XtraEditors.Controls.QueryDisplayTextEventArgs e) {
            e.DisplayText = _viewModel != null ? _viewModel.MainFilterText : string.Empty;
        }


        /// <summary>
        /// A null argument is ignored and leaves the previous view model in place. The old view
        /// model is unsubscribed first, so it no longer triggers a refresh of this control.
        /// </summary>
        public void SetViewModel(ProductResultListFilterFilterViewModel viewModel) {
            if(viewModel == null) {
                return;
            }

            if(_viewModel != null) {
                _viewModel.PropertyChanged -= ViewModel_PropertyChanged;
            }

            this.calcButtonLayout.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always;

            _viewModel = viewModel;
            _viewModel.PropertyChanged += ViewModel_PropertyChanged;

            // ##################################################################
            // PRE FILTER
            // ##################################################################
            this.layoutControlItemPreFilter.Text = _viewModel.PreFilterText;
            // A hidden row also gets its editor disabled, so the pre-filter popup cannot be
            // opened.
            if(_viewModel.CanHavePreFilter) {
                this.layoutControlItemPreFilter.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always;
                this.popupContainerEditPreFilter.Enabled = true;


                // Only done when the row is shown, so the embedded view is not given the view
                // model while the filter is unavailable.
                productResultListFilterPreFilterView1.Init(_viewModel);
               

                this.popupContainerEditPreFilter.Text = _viewModel != null ? _viewModel.PreFilterText : string.Empty;
            }else {
                this.layoutControlItemPreFilter.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never;
                this.popupContainerEditPreFilter.Enabled = false;
            }

            // ##################################################################
            // MAIN FILTER
            // ##################################################################
            this.layoutControlItemMainFilter.Text = _viewModel.MainFilterText;
            if(_viewModel.CanHaveMainFilter) {
                this.layoutControlItemMainFilter.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always;
                this.popupContainerEditMainFilter.Enabled = true;


                productResultListFilterMainFilterView1.Init(_viewModel);

                this.popupContainerEditMainFilter.Text = (_viewModel != null) ? _viewModel.MainFilterText : string.Empty;
            }else {
                this.layoutControlItemMainFilter.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never;
                this.popupContainerEditMainFilter.Enabled = false;
            }

            // The caption set in the designer is replaced with the translated text.
            this.calcButton.Text = _viewModel.TranslationService.Translate("Calculate");

        }

        private void calcButton_Click(object sender, EventArgs e) {
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

            // Selections are read from both embedded views whether or not their rows are visible,
            // in a fixed order: pre-filter index, series, classes and constructions, then the same
            // four from the main filter.
            _viewModel.ReCalc(
                productResultListFilterPreFilterView1.SelectedIndex,
                productResultListFilterPreFilterView1.GetAllowedSeries(),
                productResultListFilterPreFilterView1.GetAllowedFilterClasses(),
                productResultListFilterPreFilterView1.GetAllowedConstructions(),
                productResultListFilterMainFilterView1.SelectedIndex,
                productResultListFilterMainFilterView1.GetAllowedSeries(),
                productResultListFilterMainFilterView1.GetAllowedFilterClasses(),
                productResultListFilterMainFilterView1.GetAllowedConstructions()
            );

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
        }
    }
}
