/*
 * Shows a product's result matrix from a ProductResultMatrixViewModel in a DevExpress grid, with
 * one tab per technical property and a radio group that switches between reduced and full view.
 * SetViewModel is the entry point: it rebinds the data, builds the tabs, then the columns, then
 * the binding, and finally restores the focused cell, with _isInitialising muting the focus
 * handlers throughout. Each row of MatrixItems is a List<ResultCellBase>, and every grid column is
 * unbound and reads the cell at its own absolute index. Grid focus changes are written back to the
 * view model only when the target cell is selectable; otherwise focus snaps back. View model
 * change notifications drive refreshes, and OnDisposing releases the handlers, the view model and
 * the appearances.
 */
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraTab;
using CYSADEX.Common;
using CYSADEX.Core;
using CYSADEX.Core.Forms;
using CYSADEX.Presentation.Product.ViewModels;
using NLog;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace CYSADEX.Presentation.Win.Views
{
    public class ProductResultMatrixView : XtraUserControl
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ProductResultMatrixView).FullName);

        /// <summary>
        /// Source of rows, columns, tabs, cell lists and the current row and column. It is replaced
        /// by SetViewModel, and OnDisposing disposes it, so the control takes ownership of the
        /// instance it is given.
        /// </summary>
        private ProductResultMatrixViewModel _viewModel;

        /// <summary>
        /// Wraps MatrixItems and becomes the grid's DataSource. It is recreated on every
        /// SetViewModel, and its Count bounds the redraw loop that runs when the tab changes.
        /// </summary>
        private BindingSource _source;
        /// <summary>
        /// True while SetViewModel runs. Focus events raised while the grid is rebuilt are then
        /// ignored, and the tab handler skips SetTechnicalProperty and SetFocusedCell.
        /// </summary>
        private bool _isInitialising;
        /// <summary>
        /// True while a tab switch updates the technical property and moves the grid. Focus events
        /// raised by that work do not reach the view model.
        /// </summary>
        private bool _isChangingTab;
        /// <summary>
        /// Merged into every column's cells. It centres the text and uses the window colour as the
        /// default background, which CustomDrawCell may override per cell.
        /// </summary>
        private AppearanceObject _appearanceCell = new AppearanceObject();
        /// <summary>
        /// Merged into every column header and into every indicator cell.
        /// </summary>
        private AppearanceObject _appearanceHeader = new AppearanceObject();
        /// <summary>
        /// Translated once in the constructor and shown for any grid cell whose value is not a
        /// ResultCellBase.
        /// </summary>
        private string _notAvailableShort;

        private ITranslatingService _translationService;

        public ProductResultMatrixView()
        {
            InitializeComponent();

            if (components == null)
            {
                components = new System.ComponentModel.Container();
            }

            // Ties OnDisposing to the component container that Dispose(bool) disposes.
            components.Add(new DisposerComponent(OnDisposing));

            // Get the translation service 
            _translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();

            _notAvailableShort = _translationService.Translate("notAvailableShort");

            _appearanceCell.Options.UseTextOptions = true;
            _appearanceCell.TextOptions.HAlignment = HorzAlignment.Center;
            _appearanceCell.BackColor = SystemColors.Window;

            _appearanceHeader.Options.UseTextOptions = true;
            _appearanceHeader.TextOptions.HAlignment = HorzAlignment.Center;

            // register events 
            gridViewResultMatrix.CustomUnboundColumnData += GridView1_CustomUnboundColumnData;
            // These handlers are detached again in OnDisposing. The focus and tooltip handlers are
            // wired in InitializeComponent instead.
            gridViewResultMatrix.CustomColumnDisplayText += GridView1_CustomColumnDisplayText;
            gridViewResultMatrix.CustomDrawCell += GridView1_CustomDrawCell;
            gridViewResultMatrix.CustomDrawRowIndicator += GridView1_CustomDrawRowIndicator;
            xtraTabMatrixProperties.SelectedPageChanged += XtraTabControl1_SelectedPageChanged;
        }

        /// <summary>
        /// Row indicators show Rows[RowHandle].Name, so Rows must line up index for index with
        /// MatrixItems. Indicator cells that are not row indicators get a fixed label instead.
        /// </summary>
        private void GridView1_CustomDrawRowIndicator(object sender, RowIndicatorCustomDrawEventArgs e)
        {
            // Display the row name
            if (e.Info.IsRowIndicator)
            {
                e.Info.DisplayText = _viewModel.Rows[e.RowHandle].Name;
            }
            else
            {
                e.Info.DisplayText = "H\\B";
            }

            e.Info.Appearance.Combine(_appearanceHeader);
            // Clears the indicator image so only the text is drawn.
            e.Info.ImageIndex = -1;
        }

        /// <summary>
        /// Only reads are served. The row's cell list is indexed by the column's AbsoluteIndex, and
        /// a short row yields null. For example, a row holding 3 cells gives null for column index
        /// 4, which CustomColumnDisplayText then shows as _notAvailableShort.
        /// </summary>
        private void GridView1_CustomUnboundColumnData(object sender, CustomColumnDataEventArgs e)
        {
            if (e.IsGetData)
            {
                var cells = _viewModel.MatrixItems[e.ListSourceRowIndex] as List<ResultCellBase>;
                e.Value = cells.Count - 1 >= e.Column.AbsoluteIndex ? cells[e.Column.AbsoluteIndex] : null;
            }
        }

        private void GridView1_CustomColumnDisplayText(object sender, CustomColumnDisplayTextEventArgs e)
        {
            if (e.Value is ResultCellBase dispValue)
            {
                // The cell's Value is formatted with its own ToString, because the columns use
                // FormatType.None.
                e.DisplayText = dispValue.Value.ToString();
            }
            else
            {
                e.DisplayText = _notAvailableShort;
            }
        }

        private void GridView1_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e)
        {
            // A background colour is applied only when one is set and the cell is not focused, so
            // the designer's focused-cell colour survives repaints.
            if (e.CellValue is ResultCellBase dispValue)
            {

                // Check whether the cell is selected, otherwise the focused background color will be lost once refreshed
                var isFocusedCell = gridViewResultMatrix.FocusedRowHandle == e.RowHandle && gridViewResultMatrix.FocusedColumn.VisibleIndex == e.Column.VisibleIndex;

                if (dispValue.Background != Color.Empty && !isFocusedCell)
                {
                    e.Appearance.BackColor = dispValue.Background;
                }

                // An error icon is drawn only when the cell has both icon text and an icon. The
                // cell's view info is then changed and recalculated with CalcViewInfo so the icon
                // is laid out before painting.
                if (!string.IsNullOrWhiteSpace(dispValue.ErrorIconText))
                {

                    if (dispValue.ErrorIcon != null)
                    {

                        // Draw error icon
                        var vi = (e.Cell as GridCellInfo).ViewInfo;
                        vi.ErrorIcon = dispValue.ErrorIcon;
                        vi.ErrorIconText = dispValue.ErrorIconText;
                        vi.ShowErrorIcon = true;
                        vi.FillBackground = true;
                        vi.CalcViewInfo(e.Graphics);
                    }
                }
            }
        }

        /// <summary>
        /// If the new column equals CurrentItemColumn, the handler returns early. This also ends
        /// the recursion when the handler resets FocusedColumn itself. The target is checked in the
        /// current row. For example, if the current column is 2 and the user clicks column 5 in a
        /// row with 4 cells, then 3 &lt; 5 and focus returns to column 2.
        /// </summary>
        private void GridView1_FocusedColumnChanged(object sender, FocusedColumnChangedEventArgs e)
        {
            if (!DesignMode && !_isInitialising && !_isChangingTab)
            {
                if (_viewModel.CurrentItemColumn == e.FocusedColumn.AbsoluteIndex)
                {
                    return;
                }

                // Update the current column to the cell properties if selectable otherwise reset 
                var cells = _viewModel.MatrixItems[_viewModel.CurrentItemRow] as List<ResultCellBase>;
                if (cells.Count - 1 < e.FocusedColumn.AbsoluteIndex || !cells[e.FocusedColumn.AbsoluteIndex].IsSelectable)
                {
                    // Columns are indexed by CurrentItemColumn, which works because InitColumns
                    // adds them in view model order, so the collection index equals AbsoluteIndex.
                    gridViewResultMatrix.FocusedColumn = gridViewResultMatrix.Columns[_viewModel.CurrentItemColumn];
                    return;
                }
                _viewModel.SetCurrentColumn(e.FocusedColumn.AbsoluteIndex);
            }
        }

        /// <summary>
        /// Handles below -1 and the row that is already current are ignored. Restoring
        /// PrevFocusedRowHandle below raises this event again, and that second call ends at the
        /// same-row check.
        /// </summary>
        private void GridView1_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            if (!DesignMode && !_isInitialising && (!_isChangingTab))
            {
                // Update the current row to the cell properties if selectable otherwise reset 
                if ((_viewModel.CurrentItemRow == e.FocusedRowHandle) || e.FocusedRowHandle < -1)
                {
                    return;
                }

                // The row is tested against the currently selected column, so a row whose cell in
                // that column is missing or unselectable cannot be entered and focus returns to the
                // previous row.
                var rowCells = _viewModel.MatrixItems[e.FocusedRowHandle] as List<ResultCellBase>;
                if (rowCells.Count - 1 < _viewModel.CurrentItemColumn || !rowCells[_viewModel.CurrentItemColumn].IsSelectable)
                {
                    gridViewResultMatrix.FocusedRowHandle = e.PrevFocusedRowHandle;
                    return;
                }

                _viewModel.SetCurrentRow(gridViewResultMatrix.FocusedRowHandle);
            }
        }

        /// <summary>
        /// A tooltip is supplied only when no other source has set one, and only for a data cell of
        /// this grid whose row list reaches the column. The key joins the row handle and the
        /// column, so each cell counts as a distinct tooltip object and its HoverText is shown.
        /// </summary>
        private void toolTipController1_GetActiveObjectInfo(object sender, ToolTipControllerGetActiveObjectInfoEventArgs e)
        {
            if (e.Info != null)
            {
                return;
            }

            if (e.SelectedControl != gridControlResultMatrix)
            {
                return;
            }

            var gridView = gridControlResultMatrix.FocusedView as GridView;
            var info = gridView.CalcHitInfo(e.ControlMousePosition);
            if (!info.InRowCell)
            {
                return;
            }

            var cells = _viewModel.MatrixItems[info.RowHandle] as List<ResultCellBase>;
            if (cells == null || cells.Count - 1 < info.Column.AbsoluteIndex)
            {
                return;
            }

            var cell = cells[info.Column.AbsoluteIndex];
            string key = info.RowHandle.ToString() + " - " + info.Column;
            e.Info = new ToolTipControlInfo(key, cell.HoverText);
        }

        /// <summary>
        /// The grid control is a single instance that moves to whichever page is selected. The page
        /// Tag holds the property Id set by InitTabs.
        /// </summary>
        private void XtraTabControl1_SelectedPageChanged(object sender, TabPageChangedEventArgs e)
        {
            // change the cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

            if (e.Page != null)
            {
                _isChangingTab = true;

                // configure the technical properties
                if (!_isInitialising)
                {
                    // Runs while _isChangingTab is set, so any focus changes it triggers are not
                    // written back to the view model.
                    _viewModel.SetTechnicalProperty((Guid)e.Page.Tag);
                }

                gridControlResultMatrix.Parent = e.Page;
                _isChangingTab = false;
                if (!_isInitialising)
                {
                    // Called after the flag is cleared, so the grid takes the view model's
                    // position for the new property.
                    SetFocusedCell();
                }

                // force redraw
                for (int row = 0; row < _source.Count; row++)
                {
                    gridViewResultMatrix.RefreshRowCell(row, gridViewResultMatrix.FocusedColumn);
                }
            }

            // revert the cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
        }

        private void RadioGroup1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (sender is RadioGroup radioGroup)
            {
                // Index 0 is the reduced item, matching the order in which SetViewModel labels the
                // radio items.
                _viewModel.ReduceView = radioGroup.SelectedIndex == 0;
            }
        }

        /// <summary>
        /// Only the three matrix notifications are handled. "Matrix" rebuilds everything through
        /// SetViewModel on the same instance, "MatrixItems" only reloads cell values, and
        /// "MatrixPosition" reloads them and then refocuses the current cell.
        /// </summary>
        private void ViewModel_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            if (e.PropertyName != "Matrix" && e.PropertyName != "MatrixItems" && e.PropertyName != "MatrixPosition")
            {
                return;
            }

            // change the cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

            switch (e.PropertyName)
            {
                case "Matrix":
                    SetViewModel(_viewModel);
                    gridViewResultMatrix.RefreshData();
                    break;
                case "MatrixItems":
                    gridViewResultMatrix.RefreshData();
                    break;
                case "MatrixPosition":
                    gridViewResultMatrix.RefreshData();
                    SetFocusedCell();
                    break;
            }

            // revert the cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
        }
        /// <summary>
        /// viewModel must not be null, because it is subscribed to straight away. Calling again
        /// with the same instance is fine, since the old subscription is removed first, leaving one
        /// handler.
        /// </summary>
        public void SetViewModel(ProductResultMatrixViewModel viewModel)
        {
            // change the cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
            _isInitialising = true;

            // Clear the datasource to improve performance
            gridControlResultMatrix.DataSource = null;
            // The grid is detached before the old binding source is disposed, so it never reads a
            // disposed source.
            _source?.Dispose();

            if (_viewModel != null)
            {
                _viewModel.PropertyChanged -= ViewModel_PropertyChanged;
                _viewModel = null;
            }

            _viewModel = viewModel;
            _viewModel.PropertyChanged += ViewModel_PropertyChanged;

            // Init the new datasource 
            _source = new BindingSource();
            // _source must exist before InitTabs, because selecting a tab there runs the tab
            // handler, which iterates _source.Count.
            _source.DataSource = _viewModel.MatrixItems;

            // Hide the group box for the view modes - this is not visible if the view cannot be minified 
            splitContainerResultMatrix.PanelVisibility = _viewModel.CanReduceView
                ? SplitPanelVisibility.Both
                : SplitPanelVisibility.Panel2;

            string tabReducedView = _translationService.Translate("Reduced view");

            // Change text of the reduced view with the reason 
            if (!string.IsNullOrWhiteSpace(viewModel.ReduceViewReducedRemark))
            {
                tabReducedView += " (" + _translationService.Translate(viewModel.ReduceViewReducedRemark) + ")";
            }

            RadioGroupMatrixView.Properties.Items[0].Description = tabReducedView;
            RadioGroupMatrixView.Properties.Items[1].Description = _translationService.Translate("Full view");

            // If the index changes, SelectedIndexChanged writes the same value back to ReduceView.
            RadioGroupMatrixView.SelectedIndex = _viewModel.ReduceView ? 0 : 1;

            // Init the tabs
            InitTabs();

            // Init the header rows
            InitColumns();

            // Load the matrix item datasource
            InitDataBinding();

            // Set the focused cell
            SetFocusedCell();

            _isInitialising = false;

            // revert the cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
        }

        /// <summary>
        /// Tabs follow the order of _viewModel.Tabs. Two display names map to translated labels,
        /// and any other name is used as it stands. A non-blank unit is appended in brackets, so a
        /// unit of "Pa" gives "Total differential pressure [Pa]".
        /// </summary>
        private void InitTabs()
        {
            // Clear all tabs 
            xtraTabMatrixProperties.TabPages.Clear();

            // Create all tabs in the order necessary of the view model
            foreach (var property in _viewModel.Tabs)
            {
                string dispName;

                switch (property.DisplayName)
                {
                    case "LwA 0deg":
                        dispName = _translationService.Translate("Sound power level");
                        break;
                    case "Δpt":
                        dispName = _translationService.Translate("Total differential pressure");
                        break;
                    default:
                        dispName = property.DisplayName;
                        break;
                }

                string unit = property.DisplayUnit;

                if (!string.IsNullOrWhiteSpace(unit))
                {
                    dispName += " [" + unit + "]";
                }

                xtraTabMatrixProperties.TabPages.Add(
                          new XtraTabPage
                          {
                              Text = dispName,
                              Tag = property.Id
                          });
            }

            // Find the selected tab and display the grid control
            var selectedTab = xtraTabMatrixProperties.TabPages.First(p => p.Tag.ToString() == _viewModel.TabSelectedId.ToString());
            gridControlResultMatrix.Parent = selectedTab;
            xtraTabMatrixProperties.SelectedTabPage = selectedTab;
        }

        /// <summary>
        /// Columns are cleared first so that repeated SetViewModel calls do not stack duplicates.
        /// Columns are added in _viewModel.Columns order, so a column's AbsoluteIndex is also its
        /// index into each row's cell list. Hidden columns still take an index, which keeps that
        /// mapping intact.
        /// </summary>
        private void InitColumns()
        {
            // reset the gridview to avoid multiple generation of columns
            var gridView = gridControlResultMatrix.DefaultView as GridView;
            gridView.Columns.Clear();

            // load the columns
            foreach (var column in _viewModel.Columns)
            {

                var col = gridView.Columns.AddField(column.Name);

                col.Tag = column;
                col.VisibleIndex = gridView.Columns.Count;

                col.Visible = column.Visible;
                // As unbound object columns, they get their values only from
                // CustomUnboundColumnData.
                col.UnboundType = UnboundColumnType.Object;
                col.OptionsColumn.AllowEdit = false;
                col.DisplayFormat.FormatType = FormatType.None;
                col.AppearanceCell.Combine(_appearanceCell);
                col.AppearanceHeader.Combine(_appearanceHeader);
            }
        }

        private void InitDataBinding()
        {
            // Bound only after the columns exist, so the first data pass runs against the final
            // column set.
            gridControlResultMatrix.DataSource = _source;
        }

        /// <summary>
        /// When the flags are clear, the focus handlers see the current row and column again and
        /// return without calling back into the view model.
        /// </summary>
        private void SetFocusedCell()
        {
            // Set the selected cell
            gridViewResultMatrix.FocusedRowHandle = _viewModel.CurrentItemRow;
            gridViewResultMatrix.FocusedColumn = gridViewResultMatrix.Columns[_viewModel.CurrentItemColumn];
        }

        /// <summary>
        /// Runs only for managed disposal. It detaches the code-wired handlers, disposes the owned
        /// view model, binding source and appearances, and nulls the fields.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                // Unregister Events
                gridViewResultMatrix.CustomUnboundColumnData -= GridView1_CustomUnboundColumnData;
                gridViewResultMatrix.CustomColumnDisplayText -= GridView1_CustomColumnDisplayText;
                gridViewResultMatrix.CustomDrawCell -= GridView1_CustomDrawCell;
                gridViewResultMatrix.CustomDrawRowIndicator -= GridView1_CustomDrawRowIndicator;
                xtraTabMatrixProperties.SelectedPageChanged -= XtraTabControl1_SelectedPageChanged;
                if (_viewModel != null)
                {
                    _viewModel.PropertyChanged -= ViewModel_PropertyChanged;
                    _viewModel.Dispose();
                    _viewModel = null;
                }

                _source?.Dispose();
                _source = null;
                _appearanceCell?.Dispose();
                _appearanceCell = null;
                _appearanceHeader?.Dispose();
                _appearanceHeader = null;
                _translationService = null;
            }
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // The container holds the DisposerComponent, so OnDisposing runs from here along with
            // the designer's components.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gridControlResultMatrix = new DevExpress.XtraGrid.GridControl();
            this.productResultMatrixViewModelBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.gridViewResultMatrix = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.xtraTabMatrixProperties = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPageMatrixProperties = new DevExpress.XtraTab.XtraTabPage();
            this.splitContainerResultMatrix = new DevExpress.XtraEditors.SplitContainerControl();
            this.toolTipController1 = new DevExpress.Utils.ToolTipController(this.components);
            this.RadioGroupMatrixView = new DevExpress.XtraEditors.RadioGroup();
            ((System.ComponentModel.ISupportInitialize)(this.gridControlResultMatrix)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.productResultMatrixViewModelBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridViewResultMatrix)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabMatrixProperties)).BeginInit();
            this.xtraTabMatrixProperties.SuspendLayout();
            this.xtraTabPageMatrixProperties.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerResultMatrix)).BeginInit();
            this.splitContainerResultMatrix.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.RadioGroupMatrixView.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gridControlResultMatrix
            // 
            this.gridControlResultMatrix.Cursor = System.Windows.Forms.Cursors.Default;
            this.gridControlResultMatrix.DataSource = this.productResultMatrixViewModelBindingSource;
            this.gridControlResultMatrix.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gridControlResultMatrix.Location = new System.Drawing.Point(0, 0);
            this.gridControlResultMatrix.MainView = this.gridViewResultMatrix;
            this.gridControlResultMatrix.Name = "gridControlResultMatrix";
            this.gridControlResultMatrix.Size = new System.Drawing.Size(558, 186);
            this.gridControlResultMatrix.TabIndex = 0;
            this.gridControlResultMatrix.ToolTipController = this.toolTipController1;
            this.gridControlResultMatrix.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gridViewResultMatrix});
            // 
            // productResultMatrixViewModelBindingSource
            // 
            this.productResultMatrixViewModelBindingSource.DataSource = typeof(CYSADEX.Presentation.Product.ViewModels.ProductResultMatrixViewModel);
            // 
            // gridViewResultMatrix
            // 
            this.gridViewResultMatrix.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(153)))), ((int)(((byte)(255)))));
            this.gridViewResultMatrix.Appearance.FocusedCell.ForeColor = System.Drawing.Color.White;
            this.gridViewResultMatrix.Appearance.FocusedCell.Options.UseBackColor = true;
            this.gridViewResultMatrix.Appearance.FocusedCell.Options.UseForeColor = true;
            this.gridViewResultMatrix.GridControl = this.gridControlResultMatrix;
            this.gridViewResultMatrix.IndicatorWidth = 40;
            this.gridViewResultMatrix.Name = "gridViewResultMatrix";
            this.gridViewResultMatrix.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False;
            this.gridViewResultMatrix.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False;
            this.gridViewResultMatrix.OptionsBehavior.CacheValuesOnRowUpdating = DevExpress.Data.CacheRowValuesMode.Disabled;
            this.gridViewResultMatrix.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.Inplace;
            this.gridViewResultMatrix.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click;
            this.gridViewResultMatrix.OptionsCustomization.AllowColumnMoving = false;
            this.gridViewResultMatrix.OptionsCustomization.AllowColumnResizing = false;
            this.gridViewResultMatrix.OptionsCustomization.AllowFilter = false;
            this.gridViewResultMatrix.OptionsCustomization.AllowGroup = false;
            this.gridViewResultMatrix.OptionsCustomization.AllowQuickHideColumns = false;
            this.gridViewResultMatrix.OptionsCustomization.AllowSort = false;
            this.gridViewResultMatrix.OptionsDetail.EnableMasterViewMode = false;
            this.gridViewResultMatrix.OptionsFilter.AllowColumnMRUFilterList = false;
            this.gridViewResultMatrix.OptionsFind.AllowFindPanel = false;
            this.gridViewResultMatrix.OptionsMenu.EnableColumnMenu = false;
            this.gridViewResultMatrix.OptionsMenu.EnableFooterMenu = false;
            this.gridViewResultMatrix.OptionsMenu.EnableGroupPanelMenu = false;
            this.gridViewResultMatrix.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.False;
            this.gridViewResultMatrix.OptionsSelection.EnableAppearanceFocusedRow = false;
            this.gridViewResultMatrix.OptionsView.BestFitUseErrorInfo = DevExpress.Utils.DefaultBoolean.True;
            this.gridViewResultMatrix.OptionsView.ShowGroupPanel = false;
            this.gridViewResultMatrix.FocusedRowChanged += new DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventHandler(this.GridView1_FocusedRowChanged);
            this.gridViewResultMatrix.FocusedColumnChanged += new DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventHandler(this.GridView1_FocusedColumnChanged);
            // 
            // toolTipController1
            // 
            this.toolTipController1.GetActiveObjectInfo += new DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventHandler(this.toolTipController1_GetActiveObjectInfo);
            // 
            // xtraTabMatrixProperties
            // 
            this.xtraTabMatrixProperties.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraTabMatrixProperties.Location = new System.Drawing.Point(0, 0);
            this.xtraTabMatrixProperties.Name = "xtraTabMatrixProperties";
            this.xtraTabMatrixProperties.SelectedTabPage = this.xtraTabPageMatrixProperties;
            this.xtraTabMatrixProperties.Size = new System.Drawing.Size(560, 211);
            this.xtraTabMatrixProperties.TabIndex = 1;
            this.xtraTabMatrixProperties.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPageMatrixProperties});
            // 
            // xtraTabPageMatrixProperties
            // 
            this.xtraTabPageMatrixProperties.Controls.Add(this.gridControlResultMatrix);
            this.xtraTabPageMatrixProperties.Name = "xtraTabPageMatrixProperties";
            this.xtraTabPageMatrixProperties.Size = new System.Drawing.Size(558, 186);
            this.xtraTabPageMatrixProperties.Text = "xtraTabPageMatrixProperties";
            // 
            // splitContainerResultMatrix
            // 
            this.splitContainerResultMatrix.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerResultMatrix.Horizontal = false;
            this.splitContainerResultMatrix.IsSplitterFixed = true;
            this.splitContainerResultMatrix.Location = new System.Drawing.Point(0, 0);
            this.splitContainerResultMatrix.Name = "splitContainerResultMatrix";
            // 
            // splitContainerResultMatrix.Panel1
            // 
            this.splitContainerResultMatrix.Panel1.Controls.Add(this.RadioGroupMatrixView);
            this.splitContainerResultMatrix.Panel1.Text = "Panel1";
            // 
            // splitContainerResultMatrix.Panel2
            // 
            this.splitContainerResultMatrix.Panel2.Controls.Add(this.xtraTabMatrixProperties);
            this.splitContainerResultMatrix.Panel2.Text = "Panel2";
            this.splitContainerResultMatrix.Size = new System.Drawing.Size(560, 270);
            this.splitContainerResultMatrix.SplitterPosition = 49;
            this.splitContainerResultMatrix.TabIndex = 2;
            this.splitContainerResultMatrix.Text = "splitContainerControl1";
            // 
            // RadioGroupMatrixView
            // 
            this.RadioGroupMatrixView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RadioGroupMatrixView.Location = new System.Drawing.Point(0, 0);
            this.RadioGroupMatrixView.Name = "RadioGroupMatrixView";
            this.RadioGroupMatrixView.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(true, "Reduced view", true, true),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(false, "Full view", true, false)});
            this.RadioGroupMatrixView.Size = new System.Drawing.Size(560, 49);
            this.RadioGroupMatrixView.TabIndex = 0;
            this.RadioGroupMatrixView.SelectedIndexChanged += new System.EventHandler(this.RadioGroup1_SelectedIndexChanged);
            // 
            // ProductResultMatrixView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainerResultMatrix);
            this.Name = "ProductResultMatrixView";
            this.Size = new System.Drawing.Size(560, 270);
            ((System.ComponentModel.ISupportInitialize)(this.gridControlResultMatrix)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.productResultMatrixViewModelBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridViewResultMatrix)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabMatrixProperties)).EndInit();
            this.xtraTabMatrixProperties.ResumeLayout(false);
            this.xtraTabPageMatrixProperties.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerResultMatrix)).EndInit();
            this.splitContainerResultMatrix.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.RadioGroupMatrixView.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.ComponentModel.IContainer components;
        private DevExpress.XtraGrid.GridControl gridControlResultMatrix;
        private DevExpress.XtraGrid.Views.Grid.GridView gridViewResultMatrix;
        private DevExpress.Utils.ToolTipController toolTipController1;
        private DevExpress.XtraTab.XtraTabControl xtraTabMatrixProperties;
        private DevExpress.XtraTab.XtraTabPage xtraTabPageMatrixProperties;
        /// <summary>
        /// The designer's data source, typed to the view model. SetViewModel replaces it on the
        /// grid with _source.
        /// </summary>
        private System.Windows.Forms.BindingSource productResultMatrixViewModelBindingSource;
        private DevExpress.XtraEditors.SplitContainerControl splitContainerResultMatrix;
        private DevExpress.XtraEditors.RadioGroup RadioGroupMatrixView;
    }
}
