/*
 * Shows a product's calculator items in a read-only grid and keeps it in step with the product.
 * SetViewModel releases the previous items, binding source and event subscriptions, then binds the
 * product's AllCalculatorItems and subscribes to Calculated and StrategyChanged. Calculated only
 * refreshes the grid, while StrategyChanged rebuilds the binding from the same product.
 * Double-clicking a row copies that item's debug text to the clipboard and shows it. OnDisposing,
 * hooked into the components container, undoes the subscriptions and disposes the items at
 * teardown.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Forms;
using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace CYSADEX.Presentation.Win.Views
{
    /// <summary>
    /// Affiche la liste des solutions possibles pour un produit.
    /// </summary>
    public partial class CalculatorItemListView : DevExpress.XtraEditors.XtraUserControl
    {
        private static readonly Logger Log = LogManager.GetLogger(typeof(CalculatorItemListView).FullName);

        private IProduct _product = null;
        private IList<Business.Product.Calculation.CalculatorItem> _viewModel;
        private BindingSource _source;


        public CalculatorItemListView()
        {
            InitializeComponent();
            if (components == null)
            {
                components = new System.ComponentModel.Container();
            }
            // The designer's Dispose disposes this container only when disposing is true, which is
            // how OnDisposing gets called.
            this.components.Add(new DisposerComponent(OnDisposing));

        }

        private void _Product_Calculated(object sender, EventArgs e)
        {
            // Passing false re-reads the item values while keeping the list's schema, so the grid
            // columns stay as they are.
            _source.ResetBindings(false);
        }
        private void _Product_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            // On détruit les anciens binding
            _source?.Dispose();

            if (_viewModel != null)
            {
                // ToList takes a copy so each item is disposed before the list itself is cleared.
                _viewModel.ToList().ForEach(v => { v.Dispose(); });
                _viewModel.Clear();
                _viewModel = null;
            }

            _viewModel = _product.AllCalculatorItems;
            _source = new BindingSource
            {
                DataSource = _viewModel
            };
            InitDataBinding();
        }
        public void SetViewModel(IProduct product)
        {
            // On détruit les anciens binding
            _source?.Dispose();

            if (_viewModel != null)
            {
                _viewModel.ToList().ForEach(v => { v.Dispose(); }) ;
                _viewModel.Clear();
                _viewModel = null;
            }

            // Unsubscribing from the previous product stops its events from reaching this view
            // once a new product is assigned.
            if (_product != null)
            {
                _product.Calculated -= _Product_Calculated;
                _product.StrategyChanged -= _Product_StrategyChanged;
                _product = null;
            }

            _product = product;
            // product must not be null, since AllCalculatorItems is read from it without a check.
            _viewModel = _product.AllCalculatorItems;
            _source = new BindingSource
            {
                DataSource = _viewModel
            };
            InitDataBinding();
            // Subscribing after the binding is built means both handlers find a _source to work
            // on.
            _product.Calculated += _Product_Calculated;
            _product.StrategyChanged += _Product_StrategyChanged;
        }
        private void InitDataBinding()
        {
            gridControl1.DataSource = _source;

        }

        private void GridControl1_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // The hit test uses the current cursor position, converted to grid client coordinates.
            Point pt = gridView1.GridControl.PointToClient(Control.MousePosition);
            DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo info = gridView1.CalcHitInfo(pt);
            if (info.InRow)
            {
                // The row handle is mapped to its index in the bound list, because sorting can
                // make the visible order differ from the list order.
                int gridRowIndex = gridView1.GetDataSourceRowIndex(info.RowHandle);
                var text = _viewModel[gridRowIndex].GetDebugInfos();
                Clipboard.SetText(text);
                MessageBox.Show(text, "DebugInfos", MessageBoxButtons.OK, MessageBoxIcon.Information);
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

                _viewModel?.ToList().ForEach(v => { v.Dispose(); });
                _viewModel?.Clear();
                _viewModel = null;
                _source?.Dispose();
                _source = null;
            }
            
        }
    }
}
