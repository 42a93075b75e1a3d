/*
 * Shows a product result list in a DevExpress grid whose cells are ResultCellBase objects, with a
 * filter panel above it chosen by the current item's product type or series. SetViewModel is the
 * entry point: it moves the event subscriptions to the given view model, rebuilds the grid columns
 * from its Columns, binds RowItems, hosts a filter view and focuses the row the view model marks
 * as current. The grid pulls each cell through unbound-column events, turns it into text and
 * paints background colours and error icons per cell. Focus changes go back to the view model
 * through SetCurrentItem, except while _isInitialising is set during a rebind.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using CYSADEX.Core.Forms;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Product.Views;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace CYSADEX.Presentation.Win.Views
{
    public partial class ProductResultListView : XtraUserControl
    {
        /// <summary>
        /// Bound view model; OnDisposing disposes it, so the view owns whatever is passed to
        /// SetViewModel.
        /// </summary>
        private ProductResultListViewModel _viewModel;
        /// <summary>
        /// Base cell appearance merged into every column by InitColumns: centred text on the system
        /// window colour.
        /// </summary>
        private DevExpress.Utils.AppearanceObject _appearanceCell = new DevExpress.Utils.AppearanceObject();
        private DevExpress.Utils.AppearanceObject _appearanceHeader = new DevExpress.Utils.AppearanceObject();
        /// <summary>
        /// Recreated on each SetViewModel call, after the previous one is disposed.
        /// </summary>
        private BindingSource _source;
        /// <summary>
        /// Set while SetViewModel rebinds, so focus moves caused by binding and SetFocusedRow are
        /// not sent to the view model as a selection.
        /// </summary>
        private bool _isInitialising;

        public ProductResultListView()
        {
            this.InitializeComponent();
            if ((this.components == null))
                this.components = new System.ComponentModel.Container();
            // Registering OnDisposing as a component makes components.Dispose in Dispose run the
            // view-model and appearance cleanup; the null check guarantees a container exists to
            // hold it.
            this.components.Add(new DisposerComponent(OnDisposing));
            this._appearanceCell.Options.UseTextOptions = true;
            this._appearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this._appearanceCell.BackColor = SystemColors.Window;
            this._appearanceHeader.Options.UseTextOptions = true;
            this._appearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.gridView1.CustomUnboundColumnData += GridView1_CustomUnboundColumnData;
            this.gridView1.CustomColumnDisplayText += GridView1_CustomColumnDisplayText;
            this.gridView1.CustomDrawCell += GridView1_CustomDrawCell;
            this.gridView1.CustomDrawRowIndicator += GridView1_CustomDrawRowIndicator;
        }

        /// <summary>
        /// Each row is a List&lt;ResultCellBase&gt; and the column's AbsoluteIndex picks the cell,
        /// so column order from InitColumns must match cell order in every row: column 2 returns
        /// cells[2]. The whole cell object becomes the value, which the display-text and draw
        /// handlers unpack.
        /// </summary>
        private void GridView1_CustomUnboundColumnData(object sender, DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs e)
        {
            if (e.IsGetData)
            {
                List<ResultCellBase> cells = e.Row as List<ResultCellBase>;
                var cell = cells[e.Column.AbsoluteIndex];
                e.Value = cell;
            }
        }

        private void GridView1_CustomDrawRowIndicator(object sender, DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs e)
        {
            e.Info.Appearance.Combine(_appearanceHeader);
            // An image index of -1 selects no indicator image, leaving only the header-styled
            // background.
            e.Info.ImageIndex = -1;
        }

        private void GridView1_CustomColumnDisplayText(object sender, CustomColumnDisplayTextEventArgs e)
        {
            var view = gridControlResultList.FocusedView as ColumnView;
            // Only data rows get the cell's Value as text; a null cell shows "n/a".
            if (view.IsDataRow(e.ListSourceRowIndex))
            {
                e.DisplayText = (e.Value != null ? (e.Value as ResultCellBase).Value.ToString() : "n/a");
            }
        }

        private void GridView1_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e)
        {
            GridView view = gridView1;

            // A cell counts as focused only when both its row handle and its visible column
            // position match the focus.
            bool isFocusedCell = view.FocusedRowHandle == e.RowHandle && view.FocusedColumn.VisibleIndex == e.Column.VisibleIndex;
            var value = e.CellValue as ResultCellBase;
            if (value == null)
                return;
            // Color.Empty means the cell sets no colour; the focused cell keeps the grid's own
            // highlight instead.
            if (value.Background != Color.Empty && !isFocusedCell)
            {
                e.Appearance.BackColor = value.Background;
            }
            // The icon is shown only when both icon and text exist; CalcViewInfo recomputes the
            // cell layout so the icon space is taken into account before drawing.
            if (!string.IsNullOrWhiteSpace(value.ErrorIconText) && value.ErrorIcon != null)
            {
                var cellInfo = (e.Cell as GridCellInfo).ViewInfo;
                cellInfo.ErrorIcon = value.ErrorIcon;
                cellInfo.ErrorIconText = value.ErrorIconText;
                cellInfo.ShowErrorIcon = true;
                cellInfo.FillBackground = true;
                cellInfo.CalcViewInfo(e.Graphics);
            }
        }


        private void GridView1_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            var view = gridControlResultList.FocusedView as ColumnView;
            // The row handle is passed directly as the item position.
            if (!this.DesignMode && !_isInitialising && view.IsDataRow(e.FocusedRowHandle))
                _viewModel.SetCurrentItem(e.FocusedRowHandle);
        }

        private void GridControlResultList_Load(object sender, EventArgs e)
        {
            splitContainerControl1.Collapsed = true;
        }


        /// <summary>
        /// Any property change triggers a full rebind with the same view model: handlers are
        /// removed and re-added, and the source, columns and filter view are rebuilt.
        /// </summary>
        private void ViewModel_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            this.SetViewModel(_viewModel);
        }

        /// <summary>
        /// The event argument is the message text; only the caption is translated.
        /// </summary>
        private void ViewModel_ChangeDenied(object sender, string e)
        {
            XtraMessageBox.Show(e, _viewModel.Translate("Warning"), MessageBoxButtons.OK);
        }

        /// <summary>
        /// Price changes only refresh cell values; columns, filter view and focus stay as they are.
        /// </summary>
        private void ViewModel_PricesUpdated(object sender, EventArgs e)
        {
            gridView1.RefreshData();
        }


        /// <summary>
        /// The finally block resets the cursor and _isInitialising even when the rebind throws.
        /// </summary>
        public void SetViewModel(ProductResultListViewModel viewModel)
        {
            Cursor.Current = Cursors.WaitCursor;
            _isInitialising = true;
            try
            {
            // Handlers are removed before subscribing again, so repeated calls with the same view
            // model do not stack duplicate handlers.
            _source?.Dispose();
            if (_viewModel != null)
            {
                _viewModel.PropertyChanged -= ViewModel_PropertyChanged;
                _viewModel.ChangeDenied -= ViewModel_ChangeDenied;
                _viewModel.PricesUpdated -= ViewModel_PricesUpdated;
                _viewModel = null;
            }
            _viewModel = viewModel;
            _viewModel.PropertyChanged += ViewModel_PropertyChanged;
            _viewModel.ChangeDenied += ViewModel_ChangeDenied;
            _viewModel.PricesUpdated += ViewModel_PricesUpdated;
            _source = new BindingSource { DataSource = _viewModel.RowItems };
            UserControl FilterView;
            // A new filter view is created on every call, its type chosen from the current item's
            // order code.
            if ((_viewModel.CurrentItem.Ordercode.ProductType == "LabControl")
                || _viewModel.CurrentItem.Ordercode.Serie == "KA-EU-2014")
            {
                FilterView = new ProductResultListFilterView();
            }
            else if (_viewModel.CurrentItem.Ordercode.ProductType == "FilterExt")
            {
                FilterView = new ProductResultListFilterNEWView();
            }
            else
                FilterView = null;
            FilterView.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            FilterView.Dock = DockStyle.Fill;
            FilterView.Location = new Point(0, 0);
            FilterView.Margin = new Padding(3, 5, 3, 5);
            FilterView.MinimumSize = new Size(0, 98);
            FilterView.Name = "productResultListFilterView";
            FilterView.Size = new Size(755, 117);
            FilterView.TabIndex = 1;
            // Earlier filter views with the same name are disposed first, so repeated rebinds
            // leave a single one in Panel1; Find with false searches only direct children.
            foreach (Control oldFilterView in splitContainerControl1.Panel1.Controls.Find("productResultListFilterView", false))
                oldFilterView.Dispose();
            splitContainerControl1.Panel1.Controls.Add(FilterView);

            // Columns exist before the grid is bound, so the unbound-column handler finds a column
            // for each cell; best fit then sizes the columns to the loaded content.
            InitColumns();
            gridControlResultList.DataSource = _source;
            gridView1.BestFitColumns(true);
            bool hasFilterItemsViewModel;
            // The filter panel is shown only when its view model has something to offer: a
            // silencers filter needs silencer or cladding options, a filter filter needs a main or
            // pre-filter.
            if (_viewModel.Filter is ProductResultListFilterSilencersViewModel silencersFilterViewModel
                && (silencersFilterViewModel.CanHaveSilencer || silencersFilterViewModel.CanHaveCladding))
            {
                hasFilterItemsViewModel = true;
            }
            else if (_viewModel.Filter is ProductResultListFilterFilterViewModel filterFilterViewModel)
            {
                hasFilterItemsViewModel = filterFilterViewModel.CanHaveMainFilter || filterFilterViewModel.CanHavePreFilter;
            }
            else
                hasFilterItemsViewModel = false;

            if (hasFilterItemsViewModel)
            {
                // Making Panel1 the collapsible panel and expanding it shows the filter above the
                // grid.
                splitContainerControl1.CollapsePanel = SplitCollapsePanel.Panel1;
                splitContainerControl1.Collapsed = false;
            }
            else
            {
                // Without filter items the split container keeps its collapse state and only sizes
                // itself to content.
                splitContainerControl1.AutoSize = true;
            }

            // Runs while _isInitialising is still true, so the focused-row handler does not call
            // SetCurrentItem back.
            SetFocusedRow();

            // The filter view gets its view model last, after it is in the panel; the same test as
            // above picks the cast.
            if ((_viewModel.CurrentItem.Ordercode.ProductType == "LabControl")
                || _viewModel.CurrentItem.Ordercode.Serie == "KA-EU-2014")
            {
                // Cladding force is disabled only for one specific series.
                bool disableCladdingforce = _viewModel.CurrentItem.Ordercode.Serie == "TVE-Q-Vari-2014";
                (FilterView as ProductResultListFilterView).DisableCladdingForce = disableCladdingforce;
                (FilterView as ProductResultListFilterView).SetViewModel((ProductResultListFilterSilencersViewModel)_viewModel.Filter, false);
            }
            else if (_viewModel.CurrentItem.Ordercode.ProductType == "FilterExt")
            {
                (FilterView as ProductResultListFilterNEWView).SetViewModel((ProductResultListFilterFilterViewModel)_viewModel.Filter);
            }
            else
            {
                throw new InvalidOperationException();
            }
            }
            finally
            {
                _isInitialising = false;
                Cursor.Current = Cursors.Default;
            }
        }

        private void SetFocusedRow()
        {
            // CurrentItemRow is used directly as a grid row handle.
            gridView1.FocusedRowHandle = _viewModel.CurrentItemRow;
        }

        void InitColumns()
        {
            var view = gridControlResultList.DefaultView as GridView;
            // Columns are rebuilt from scratch, so columns from an earlier view model do not
            // remain.
            view.Columns.Clear();
            foreach (var column in _viewModel.Columns)
            {
                var col = view.Columns.AddField(column.Name);
                // The Tag holds the column definition; the Object unbound type makes the grid
                // fetch values through CustomUnboundColumnData.
                col.Tag = column;
                // Setting VisibleIndex to the count after adding appends each column, keeping
                // view-model order.
                col.VisibleIndex = view.Columns.Count;
                col.Visible = column.Visible;
                col.UnboundType = DevExpress.Data.UnboundColumnType.Object;
                col.OptionsColumn.AllowEdit = false;
                col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.None;
                col.AppearanceCell.Combine(_appearanceCell);
                col.AppearanceHeader.Combine(_appearanceHeader);
                // Per-column alignment is applied after the merge, so it overrides the centred
                // default.
                col.AppearanceCell.TextOptions.HAlignment = column.Alignment;
            }
        }


        #region IDisposable Support

        /// <summary>
        /// Detaches grid handlers, unsubscribes from and disposes the view model, then releases the
        /// source and both appearance objects, nulling each field after use.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                this.gridView1.CustomUnboundColumnData -= GridView1_CustomUnboundColumnData;
                this.gridView1.CustomColumnDisplayText -= GridView1_CustomColumnDisplayText;
                this.gridView1.CustomDrawCell -= GridView1_CustomDrawCell;
                this.gridView1.CustomDrawRowIndicator -= GridView1_CustomDrawRowIndicator;

                if (_viewModel != null)
                {
                    _viewModel.PropertyChanged -= ViewModel_PropertyChanged;
                    _viewModel.ChangeDenied -= ViewModel_ChangeDenied;
                    _viewModel.PricesUpdated -= ViewModel_PricesUpdated;
                    _viewModel.Dispose();
                    _viewModel = null;
                }

                _source?.Dispose();
                _source = null;

                _appearanceCell?.Dispose();
                _appearanceCell = null;

                _appearanceHeader?.Dispose();
                _appearanceHeader = null;
            }
        }

        protected override void Dispose(bool disposing)
        {
            // Disposing components also runs OnDisposing through the registered DisposerComponent.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
    }
}
