/*
 * A read-only DevExpress grid that shows a result table from an AcousticResultListViewModel.
 * Nothing is bound until SetViewModel is called. SetViewModel builds one unbound object column per
 * view-model header. It then fills each cell with the ResultCellBase at that column's index in the
 * row's list. Custom-draw handlers apply each cell's background and error icon. A custom row
 * filter asks the view model which rows to show, and the Calculated event refreshes the grid.
 * Cleanup runs through a component in the container, which calls OnDisposing.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using CYSADEX.Core.Forms;
using CYSADEX.Presentation.Product.ViewModels;
using NLog;

namespace CYSADEX.Presentation.Win.Views;

public class AcousticResultListView : DevExpress.XtraEditors.XtraUserControl
{
	private AcousticResultListViewModel _viewModel;

	private static readonly ILogger Log = LogManager.GetLogger(typeof(AcousticResultListView).FullName);

	private BindingSource? _source;

	private IContainer components;
	private DevExpress.XtraGrid.GridControl gridControlResultList;
	private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
	private BindingSource acousticResultListViewModelBindingSource;
	private AppearanceObject _appearanceCell = new DevExpress.Utils.AppearanceObject();
	private AppearanceObject _appearanceHeader = new DevExpress.Utils.AppearanceObject();

	public AcousticResultListView()
	{
		InitializeComponent();
		if (components == null)
		{
			components = new Container();
		}
		// Dispose disposes the container, and this component then calls OnDisposing, so the view
		// model and appearances are released along with the designer components.
		components.Add(new DisposerComponent(OnDisposing));
		_appearanceCell.Options.UseTextOptions = true;
		_appearanceCell.TextOptions.HAlignment = HorzAlignment.Center;
		_appearanceCell.BackColor = SystemColors.Window;
		_appearanceHeader.Options.UseTextOptions = true;
		_appearanceHeader.TextOptions.HAlignment = HorzAlignment.Center;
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
				if (e.Row is List<ResultCellBase> list)
				{
					// For example, a row list of 3 cells with AbsoluteIndex 2 passes (3 >= 3) and
					// yields list[2]. AbsoluteIndex 3 only logs, leaving the value unset.
					if (list.Count >= e.Column.AbsoluteIndex + 1)
					{
						ResultCellBase resultCellBase = list[e.Column.AbsoluteIndex];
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
			catch (Exception exception)
			{
				Log.Error(exception);
			}
		}
	}

	private void GridView1_CustomDrawRowIndicator(object? sender, RowIndicatorCustomDrawEventArgs e)
	{
		e.Info.Appearance.Combine(_appearanceHeader);
		e.Info.ImageIndex = -1;
	}

	private void GridView1_CustomColumnDisplayText(object sender, CustomColumnDisplayTextEventArgs e)
	{
		// A null cell shows "n/a"; otherwise the display text is the cell's Value.
		e.DisplayText = ((e.Value != null) ? (e.Value as ResultCellBase).Value.ToString() : "n/a");
	}

	private void GridView1_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e)
	{
		// The focused cell is excluded from the custom background so that the grid's focus look
		// stays visible.
		bool isFocusedCell = gridView1.FocusedRowHandle == e.RowHandle && gridView1.FocusedColumn.VisibleIndex == e.Column.VisibleIndex;
		if (!(e.CellValue is ResultCellBase resultCellBase))
		{
			return;
		}
		if (resultCellBase.Background != Color.Empty && !isFocusedCell)
		{
			e.Appearance.BackColor = resultCellBase.Background;
		}
		// The error icon is drawn only when both the text and the icon are present.
		if (string.IsNullOrWhiteSpace(resultCellBase.ErrorIconText) || resultCellBase.ErrorIcon == null)
		{
			return;
		}
		BaseEditViewInfo viewInfo = (e.Cell as GridCellInfo).ViewInfo;
		viewInfo.ErrorIcon = resultCellBase.ErrorIcon;
		viewInfo.ErrorIconText = resultCellBase.ErrorIconText;
		viewInfo.ShowErrorIcon = true;
		viewInfo.FillBackground = true;
		// The layout is recalculated after the icon fields are set, so this draw includes the
		// icon.
		viewInfo.CalcViewInfo(e.Graphics);
	}

	private void gridView1_CustomRowFilter(object sender, RowFilterEventArgs e)
	{
		e.Visible = _viewModel.ItemVisible(e.ListSourceRow);
		// Hidden rows are forced hidden; visible rows leave Handled false and fall back to the
		// grid's own filtering.
		e.Handled = !e.Visible;
	}

	private void ViewModel_Calculated(object sender, EventArgs e)
	{
		gridView1.RefreshData();
	}

	public void SetViewModel(AcousticResultListViewModel viewModel)
	{
		// The previous model is only unsubscribed here, not disposed, so its Calculated event no
		// longer refreshes this grid.
		_source?.Dispose();
		if (_viewModel != null)
		{
			_viewModel.Calculated -= ViewModel_Calculated;
		}
		_viewModel = viewModel;
		_source = new BindingSource
		{
			DataSource = _viewModel
		};
		_viewModel.Calculated += ViewModel_Calculated;
		// The order matters: AdjustFirstColumnWidth indexes Columns[0], which exists only after
		// InitColumns has added at least one header.
		InitDataBinding();
		InitColumns();
		AdjustFirstColumnWidth();
	}

	private void AdjustFirstColumnWidth()
	{
		if (!(gridControlResultList.DefaultView is GridView gridView))
		{
			return;
		}
		// A MaxWidth of 0 removes the cap set in InitColumns, so BestFit can widen the first
		// column to its content.
		gridView.Columns[0].MaxWidth = 0;
		gridView.Columns[0].BestFit();
		gridView.Columns[0].AppearanceCell.TextOptions.HAlignment = HorzAlignment.Near;
	}

	private void InitColumns()
	{
		if (!(gridControlResultList.DefaultView is GridView gridView))
		{
			return;
		}
		gridView.Columns.Clear();
		using Graphics graphics = CreateGraphics();
		foreach (ResultListHeader column in _viewModel.Columns)
		{
			GridColumn gridColumn = gridView.Columns.AddField(column.Name);
			gridColumn.Tag = column;
			// Count already includes the new column, so each column is placed after the ones
			// before it.
			gridColumn.VisibleIndex = gridView.Columns.Count;
			gridColumn.Visible = column.Visible;
			gridColumn.UnboundType = UnboundColumnType.Object;
			gridColumn.OptionsColumn.AllowEdit = false;
			gridColumn.DisplayFormat.FormatType = FormatType.None;
			gridColumn.AppearanceCell.Combine(_appearanceCell);
			gridColumn.AppearanceHeader.Combine(_appearanceHeader);
			int headerWidth = (int)graphics.MeasureString(column.Name, Font).Width;
			// Widths range from 48 up to the header width plus 16. For example, a 60 px header
			// gives a maximum of 76, while a 20 px header gives 36, which is raised to 48.
			gridColumn.MaxWidth = Math.Max(48, headerWidth + 16);
			gridColumn.MinWidth = 48;
		}
	}

	private void InitDataBinding()
	{
		base.DataBindings.Clear();
		base.DataBindings.Add("Text", _source, "Caption", formattingEnabled: false, DataSourceUpdateMode.OnValidation);
		// This replaces the designer's type-only binding source with one that holds the live view
		// model.
		gridControlResultList.DataSource = _source;
	}

	private void OnDisposing(bool disposing)
	{
		// On the finalizer path (false), managed objects are left alone.
		if (!disposing)
		{
			return;
		}
		if (_viewModel != null)
		{
			_viewModel.Calculated -= ViewModel_Calculated;
			// The view model is disposed here, so after SetViewModel this view owns its lifetime.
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

	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		DevExpress.XtraGrid.GridLevelNode gridLevelNode = new DevExpress.XtraGrid.GridLevelNode();
		this.gridControlResultList = new DevExpress.XtraGrid.GridControl();
		this.acousticResultListViewModelBindingSource = new System.Windows.Forms.BindingSource(this.components);
		this.gridView1 = new DevExpress.XtraGrid.Views.Grid.GridView();
		((System.ComponentModel.ISupportInitialize)(this.gridControlResultList)).BeginInit();
		((System.ComponentModel.ISupportInitialize)(this.acousticResultListViewModelBindingSource)).BeginInit();
		((System.ComponentModel.ISupportInitialize)(this.gridView1)).BeginInit();
		this.SuspendLayout();
		// 
		// gridControlResultList
		// 
		this.gridControlResultList.Cursor = System.Windows.Forms.Cursors.Default;
		this.gridControlResultList.DataMember = "RowItems";
		this.gridControlResultList.DataSource = this.acousticResultListViewModelBindingSource;
		this.gridControlResultList.Dock = System.Windows.Forms.DockStyle.Fill;
		gridLevelNode.RelationName = "Level1";
		this.gridControlResultList.LevelTree.Nodes.AddRange(new DevExpress.XtraGrid.GridLevelNode[] {
            gridLevelNode});
		this.gridControlResultList.Location = new System.Drawing.Point(0, 0);
		this.gridControlResultList.MainView = this.gridView1;
		this.gridControlResultList.Name = "gridControlResultList";
		this.gridControlResultList.Size = new System.Drawing.Size(650, 300);
		this.gridControlResultList.TabIndex = 0;
		this.gridControlResultList.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gridView1});
		// 
		// acousticResultListViewModelBindingSource
		// 
		this.acousticResultListViewModelBindingSource.DataSource = typeof(CYSADEX.Presentation.Product.ViewModels.AcousticResultListViewModel);
		// 
		// gridView1
		// 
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
		// 
		// AcousticResultListView
		// 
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
