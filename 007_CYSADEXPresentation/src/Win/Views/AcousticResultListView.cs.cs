/*
 * User control that shows an AcousticResultListViewModel in a read-only DevExpress grid whose rows
 * are lists of ResultCellBase. SetViewModel binds Text to the model's Caption and points the grid
 * at a new BindingSource over the model. It then rebuilds one unbound Object column per model
 * column and subscribes to Calculated, which refreshes the grid. Grid events fetch each cell by
 * column index, show its Value or "n/a", paint its background and error icon, and ask the model
 * which rows are visible. A DisposerComponent in components releases the model, source and
 * appearances.
 */
namespace CYSADEX.Presentation.Win.Views
{
    using CYSADEX.Core.Forms;
    using DevExpress.Utils;
    using DevExpress.Utils.Drawing;
    using DevExpress.XtraEditors;
    using DevExpress.XtraEditors.ViewInfo;
    using DevExpress.XtraGrid.Columns;
    using DevExpress.XtraGrid.Views.Base;
    using DevExpress.XtraGrid.Views.Grid;
    using DevExpress.XtraGrid.Views.Grid.ViewInfo;
    using CYSADEX.Presentation.Product;
    using CYSADEX.Presentation.Product.ViewModels;
    using NLog;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Windows.Forms;

    public class AcousticResultListView : XtraUserControl
    {
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(AcousticResultListView).FullName);

        private AcousticResultListViewModel _viewModel;
        private BindingSource _source;
        private System.ComponentModel.IContainer components;
        private DevExpress.XtraGrid.GridControl gridControlResultList;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
        private System.Windows.Forms.BindingSource acousticResultListViewModelBindingSource;
        /// <summary>
        /// Shared appearance templates, both centring text, merged into every column's cells and
        /// headers and into the row indicator; OnDisposing disposes them.
        /// </summary>
        private AppearanceObject _appearanceCell = new AppearanceObject();
        private AppearanceObject _appearanceHeader = new AppearanceObject();

        public AcousticResultListView()
        {
            InitializeComponent();
            // A DisposerComponent holding OnDisposing is added to components, which the Dispose
            // override disposes; the null check covers components not yet created.
            if (components == null)
            {
                components = new System.ComponentModel.Container();
            }
            components.Add(new DisposerComponent(OnDisposing));

            _appearanceCell.Options.UseTextOptions = true;
            _appearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            _appearanceCell.BackColor = SystemColors.Window;

            _appearanceHeader.Options.UseTextOptions = true;
            _appearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;

            gridView1.CustomUnboundColumnData += GridView1_CustomUnboundColumnData;
            gridView1.CustomColumnDisplayText += GridView1_CustomColumnDisplayText;
            gridView1.CustomDrawCell += GridView1_CustomDrawCell;
            gridView1.CustomDrawRowIndicator += GridView1_CustomDrawRowIndicator;
            gridView1.CustomRowFilter += gridView1_CustomRowFilter;
        }

        private void GridView1_CustomUnboundColumnData(object sender, CustomColumnDataEventArgs e)
        {
            if (e.IsGetData)
            {
                try
                {
                    // A cell is picked by the column's AbsoluteIndex into the row list, so column
                    // order must match cell order. With three cells, index 2 is the last that
                    // resolves, and index 3 fails the Count check and is only logged, leaving
                    // e.Value unset.
                    var row = e.Row as List<ResultCellBase>;

                    if (row != null)
                    {
                        if (row.Count >= e.Column.AbsoluteIndex + 1)
                        {
                            var resultCellBase = row[e.Column.AbsoluteIndex];
                            e.Value = resultCellBase;
                        }
                        else
                        {
                            Log.Debug("No column!");
                        }
                    }
                    else
                    {
                        Log.Debug("No row!");
                    }
                }
                catch (Exception ex)
                {
                    // Exceptions are logged and not rethrown, and the cell gets no value.
                    Log.Error(ex);
                }
            }
        }

        private void GridView1_CustomDrawRowIndicator(object sender, RowIndicatorCustomDrawEventArgs e)
        {
            // Gives the indicator column the centred header appearance and no image.
            e.Info.Appearance.Combine(_appearanceHeader);
            e.Info.ImageIndex = -1;
        }

        private void GridView1_CustomColumnDisplayText(object sender, CustomColumnDisplayTextEventArgs e)
        {
            // Null cells read "n/a"; otherwise the text is the cell's Value, so any non-null value
            // here must be a ResultCellBase.
            e.DisplayText = e.Value != null ? (e.Value as ResultCellBase).Value.ToString() : "n/a";
        }

        private void GridView1_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e)
        {
            // The focused cell keeps the grid's own colour, and Color.Empty means the cell has no
            // custom background.
            var isFocused = gridView1.FocusedRowHandle == e.RowHandle && gridView1.FocusedColumn.VisibleIndex == e.Column.VisibleIndex;
            var cell = e.CellValue as ResultCellBase;
            if (cell == null) return;

            if (cell.Background != Color.Empty && !isFocused)
            {
                e.Appearance.BackColor = cell.Background;
            }

            // The error icon needs both the icon and non-blank text, and CalcViewInfo recomputes
            // the cell layout so the icon is placed before drawing.
            if (!string.IsNullOrWhiteSpace(cell.ErrorIconText) && cell.ErrorIcon != null)
            {
                var viewInfo = (e.Cell as GridCellInfo).ViewInfo;
                viewInfo.ErrorIcon = cell.ErrorIcon;
                viewInfo.ErrorIconText = cell.ErrorIconText;
                viewInfo.ShowErrorIcon = true;
                viewInfo.FillBackground = true;
                viewInfo.CalcViewInfo(e.Graphics);
            }
        }

        private void gridView1_CustomRowFilter(object sender, RowFilterEventArgs e)
        {
            // Visibility comes from the view model by data-source row index. Handled is set only
            // for hidden rows, so those are forced out while visible ones still pass through the
            // grid's own filtering.
            e.Visible = _viewModel.ItemVisible(e.ListSourceRow);
            e.Handled = !e.Visible;
        }

        private void ViewModel_Calculated(object sender, EventArgs e)
        {
            // Re-reads the unbound cell values and re-runs the row filter after the model
            // recalculates.
            gridView1.RefreshData();
        }

        public void SetViewModel(AcousticResultListViewModel viewModel)
        {
            // The previous model is unsubscribed here but not disposed; only the model current at
            // disposal is disposed. viewModel must not be null, since it is dereferenced right
            // away.
            _source?.Dispose();

            if (_viewModel != null)
            {
                _viewModel.Calculated -= ViewModel_Calculated;
            }

            _viewModel = viewModel;
            _source = new BindingSource { DataSource = _viewModel };
            _viewModel.Calculated += ViewModel_Calculated;

            // The grid gets its source before the columns are rebuilt, and the first column must
            // exist before AdjustFirstColumnWidth sizes it.
            InitDataBinding();
            InitColumns();
            AdjustFirstColumnWidth();
        }

        /// <summary>
        /// A MaxWidth of 0 lifts the limit set in InitColumns, so BestFit can widen the first
        /// column to its content; that column is also left-aligned, unlike the centred rest.
        /// </summary>
        private void AdjustFirstColumnWidth()
        {
            var mv = gridControlResultList.DefaultView as GridView;
            if (mv == null) return;

            ((GridView)mv).Columns[0].MaxWidth = 0;
            ((GridView)mv).Columns[0].BestFit();
            ((GridView)mv).Columns[0].AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
        }

        private void InitColumns()
        {
            // Every column is dropped and rebuilt on each call.
            var mv = gridControlResultList.DefaultView as GridView;
            if (mv == null) return;

            ((GridView)mv).Columns.Clear();

            using (var g = CreateGraphics())
            {
                foreach (var headerItem in _viewModel.Columns)
                {
                    // Each column is unbound with Object type, so
                    // GridView1_CustomUnboundColumnData supplies its values, and its Tag keeps the
                    // header item.
                    var c = ((GridView)mv).Columns.AddField(headerItem.Name);
                    c.Tag = headerItem;
                    c.VisibleIndex = ((GridView)mv).Columns.Count;
                    c.Visible = headerItem.Visible;
                    c.UnboundType = DevExpress.Data.UnboundColumnType.Object;
                    c.OptionsColumn.AllowEdit = false;
                    c.DisplayFormat.FormatType = DevExpress.Utils.FormatType.None;
                    c.AppearanceCell.Combine(_appearanceCell);
                    c.AppearanceHeader.Combine(_appearanceHeader);

                    // MinWidth is 48 and MaxWidth is the header text width plus 16, but at least
                    // 48: a 60 px header gives 76, while a 20 px header gives 36, raised to 48.
                    int wmin = (int)g.MeasureString(headerItem.Name, this.Font).Width;
                    c.MaxWidth = Math.Max(48, wmin + 16);
                    c.MinWidth = 48;
                }
            }
        }

        private void InitDataBinding()
        {
            DataBindings.Clear();
            // Binds Text to the view model's Caption through the same BindingSource the grid uses.
            DataBindings.Add("Text", _source, nameof(_viewModel.Caption), false, DefaultDataSourceUpdateMode.Default);

            gridControlResultList.DataSource = _source;
        }

        private void OnDisposing(bool disposing)
        {
            // Unsubscribes before disposing the model and nulls each field, so a second call does
            // nothing more.
            if (disposing)
            {
                if (_viewModel != null)
                {
                    _viewModel.Calculated -= ViewModel_Calculated;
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
            // Disposing components also disposes the DisposerComponent registered in the
            // constructor.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            DevExpress.XtraGrid.GridLevelNode gridLevelNode1 = new DevExpress.XtraGrid.GridLevelNode();
            this.gridControlResultList = new DevExpress.XtraGrid.GridControl();
            this.acousticResultListViewModelBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.gridView1 = new DevExpress.XtraGrid.Views.Grid.GridView();
            ((System.ComponentModel.ISupportInitialize)(this.gridControlResultList)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.acousticResultListViewModelBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridView1)).BeginInit();
            this.SuspendLayout();
            this.gridControlResultList.Cursor = System.Windows.Forms.Cursors.Default;
            this.gridControlResultList.DataMember = "RowItems";
            this.gridControlResultList.DataSource = this.acousticResultListViewModelBindingSource;
            this.gridControlResultList.Dock = System.Windows.Forms.DockStyle.Fill;
            gridLevelNode1.RelationName = "Level1";
            this.gridControlResultList.LevelTree.Nodes.AddRange(new DevExpress.XtraGrid.GridLevelNode[] { gridLevelNode1 });
            this.gridControlResultList.Location = new System.Drawing.Point(0, 0);
            this.gridControlResultList.MainView = this.gridView1;
            this.gridControlResultList.Name = "gridControlResultList";
            this.gridControlResultList.Size = new System.Drawing.Size(650, 300);
            this.gridControlResultList.TabIndex = 0;
            this.gridControlResultList.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] { this.gridView1 });
            this.acousticResultListViewModelBindingSource.DataSource = typeof(AcousticResultListViewModel);
            this.gridView1.GridControl = this.gridControlResultList;
            this.gridView1.Name = "gridView1";
            this.gridView1.OptionsBehavior.Editable = false;
            this.gridView1.OptionsBehavior.ReadOnly = true;
            this.gridView1.OptionsCustomization.AllowColumnMoving = false;
            this.gridView1.OptionsCustomization.AllowFilter = false;
            this.gridView1.OptionsCustomization.AllowGroup = false;
            this.gridView1.OptionsCustomization.AllowQuickHideColumns = false;
            this.gridView1.OptionsFilter.AllowColumnMRUFilterList = false;
            this.gridView1.OptionsFilter.AllowFilterEditor = false;
            this.gridView1.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.gridView1.OptionsSelection.EnableAppearanceHideSelection = false;
            this.gridView1.OptionsView.ColumnAutoWidth = false;
            this.gridView1.OptionsView.ShowGroupPanel = false;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.gridControlResultList);
            this.Name = "AcousticResultListView";
            this.Size = new System.Drawing.Size(650, 300);
            ((System.ComponentModel.ISupportInitialize)(this.gridControlResultList)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.acousticResultListViewModelBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridView1)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
