/*
 * Shows a product result list in a DevExpress grid, with an optional filter control in the top
 * panel of a vertical split container. SetViewModel is the entry point and can be called again at
 * any time: it moves the event handlers from the old view model to the new one, binds a new source
 * over RowItems, picks a filter control by product type or series, rebuilds the columns, then
 * focuses the current row and passes the filter view model to the filter control. Each grid row is
 * a List<ResultCellBase>. The unbound-column handlers pick a row's cell by column index and draw
 * its value, background and error icon. While _isInitialising is set, focus changes are not passed
 * back to the view model.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using CYSADEX.Core.Forms;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Product.Views;
using CYSADEX.Business.Product.ObjectSelectors;


namespace CYSADEX.Presentation.Win.Views
{
    public partial class ProductResultListView : XtraUserControl
    {
        private ProductResultListViewModel _viewModel;
        private BindingSource _source;
        private bool _isInitialising;

        /// <summary>
        /// Shared by every column and by the row indicator; Combine merges these settings into each
        /// target appearance.
        /// </summary>
        private DevExpress.Utils.AppearanceObject _appearanceCell = new DevExpress.Utils.AppearanceObject();
        private DevExpress.Utils.AppearanceObject _appearanceHeader = new DevExpress.Utils.AppearanceObject();

        public ProductResultListView()
        {
            InitializeComponent();

            if (components == null)
            {
                components = new Container();
            }

            // OnDisposing is passed to a DisposerComponent held in components, and Dispose
            // disposes that container.
            components.Add(new DisposerComponent(OnDisposing));

            _appearanceCell.Options.UseTextOptions = true;
            _appearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            _appearanceCell.BackColor = System.Drawing.SystemColors.Window;

            _appearanceHeader.Options.UseTextOptions = true;
            _appearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;

            gridView1.CustomUnboundColumnData += GridView1_CustomUnboundColumnData;
            gridView1.CustomColumnDisplayText += GridView1_CustomColumnDisplayText;
            gridView1.CustomDrawCell += GridView1_CustomDrawCell;
            gridView1.CustomDrawRowIndicator += GridView1_CustomDrawRowIndicator;
        }

        /// <summary>
        /// Columns are added in _viewModel.Columns order right after a Clear, so AbsoluteIndex
        /// matches the position in the row list; for example, the third header's column reads
        /// row[2]. Only reads are handled, since no column is editable.
        /// </summary>
        private void GridView1_CustomUnboundColumnData(object sender, CustomColumnDataEventArgs e)
        {
            if (e.IsGetData)
            {
                List<ResultCellBase> row = (List<ResultCellBase>)e.Row;
                ResultCellBase resultCellBase = row[e.Column.AbsoluteIndex];

                e.Value = resultCellBase;
            }
        }

        private void GridView1_CustomDrawRowIndicator(object sender, RowIndicatorCustomDrawEventArgs e)
        {
            e.Info.Appearance.Combine(_appearanceHeader);

            // An ImageIndex of -1 leaves the row indicator without a glyph.
            e.Info.ImageIndex = -1;
        }

        /// <summary>
        /// Every column has DisplayFormat None, so this handler sets the text: the cell's Value as
        /// a string, or "n/a" when the row has no cell object.
        /// </summary>
        private void GridView1_CustomColumnDisplayText(object sender, CustomColumnDisplayTextEventArgs e)
        {
            GridView view = (GridView)gridControlResultList.FocusedView;

            if (view.IsDataRow(e.ListSourceRowIndex))
                e.DisplayText = e.Value != null ? ((ResultCellBase)e.Value).Value.ToString() : "n/a";
        }

        /// <summary>
        /// Only changes the appearance and view info; default drawing still runs afterwards. The
        /// focused cell keeps the grid's focus colour rather than the cell's Background.
        /// </summary>
        private void GridView1_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e)
        {
            bool focusedCell = gridView1.FocusedRowHandle == e.RowHandle && gridView1.FocusedColumn.VisibleIndex == e.Column.VisibleIndex;

            ResultCellBase resultListCell = e.CellValue as ResultCellBase;
            if (resultListCell == null) return;

            if (resultListCell.Background != Color.Empty && !focusedCell)
            {
                e.Appearance.BackColor = resultListCell.Background;
            }

            // The icon is shown only when both the text and the image are present. CalcViewInfo
            // recalculates the layout so the icon is placed before drawing.
            if (!string.IsNullOrWhiteSpace(resultListCell.ErrorIconText) && resultListCell.ErrorIcon != null)
            {
                BaseEditViewInfo vi = (e.Cell as GridCellInfo).ViewInfo;
                vi.ErrorIcon = resultListCell.ErrorIcon;
                vi.ErrorIconText = resultListCell.ErrorIconText;
                vi.ShowErrorIcon = true;
                vi.FillBackground = true;

                vi.CalcViewInfo(e.Graphics);
            }
        }
        /// <summary>
        /// Binding the source and setting FocusedRowHandle inside SetViewModel both raise this
        /// event, and _isInitialising keeps those changes from reaching SetCurrentItem. Negative
        /// handles fail IsDataRow, so only real rows are passed on.
        /// </summary>
        private void GridView1_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            if (!DesignMode && !_isInitialising)
            {
                GridView view = (GridView)gridControlResultList.FocusedView;
                if (view.IsDataRow(e.FocusedRowHandle))
                {
                    _viewModel.SetCurrentItem(e.FocusedRowHandle);
                }
            }
        }

        private void GridControlResultList_Load(object sender, EventArgs e)
        {
            splitContainerControl1.Collapsed = true;
        }

        /// <summary>
        /// Any property change rebuilds the whole view from the same view model. SetViewModel
        /// unhooks before it re-hooks, so the handlers are never attached twice.
        /// </summary>
        private void ViewModel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            SetViewModel(_viewModel);
        }

        private void ViewModel_ChangeDenied(object sender, string e)
        {
            XtraMessageBox.Show(e, _viewModel.Translate("Warning"), MessageBoxButtons.OK);
        }

        /// <summary>
        /// Refreshing makes the grid request each unbound cell again, so the new prices are shown.
        /// </summary>
        private void ViewModel_PricesUpdated(object sender, EventArgs e)
        {
            gridView1.RefreshData();
        }

        /// <summary>
        /// viewModel, its CurrentItem and Ordercode must be non-null, because all three are
        /// dereferenced. The finally block restores the cursor and clears _isInitialising even if a
        /// branch below throws.
        /// </summary>
        public void SetViewModel(ProductResultListViewModel viewModel)
        {
            Cursor.Current = Cursors.WaitCursor;

            _isInitialising = true;
            try
            {

            // The grid still points at the old source until DataSource is replaced further down.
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

            XtraUserControl filterView = null;
            // Choosing the filter control: heat exchangers and decentralised systems get none
            // here. LabControl, or series KA-EU-2014, gets ProductResultListFilterView. FilterExt
            // gets ProductResultListFilterNEWView, and any other type gets nothing.
            if (!new string[] { "Heat exchanger", "DecentralisedVentSystems" }.Contains(_viewModel.CurrentItem.Ordercode.ProductType))
            {
                if (_viewModel.CurrentItem.Ordercode.ProductType == "LabControl" ||
                    _viewModel.CurrentItem.Ordercode.Serie == "KA-EU-2014")
                {
                    filterView = new ProductResultListFilterView();
                }
                else if (_viewModel.CurrentItem.Ordercode.ProductType == "FilterExt")
                {
                    filterView = new ProductResultListFilterNEWView();
                }
                else
                {
                    filterView = null;
                }

                if (filterView != null)
                {
                    filterView.AutoSizeMode = AutoSizeMode.GrowAndShrink;
                    filterView.Dock = DockStyle.Fill;
                    filterView.Location = new Point(0, 0);
                    filterView.Margin = new Padding(3, 5, 3, 5);
                    filterView.MinimumSize = new Size(0, 98);
                    filterView.Name = "productResultListFilterView";
                    filterView.Size = new Size(755, 117);
                    filterView.TabIndex = 1;
                    // The filter view of the view model shown before gives way to the new one.
                    while (splitContainerControl1.Panel1.Controls.Count > 0) splitContainerControl1.Panel1.Controls[0].Dispose();
                    splitContainerControl1.Panel1.Controls.Add(filterView);
                }
            }

            XtraUserControl decentralizedUnitsView = null;
            // The decentralised control takes the view model in its constructor and is built only
            // when Panel1 is empty. On a later rebuild, the control already in Panel1 is reused
            // and cast to that type.
            if (_viewModel.CurrentItem.Ordercode.ProductType == "DecentralisedVentSystems")
            {
                if (splitContainerControl1?.Panel1?.Controls?.Count == 0)
                {
                    decentralizedUnitsView = new ProductResultListFilterDecentralizedUnitsView(_viewModel);
                    decentralizedUnitsView.AutoSizeMode = AutoSizeMode.GrowAndShrink;
                    decentralizedUnitsView.Dock = DockStyle.Fill;
                    decentralizedUnitsView.Location = new Point(0, 0);
                    decentralizedUnitsView.Margin = new Padding(3, 5, 3, 5);
                    decentralizedUnitsView.MinimumSize = new Size(0, 98);
                    decentralizedUnitsView.Name = "ProductResultListFilterDecentralizedUnitsView";
                    decentralizedUnitsView.Size = new Size(755, 117);
                    decentralizedUnitsView.TabIndex = 1;
                    splitContainerControl1.Panel1.Controls.Add(decentralizedUnitsView);
                }
                else if (splitContainerControl1 != null)
                {
                    decentralizedUnitsView = (ProductResultListFilterDecentralizedUnitsView)splitContainerControl1.Panel1.Controls[0];
                }
            }

            // The columns must exist before the source is bound, so the unbound data is requested
            // for the right columns.
            InitColumns();

            // The source holds the rows themselves, not the view model the designer's "RowItems"
            // member is read from.
            gridControlResultList.DataMember = string.Empty;
            gridControlResultList.DataSource = _source;
            // ColumnAutoWidth is off in the designer, so these fitted widths are the widths shown.
            gridView1.BestFitColumns(true);

            // The filter panel is opened only when the filter offers a choice, or for
            // decentralised systems. Otherwise it is collapsed, as on load.
            if (_viewModel.Filter != null &&
                (((_viewModel.Filter as ProductResultListFilterSilencersViewModel)?.CanHaveSilencer == true
                   || (_viewModel.Filter as ProductResultListFilterSilencersViewModel)?.CanHaveCladding == true)
                  || (_viewModel.Filter as ProductResultListFilterFilterViewModel)?.CanHaveMainFilter == true
                  || (_viewModel.Filter as ProductResultListFilterFilterViewModel)?.CanHavePreFilter == true )
                || _viewModel.CurrentItem.Ordercode.ProductType == "DecentralisedVentSystems")
            {
                // CollapsePanel None removes the collapse option, so the filter panel stays open.
                splitContainerControl1.CollapsePanel = SplitCollapsePanel.None;
                splitContainerControl1.Collapsed = false;
            }
            else
            {
                splitContainerControl1.CollapsePanel = SplitCollapsePanel.Panel1;
                splitContainerControl1.Collapsed = true;
                splitContainerControl1.AutoSize = true;
            }

            // Runs while _isInitialising is still set, so setting the focused row here does not
            // call SetCurrentItem.
            SetFocusedRow();

            // The casts below assume the Filter type matches the product type, such as a silencers
            // filter for LabControl. If any other combination reaches the final else, the method
            // throws after the grid has already been bound.
            if (filterView != null)
            {
                if (_viewModel.CurrentItem.Ordercode.ProductType == "LabControl" || _viewModel.CurrentItem.Ordercode.Serie == "KA-EU-2014")
                {
                    ((ProductResultListFilterView)filterView).SetViewModel((ProductResultListFilterSilencersViewModel)_viewModel.Filter, false);
                }
                else if (_viewModel.CurrentItem.Ordercode.ProductType == "FilterExt")
                {
                    (filterView as ProductResultListFilterNEWView).SetViewModel((ProductResultListFilterFilterViewModel)_viewModel.Filter);
                }
            }
            else if (decentralizedUnitsView != null && _viewModel.CurrentItem.Ordercode.ProductType == "DecentralisedVentSystems")
            {
                ProductResultListFilterDecentralizedUnitsView decentralizedUnitsFilterView = ((ProductResultListFilterDecentralizedUnitsView)decentralizedUnitsView);

                decentralizedUnitsFilterView.SetViewModel((ProductResultListFilterDecentralizedUnitsViewModel)_viewModel.Filter);
                // Passes the business selector's current item to the decentralised control, apart
                // from its filter view model.
                decentralizedUnitsFilterView.SetTwoPipesChangeOver(((IBusinessObjectSelectorBase)viewModel.Business).CurrentItem);
            }
            else if (_viewModel.CurrentItem.Ordercode.ProductType == "Heat exchanger")
            {
                // Heat exchangers have no filter, so the top panel is collapsed and the grid panel
                // is docked to the top.
                splitContainerControl1.Collapsed = true;
                splitContainerControl1.Panel2.Dock = DockStyle.Top;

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

        /// <summary>
        /// The view model's row index is used directly as the grid row handle. This mirrors
        /// FocusedRowChanged, which passes the handle back to SetCurrentItem.
        /// </summary>
        private void SetFocusedRow()
        {
            gridView1.FocusedRowHandle = _viewModel.CurrentItemRow;
        }

        private void InitColumns()
        {
            GridView view = (GridView)gridControlResultList.DefaultView;

            view.Columns.Clear();

            foreach (ResultListHeader columnModel in _viewModel.Columns)
            {
                try
                {
                    if (_viewModel.CurrentItem.Ordercode.ProductType == "DecentralisedVentSystems")
                    {
                        // FirstOrDefault on the dictionary yields a default pair with a null Value
                        // when the id is missing, so the symbol stays null and the name is left
                        // unchanged.
                        string unitSymbol = _viewModel.CurrentItem.TechnicalPropertiesByIdDict
                                                .FirstOrDefault(x => x.Key == columnModel.TechnicalPropertyId)
                                                .Value?.Symbol;

                        unitSymbol = unitSymbol?.Replace("\\", string.Empty);

                        // The header's Name itself is changed, so the Contains check stops a
                        // second rebuild from appending the symbol again. For example, "Level "
                        // with symbol "\%" becomes "Level %" once and then stays that way.
                        if (unitSymbol != null && !columnModel.Name.Contains(unitSymbol))
                        {
                            columnModel.Name += unitSymbol;
                        }
                    }
                }
                catch (Exception e)
                {
                    // A failure only shows a warning, and the column is still added with its
                    // current name.
                    XtraMessageBox.Show(e.Message, _viewModel.Translate("Warning"), MessageBoxButtons.OK);
                }

                // No row has a property with this field name, so UnboundType Object makes the grid
                // request every value through CustomUnboundColumnData. The header is kept in Tag.
                GridColumn col = view.Columns.AddField(columnModel.Name);
                col.Tag = columnModel;
                // Count already includes the new column, so each column is placed after all the
                // existing ones.
                col.VisibleIndex = view.Columns.Count;

                col.Visible = columnModel.Visible;
                col.UnboundType = DevExpress.Data.UnboundColumnType.Object;
                col.OptionsColumn.AllowEdit = false;

                col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.None;

                col.AppearanceCell.Combine(_appearanceCell);
                
                col.AppearanceHeader.Combine(_appearanceHeader);

                // Set after the combine, so the header's own alignment replaces the shared
                // centring.
                col.AppearanceCell.TextOptions.HAlignment = columnModel.Alignment;
            }
        }

        /// <summary>
        /// Disposes the view model it was given, as well as the binding source and both
        /// appearances.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                gridView1.CustomUnboundColumnData -= GridView1_CustomUnboundColumnData;
                gridView1.CustomColumnDisplayText -= GridView1_CustomColumnDisplayText;
                gridView1.CustomDrawCell -= GridView1_CustomDrawCell;
                gridView1.CustomDrawRowIndicator -= GridView1_CustomDrawRowIndicator;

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
    }
}
