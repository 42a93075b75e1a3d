/*
 * Shows a product's calculator items in a read-only grid and keeps the grid in step with the
 * product. SetViewModel wraps the product's AllCalculatorItems list in a new BindingSource, points
 * the grid at it and subscribes to two product events. Calculated makes the grid reread the row
 * values. StrategyChanged disposes the current items and rebinds to the list the product now
 * returns. Double-clicking a row copies that item's debug text to the clipboard and shows it, and
 * teardown detaches the product events through OnDisposing.
 */
namespace CYSADEX.Presentation.Win.Views
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;

    using DevExpress.XtraEditors;
    using NLog;

    using Business.Product;
    using Business.Product.Calculation;
    using Business.Product.Objects;
    using Core.Forms;

    public partial class CalculatorItemListView : XtraUserControl
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(CalculatorItemListView).FullName);
        IProduct _product;
        IList<CalculatorItem> _viewModel;
        BindingSource _source;

        public CalculatorItemListView()
        {
            InitializeComponent();

            if (components == null)
                components = new System.ComponentModel.Container();

            // Adding a DisposerComponent ties OnDisposing to the designer's Dispose, which
            // disposes components when disposing is true.
            components.Add(new DisposerComponent(OnDisposing));

            // With row multiselect and header copying, Ctrl+C copies the selected rows together
            // with their column captions.
            this.gridView1.OptionsClipboard.CopyColumnHeaders = DevExpress.Utils.DefaultBoolean.True;
            this.gridView1.OptionsClipboard.AllowCopy = DevExpress.Utils.DefaultBoolean.True;
            this.gridView1.OptionsSelection.MultiSelect = true;
            this.gridView1.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.RowSelect;
        }

        private void _Product_Calculated(object sender, EventArgs e)
        {
            // ResetBindings(false) makes the grid reread every item's values without rebuilding
            // its columns.
            _source.ResetBindings(false);
        }

        private void _Product_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            // Old items are disposed before the list is cleared and dropped, then the grid is
            // bound to the product's current AllCalculatorItems; the event subscriptions stay as
            // they are.
            if (_source != null)
                _source.Dispose();
            if (_viewModel != null)
            {
                _viewModel.ToList().ForEach(v => v.Dispose());
                _viewModel.Clear();
                _viewModel = null;
            }

            _viewModel = _product.AllCalculatorItems;
            _source = new BindingSource { DataSource = _viewModel };

            InitDataBinding();
        }

        /// <summary>
        /// product must not be null, since its AllCalculatorItems is read right away. Handlers are
        /// detached from any previous product first, so its events no longer touch this grid, and
        /// they are attached to the new one only after the grid is bound.
        /// </summary>
        public void SetViewModel(IProduct product)
        {
            if (_source != null)
                _source.Dispose();
            if (_viewModel != null)
            {
                _viewModel.ToList().ForEach(v => v.Dispose());
                _viewModel.Clear();
                _viewModel = null;
            }
            if (_product != null)
            {
                _product.Calculated -= _Product_Calculated;
                _product.StrategyChanged -= _Product_StrategyChanged;
                _product = null;
            }

            _product = product;
            _viewModel = _product.AllCalculatorItems;
            _source = new BindingSource { DataSource = _viewModel };

            InitDataBinding();

            _product.Calculated += _Product_Calculated;
            _product.StrategyChanged += _Product_StrategyChanged;
        }

        private void InitDataBinding()
        {
            // 
            // Data Bindings.
            // 
            this.gridControl1.DataSource = _source;
        }

        private void GridControl1_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // MousePosition is in screen coordinates; PointToClient converts it so CalcHitInfo can
            // test it against the grid.
            Point mousePosition = this.gridView1.GridControl.PointToClient(MousePosition);
            DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo hitInfo = gridView1.CalcHitInfo(mousePosition);
            if (hitInfo.InRow)
            {
                // A row handle is the row's place in the view, which changes with sorting and
                // filtering; GetDataSourceRowIndex maps it back to the index in _viewModel, the
                // list behind _source.
                string debugInfos = _viewModel[gridView1.GetDataSourceRowIndex(hitInfo.RowHandle)].GetDebugInfos();
                Clipboard.SetText(debugInfos);
                MessageBox.Show(debugInfos, "DebugInfos", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
            }
        }

        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                if (_product != null)
                {
                    _product.Calculated -= _Product_Calculated;
                    _product.StrategyChanged -= _Product_StrategyChanged;
                    _product = null;
                }
                if (_viewModel != null)
                {
                    _viewModel.Clear();
                    _viewModel = null;
                }
                if (_source != null)
                {
                    _source.Dispose();
                    _source = null;
                }
            }
        }
    }
}
