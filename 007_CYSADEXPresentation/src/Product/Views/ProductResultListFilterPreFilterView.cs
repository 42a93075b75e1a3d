/*
 * A WinForms panel, built on DevExpress, where the user picks which series, filter classes and
 * constructions a result list is pre-filtered by. It has three groups of check boxes under a type
 * choice view. Init binds the view model, hides the groups when pre-filter selection is not
 * allowed, and seeds each box from the view model's allowed lists while InitSelection keeps the
 * handlers quiet. After that, every box change runs its group's handler. The handler undoes a
 * change that would leave the group empty and enables the filter classes and the GAL and STA
 * constructions only while MFC or MFP is checked. It then passes the tags of all checked boxes to
 * UpdatePreFilter.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraLayout;
using DevExpress.XtraLayout.Utils;
using CYSADEX.Presentation.Product.ViewModels;

namespace CYSADEX.Presentation.Product.Views
{
	public class ProductResultListFilterPreFilterView : XtraUserControl
	{
		/// <summary>
		/// The three per-group lists are read only by AvoidNoSelection, to test whether any box in
		/// the group is still checked.
		/// </summary>
		private List<CheckEdit> _checkEditsSeries;

		private List<CheckEdit> _checkEditsFilterClass;

		private List<CheckEdit> _checkEditsConstruction;

		private List<Action> _rules;

		/// <summary>
		/// While true, every CheckedChanged handler does nothing, so Init can set many boxes
		/// without a push to the view model for each one.
		/// </summary>
		private bool _initSelection;

		private bool _updateSelection;

		/// <summary>
		/// Null until Init runs; the handlers call into it without a null check.
		/// </summary>
		private ProductResultListFilterFilterViewModel _viewModel;

		private IContainer components;

		private LayoutControl layoutControlMain;

		private GroupControl groupControlConstruction;

		private GroupControl groupControlFilterClass;

		private GroupControl groupControlSeries;

		private CheckEdit checkEditSeriesACF;

		private CheckEdit checkEditSeriesMFP;

		private CheckEdit checkEditSeriesMFC;

		private LayoutControlGroup layoutControlGroupMain;

		private LayoutControlItem layoutControlItemSeries;

		private LayoutControlItem layoutControlItemFilterClass;

		private LayoutControlItem layoutControlItemConstruction;

		private CheckEdit checkEditConstructionSTA;

		private CheckEdit checkEditConstructionGAL;

		private CheckEdit checkEditConstructionMDF;

		private CheckEdit checkEditFilterClassePM1_90;

		private CheckEdit checkEditFilterClassePM1_65;

		private CheckEdit checkEditFilterClassePM10_55;

		private TextEdit textEdit1;

		private LayoutControlItem layoutControlItem1;

		private ProductResultListTypeChoiceView productResultListTypeChoiceView1;

		private LayoutControlItem layoutControlItem4;

		private EmptySpaceItem emptySpaceItem1;

		/// <summary>
		/// The getter reads the embedded type choice view, but the setter only forwards to the view
		/// model, and before Init it does nothing.
		/// </summary>
		public int SelectedIndex
		{
			get
			{
				return productResultListTypeChoiceView1.SelectedIndex;
			}
			set
			{
				if (_viewModel != null)
				{
					_viewModel.PreFilterSelectedIndex = value;
				}
			}
		}

		public bool InitSelection
		{
			get
			{
				return _initSelection;
			}
			set
			{
				_initSelection = value;
			}
		}

		public bool UpdateSelection
		{
			get
			{
				return _updateSelection;
			}
			set
			{
				_updateSelection = value;
			}
		}

		public ProductResultListFilterPreFilterView()
		{
			InitializeComponent();
			_checkEditsSeries = new List<CheckEdit> { checkEditSeriesMFC, checkEditSeriesMFP, checkEditSeriesACF };
			_checkEditsFilterClass = new List<CheckEdit> { checkEditFilterClassePM10_55, checkEditFilterClassePM1_65, checkEditFilterClassePM1_90 };
			_checkEditsConstruction = new List<CheckEdit> { checkEditConstructionMDF, checkEditConstructionGAL, checkEditConstructionSTA };
		}

		/// <summary>
		/// Must run before the user can toggle boxes, because the handlers need the view model it
		/// stores.
		/// </summary>
		internal void Init(ProductResultListFilterFilterViewModel viewModel)
		{
			_viewModel = viewModel;
			// When the view model does not allow pre-filter selection, all three groups are hidden
			// and only the heading and type choice remain.
			layoutControlItemSeries.Visibility = (_viewModel.CanSelectPreFilter ? LayoutVisibility.Always : LayoutVisibility.Never);
			layoutControlItemFilterClass.Visibility = (_viewModel.CanSelectPreFilter ? LayoutVisibility.Always : LayoutVisibility.Never);
			layoutControlItemConstruction.Visibility = (_viewModel.CanSelectPreFilter ? LayoutVisibility.Always : LayoutVisibility.Never);
			textEdit1.Text = _viewModel.TranslationService.Translate("Which filters should be displayed?");
			groupControlSeries.Text = _viewModel.TranslationService.Translate("Series");
			groupControlFilterClass.Text = _viewModel.TranslationService.Translate("Filter class");
			groupControlConstruction.Text = _viewModel.TranslationService.Translate("Construction");
			productResultListTypeChoiceView1.Init(_viewModel, ProductResultListTypeChoiceView.FilterType.PreFilter);
			// Raised before any Checked assignment and lowered at the end, so none of the
			// assignments below triggers UpdatePreFilter.
			InitSelection = true;
			// Each box is checked only if it is enabled and its Tag is in the view model's allowed
			// list. Here MFC and ACF are disabled, so they start unchecked whatever the list says;
			// only MFP can start checked.
			checkEditSeriesMFC.Enabled = false;
			checkEditSeriesMFC.Checked = checkEditSeriesMFC.Enabled && _viewModel.AllowedPreFilterSeries.Contains(checkEditSeriesMFC.Tag);
			checkEditSeriesMFP.Enabled = true;
			checkEditSeriesMFP.Checked = checkEditSeriesMFP.Enabled && _viewModel.AllowedPreFilterSeries.Contains(checkEditSeriesMFP.Tag);
			checkEditSeriesACF.Enabled = false;
			checkEditSeriesACF.Checked = checkEditSeriesACF.Enabled && _viewModel.AllowedPreFilterSeries.Contains(checkEditSeriesACF.Tag);
			// The filter classes depend on the series set just above. For example, if "MFP-2014"
			// is not in the allowed series, all three filter classes start disabled and unchecked.
			checkEditFilterClassePM10_55.Enabled = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;
			checkEditFilterClassePM10_55.Checked = checkEditFilterClassePM10_55.Enabled && _viewModel.AllowedPreFilterFilterClasses.Contains(checkEditFilterClassePM10_55.Tag);
			checkEditFilterClassePM1_65.Enabled = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;
			checkEditFilterClassePM1_65.Checked = checkEditFilterClassePM1_65.Enabled && _viewModel.AllowedPreFilterFilterClasses.Contains(checkEditFilterClassePM1_65.Tag);
			checkEditFilterClassePM1_90.Enabled = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;
			checkEditFilterClassePM1_90.Checked = checkEditFilterClassePM1_90.Enabled && _viewModel.AllowedPreFilterFilterClasses.Contains(checkEditFilterClassePM1_90.Tag);
			// MDF stays enabled whatever series is chosen; GAL and STA follow the same MFC-or-MFP
			// rule as the filter classes.
			checkEditConstructionMDF.Enabled = true;
			checkEditConstructionMDF.Checked = checkEditConstructionMDF.Enabled && _viewModel.AllowedPreFilterConstructions.Contains(checkEditConstructionMDF.Tag);
			checkEditConstructionGAL.Enabled = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;
			checkEditConstructionGAL.Checked = checkEditConstructionGAL.Enabled && _viewModel.AllowedPreFilterConstructions.Contains(checkEditConstructionGAL.Tag);
			checkEditConstructionSTA.Enabled = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;
			checkEditConstructionSTA.Checked = checkEditConstructionSTA.Enabled && _viewModel.AllowedPreFilterConstructions.Contains(checkEditConstructionSTA.Tag);
			InitSelection = false;
		}

		/// <summary>
		/// Returns the Tag strings of the checked series in a fixed MFC, MFP, ACF order. With only
		/// MFP checked the result is ["MFP-2014"]; with nothing checked it is an empty list. The
		/// two methods below work the same way for their groups.
		/// </summary>
		public List<string> GetAllowedSeries()
		{
			List<string> list = new List<string>();
			if (checkEditSeriesMFC.Checked)
			{
				list.Add(((Control)checkEditSeriesMFC).Tag.ToString());
			}
			if (checkEditSeriesMFP.Checked)
			{
				list.Add(((Control)checkEditSeriesMFP).Tag.ToString());
			}
			if (checkEditSeriesACF.Checked)
			{
				list.Add(((Control)checkEditSeriesACF).Tag.ToString());
			}
			return list;
		}

		public List<string> GetAllowedFilterClasses()
		{
			List<string> list = new List<string>();
			if (checkEditFilterClassePM10_55.Checked)
			{
				list.Add(((Control)checkEditFilterClassePM10_55).Tag.ToString());
			}
			if (checkEditFilterClassePM1_65.Checked)
			{
				list.Add(((Control)checkEditFilterClassePM1_65).Tag.ToString());
			}
			if (checkEditFilterClassePM1_90.Checked)
			{
				list.Add(((Control)checkEditFilterClassePM1_90).Tag.ToString());
			}
			return list;
		}

		public List<string> GetAllowedConstructions()
		{
			List<string> list = new List<string>();
			if (checkEditConstructionMDF.Checked)
			{
				list.Add(((Control)checkEditConstructionMDF).Tag.ToString());
			}
			if (checkEditConstructionGAL.Checked)
			{
				list.Add(((Control)checkEditConstructionGAL).Tag.ToString());
			}
			if (checkEditConstructionSTA.Checked)
			{
				list.Add(((Control)checkEditConstructionSTA).Tag.ToString());
			}
			return list;
		}

		/// <summary>
		/// Flips the sender back when its change left no box in the list checked. Example:
		/// unchecking the last checked series re-checks it, and that assignment can raise
		/// CheckedChanged again.
		/// </summary>
		private void AvoidNoSelection(List<CheckEdit> list, CheckEdit edit)
		{
			if (!InitSelection && edit != null && !list.Any((CheckEdit c) => c.Checked))
			{
				edit.Checked = !edit.Checked;
			}
		}

		private void checkEditSeries_CheckedChanged(object sender, EventArgs e)
		{
			if (!InitSelection)
			{
				AvoidNoSelection(_checkEditsSeries, sender as CheckEdit);
				// Every dependent box is enabled from this flag, and a box that becomes disabled
				// is also unchecked. A box enabled again stays unchecked until the user ticks it.
				bool mfcOrMfpChecked = checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked;
				checkEditFilterClassePM10_55.Enabled = mfcOrMfpChecked;
				checkEditFilterClassePM10_55.Checked = checkEditFilterClassePM10_55.Enabled && checkEditFilterClassePM10_55.Checked;
				((Control)checkEditFilterClassePM1_65).Enabled = mfcOrMfpChecked;
				checkEditFilterClassePM1_65.Checked = ((Control)checkEditFilterClassePM1_65).Enabled && checkEditFilterClassePM1_65.Checked;
				((Control)checkEditFilterClassePM1_90).Enabled = mfcOrMfpChecked;
				checkEditFilterClassePM1_90.Checked = ((Control)checkEditFilterClassePM1_90).Enabled && checkEditFilterClassePM1_90.Checked;
				((Control)checkEditConstructionMDF).Enabled = true;
				checkEditConstructionMDF.Checked = ((Control)checkEditConstructionMDF).Enabled && checkEditConstructionMDF.Checked;
				((Control)checkEditConstructionGAL).Enabled = mfcOrMfpChecked;
				checkEditConstructionGAL.Checked = ((Control)checkEditConstructionGAL).Enabled && checkEditConstructionGAL.Checked;
				((Control)checkEditConstructionSTA).Enabled = mfcOrMfpChecked;
				checkEditConstructionSTA.Checked = ((Control)checkEditConstructionSTA).Enabled && checkEditConstructionSTA.Checked;
				// Runs after all dependent boxes are settled, so the view model gets one
				// consistent snapshot of all three groups.
				_viewModel.UpdatePreFilter(SelectedIndex, GetAllowedSeries(), GetAllowedFilterClasses(), GetAllowedConstructions());
			}
		}

		private void checkEditFilterClass_CheckedChanged(object sender, EventArgs e)
		{
			if (!InitSelection)
			{
				// When neither MFC nor MFP is checked, the series handler clears every filter
				// class. Skipping AvoidNoSelection here keeps that clearing from being flipped
				// back.
				if (checkEditSeriesMFC.Checked || checkEditSeriesMFP.Checked)
				{
					AvoidNoSelection(_checkEditsFilterClass, sender as CheckEdit);
				}
				_viewModel.UpdatePreFilter(SelectedIndex, GetAllowedSeries(), GetAllowedFilterClasses(), GetAllowedConstructions());
			}
		}

		private void checkEditConstruction_CheckedChanged(object sender, EventArgs e)
		{
			if (!InitSelection)
			{
				AvoidNoSelection(_checkEditsConstruction, sender as CheckEdit);
				_viewModel.UpdatePreFilter(SelectedIndex, GetAllowedSeries(), GetAllowedFilterClasses(), GetAllowedConstructions());
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Each check box's Tag holds the string the GetAllowed methods return and the Init lookups
		/// match, and each group's boxes share one CheckedChanged handler.
		/// </summary>
		private void InitializeComponent()
		{
			layoutControlMain = new DevExpress.XtraLayout.LayoutControl();
			this.productResultListTypeChoiceView1 = new CYSADEX.Presentation.Product.Views.ProductResultListTypeChoiceView();
			this.textEdit1 = new DevExpress.XtraEditors.TextEdit();
			this.groupControlConstruction = new DevExpress.XtraEditors.GroupControl();
			this.checkEditConstructionSTA = new DevExpress.XtraEditors.CheckEdit();
			this.checkEditConstructionGAL = new DevExpress.XtraEditors.CheckEdit();
			this.checkEditConstructionMDF = new DevExpress.XtraEditors.CheckEdit();
			this.groupControlFilterClass = new DevExpress.XtraEditors.GroupControl();
			this.checkEditFilterClassePM1_90 = new DevExpress.XtraEditors.CheckEdit();
			this.checkEditFilterClassePM1_65 = new DevExpress.XtraEditors.CheckEdit();
			this.checkEditFilterClassePM10_55 = new DevExpress.XtraEditors.CheckEdit();
			this.groupControlSeries = new DevExpress.XtraEditors.GroupControl();
			this.checkEditSeriesACF = new DevExpress.XtraEditors.CheckEdit();
			this.checkEditSeriesMFP = new DevExpress.XtraEditors.CheckEdit();
			this.checkEditSeriesMFC = new DevExpress.XtraEditors.CheckEdit();
			layoutControlGroupMain = new DevExpress.XtraLayout.LayoutControlGroup();
			layoutControlItemSeries = new DevExpress.XtraLayout.LayoutControlItem();
			layoutControlItemFilterClass = new DevExpress.XtraLayout.LayoutControlItem();
			layoutControlItemConstruction = new DevExpress.XtraLayout.LayoutControlItem();
			this.layoutControlItem1 = new DevExpress.XtraLayout.LayoutControlItem();
			this.layoutControlItem4 = new DevExpress.XtraLayout.LayoutControlItem();
			this.emptySpaceItem1 = new DevExpress.XtraLayout.EmptySpaceItem();
			((System.ComponentModel.ISupportInitialize)(layoutControlMain)).BeginInit();
			layoutControlMain.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.textEdit1.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControlConstruction)).BeginInit();
			this.groupControlConstruction.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionSTA.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionGAL.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionMDF.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControlFilterClass)).BeginInit();
			this.groupControlFilterClass.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassePM1_90.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassePM1_65.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassePM10_55.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControlSeries)).BeginInit();
			this.groupControlSeries.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesACF.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFP.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFC.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlGroupMain)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlItemSeries)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlItemFilterClass)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlItemConstruction)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.layoutControlItem4)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).BeginInit();
			SuspendLayout();
			layoutControlMain.Controls.Add(productResultListTypeChoiceView1);
			layoutControlMain.Controls.Add(textEdit1);
			layoutControlMain.Controls.Add(groupControlConstruction);
			layoutControlMain.Controls.Add(groupControlFilterClass);
			layoutControlMain.Controls.Add(groupControlSeries);
			layoutControlMain.Dock = System.Windows.Forms.DockStyle.Fill;
			layoutControlMain.Location = new System.Drawing.Point(0, 0);
			layoutControlMain.Name = "layoutControlMain";
			layoutControlMain.Root = layoutControlGroupMain;
			layoutControlMain.Size = new System.Drawing.Size(477, 408);
			layoutControlMain.TabIndex = 0;
			layoutControlMain.Text = "layoutControl1";
			this.productResultListTypeChoiceView1.Location = new System.Drawing.Point(12, 36);
			this.productResultListTypeChoiceView1.MaximumSize = new System.Drawing.Size(0, 100);
			this.productResultListTypeChoiceView1.MinimumSize = new System.Drawing.Size(145, 100);
			this.productResultListTypeChoiceView1.Name = "productResultListTypeChoiceView1";
			this.productResultListTypeChoiceView1.SelectedIndex = 0;
			this.productResultListTypeChoiceView1.Size = new System.Drawing.Size(453, 100);
			this.productResultListTypeChoiceView1.TabIndex = 11;
			this.textEdit1.Location = new System.Drawing.Point(12, 12);
			this.textEdit1.Name = "textEdit1";
			this.textEdit1.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
			this.textEdit1.Properties.Appearance.Options.UseFont = true;
			this.textEdit1.Properties.ReadOnly = true;
			this.textEdit1.Size = new System.Drawing.Size(453, 20);
			this.textEdit1.StyleController = layoutControlMain;
			this.textEdit1.TabIndex = 8;
			this.groupControlConstruction.Controls.Add(checkEditConstructionSTA);
			this.groupControlConstruction.Controls.Add(checkEditConstructionGAL);
			this.groupControlConstruction.Controls.Add(checkEditConstructionMDF);
			this.groupControlConstruction.Location = new System.Drawing.Point(240, 246);
			this.groupControlConstruction.Name = "groupControlConstruction";
			this.groupControlConstruction.Size = new System.Drawing.Size(225, 126);
			this.groupControlConstruction.TabIndex = 6;
			this.groupControlConstruction.Text = "Construction";
			this.checkEditConstructionSTA.Location = new System.Drawing.Point(5, 73);
			this.checkEditConstructionSTA.Name = "checkEditConstructionSTA";
			this.checkEditConstructionSTA.Properties.AutoWidth = true;
			this.checkEditConstructionSTA.Properties.Caption = "STA (MFC, MFP)";
			this.checkEditConstructionSTA.Size = new System.Drawing.Size(101, 20);
			this.checkEditConstructionSTA.TabIndex = 2;
			this.checkEditConstructionSTA.Tag = "STA";
			this.checkEditConstructionSTA.CheckedChanged += new System.EventHandler(checkEditConstruction_CheckedChanged);
			this.checkEditConstructionGAL.Location = new System.Drawing.Point(5, 48);
			this.checkEditConstructionGAL.Name = "checkEditConstructionGAL";
			this.checkEditConstructionGAL.Properties.AutoWidth = true;
			this.checkEditConstructionGAL.Properties.Caption = "GAL (MFC, MFP)";
			this.checkEditConstructionGAL.Size = new System.Drawing.Size(101, 20);
			this.checkEditConstructionGAL.TabIndex = 1;
			this.checkEditConstructionGAL.Tag = "GAL";
			this.checkEditConstructionGAL.CheckedChanged += new System.EventHandler(checkEditConstruction_CheckedChanged);
			this.checkEditConstructionMDF.Location = new System.Drawing.Point(5, 23);
			this.checkEditConstructionMDF.Name = "checkEditConstructionMDF";
			this.checkEditConstructionMDF.Properties.AutoWidth = true;
			this.checkEditConstructionMDF.Properties.Caption = "MDF (MFC, MFP, ACF)";
			this.checkEditConstructionMDF.Size = new System.Drawing.Size(130, 20);
			this.checkEditConstructionMDF.TabIndex = 0;
			this.checkEditConstructionMDF.Tag = "MDF";
			this.checkEditConstructionMDF.CheckedChanged += new System.EventHandler(checkEditConstruction_CheckedChanged);
			this.groupControlFilterClass.Controls.Add(this.checkEditFilterClassePM1_90);
			this.groupControlFilterClass.Controls.Add(this.checkEditFilterClassePM1_65);
			this.groupControlFilterClass.Controls.Add(this.checkEditFilterClassePM10_55);
			this.groupControlFilterClass.Location = new System.Drawing.Point(12, 246);
			this.groupControlFilterClass.Name = "groupControlFilterClass";
			this.groupControlFilterClass.Size = new System.Drawing.Size(224, 126);
			this.groupControlFilterClass.TabIndex = 5;
			this.groupControlFilterClass.Text = "Filter class";
			this.checkEditFilterClassePM1_90.Location = new System.Drawing.Point(5, 73);
			this.checkEditFilterClassePM1_90.Name = "checkEditFilterClassePM1_90";
			this.checkEditFilterClassePM1_90.Properties.AutoWidth = true;
			this.checkEditFilterClassePM1_90.Properties.Caption = "ePM1-90% (MFC, MFP)";
			this.checkEditFilterClassePM1_90.Size = new System.Drawing.Size(135, 20);
			this.checkEditFilterClassePM1_90.TabIndex = 2;
			this.checkEditFilterClassePM1_90.Tag = "ePM1-90%";
			this.checkEditFilterClassePM1_90.CheckedChanged += new System.EventHandler(checkEditFilterClass_CheckedChanged);
			this.checkEditFilterClassePM1_65.Location = new System.Drawing.Point(5, 48);
			this.checkEditFilterClassePM1_65.Name = "checkEditFilterClassePM1_65";
			this.checkEditFilterClassePM1_65.Properties.AutoWidth = true;
			this.checkEditFilterClassePM1_65.Properties.Caption = "ePM1-65% (MFC, MFP)";
			this.checkEditFilterClassePM1_65.Size = new System.Drawing.Size(135, 20);
			this.checkEditFilterClassePM1_65.TabIndex = 1;
			this.checkEditFilterClassePM1_65.Tag = "ePM1-65%";
			this.checkEditFilterClassePM1_65.CheckedChanged += new System.EventHandler(checkEditFilterClass_CheckedChanged);
			this.checkEditFilterClassePM10_55.Location = new System.Drawing.Point(5, 23);
			this.checkEditFilterClassePM10_55.Name = "checkEditFilterClassePM10_55";
			this.checkEditFilterClassePM10_55.Properties.AutoWidth = true;
			this.checkEditFilterClassePM10_55.Properties.Caption = "ePM10-55% (MFC, MFP)";
			this.checkEditFilterClassePM10_55.Size = new System.Drawing.Size(141, 20);
			this.checkEditFilterClassePM10_55.TabIndex = 0;
			this.checkEditFilterClassePM10_55.Tag = "ePM10-55%";
			this.checkEditFilterClassePM10_55.CheckedChanged += new System.EventHandler(checkEditFilterClass_CheckedChanged);
			this.groupControlSeries.Controls.Add(this.checkEditSeriesACF);
			this.groupControlSeries.Controls.Add(this.checkEditSeriesMFP);
			this.groupControlSeries.Controls.Add(this.checkEditSeriesMFC);
			this.groupControlSeries.Location = new System.Drawing.Point(12, 140);
			this.groupControlSeries.Name = "groupControlSeries";
			this.groupControlSeries.Size = new System.Drawing.Size(453, 102);
			this.groupControlSeries.TabIndex = 0;
			this.groupControlSeries.Text = "Series";
			this.checkEditSeriesACF.Location = new System.Drawing.Point(5, 75);
			this.checkEditSeriesACF.Name = "checkEditSeriesACF";
			this.checkEditSeriesACF.Properties.AutoWidth = true;
			this.checkEditSeriesACF.Properties.Caption = "ACF";
			this.checkEditSeriesACF.Size = new System.Drawing.Size(43, 20);
			this.checkEditSeriesACF.TabIndex = 2;
			this.checkEditSeriesACF.Tag = "ACF-2014";
			this.checkEditSeriesACF.CheckedChanged += new System.EventHandler(checkEditSeries_CheckedChanged);
			this.checkEditSeriesMFP.Location = new System.Drawing.Point(5, 49);
			this.checkEditSeriesMFP.Name = "checkEditSeriesMFP";
			this.checkEditSeriesMFP.Properties.AutoWidth = true;
			this.checkEditSeriesMFP.Properties.Caption = "MFP";
			this.checkEditSeriesMFP.Size = new System.Drawing.Size(43, 20);
			this.checkEditSeriesMFP.TabIndex = 1;
			this.checkEditSeriesMFP.Tag = "MFP-2014";
			this.checkEditSeriesMFP.CheckedChanged += new System.EventHandler(checkEditSeries_CheckedChanged);
			this.checkEditSeriesMFC.Location = new System.Drawing.Point(5, 24);
			this.checkEditSeriesMFC.Name = "checkEditSeriesMFC";
			this.checkEditSeriesMFC.Properties.AutoWidth = true;
			this.checkEditSeriesMFC.Properties.Caption = "MFC";
			this.checkEditSeriesMFC.Size = new System.Drawing.Size(44, 20);
			this.checkEditSeriesMFC.TabIndex = 0;
			this.checkEditSeriesMFC.Tag = "MFC-2014";
			this.checkEditSeriesMFC.CheckedChanged += new System.EventHandler(checkEditSeries_CheckedChanged);
			layoutControlGroupMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
			layoutControlGroupMain.GroupBordersVisible = false;
			layoutControlGroupMain.Items.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] { layoutControlItemSeries, layoutControlItemFilterClass, layoutControlItemConstruction, this.layoutControlItem1, this.layoutControlItem4, this.emptySpaceItem1 });
			layoutControlGroupMain.Name = "layoutControlGroupMain";
			layoutControlGroupMain.Size = new System.Drawing.Size(477, 408);
			layoutControlGroupMain.TextVisible = false;
			layoutControlItemSeries.Control = groupControlSeries;
			layoutControlItemSeries.Location = new System.Drawing.Point(0, 128);
			layoutControlItemSeries.MaxSize = new System.Drawing.Size(0, 106);
			layoutControlItemSeries.MinSize = new System.Drawing.Size(5, 106);
			layoutControlItemSeries.Name = "layoutControlItemSeries";
			layoutControlItemSeries.Size = new System.Drawing.Size(457, 106);
			layoutControlItemSeries.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
			layoutControlItemSeries.TextSize = new System.Drawing.Size(0, 0);
			layoutControlItemSeries.TextVisible = false;
			layoutControlItemFilterClass.Control = groupControlFilterClass;
			layoutControlItemFilterClass.Location = new System.Drawing.Point(0, 234);
			layoutControlItemFilterClass.MaxSize = new System.Drawing.Size(0, 130);
			layoutControlItemFilterClass.MinSize = new System.Drawing.Size(5, 130);
			layoutControlItemFilterClass.Name = "layoutControlItemFilterClass";
			layoutControlItemFilterClass.Size = new System.Drawing.Size(228, 130);
			layoutControlItemFilterClass.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
			layoutControlItemFilterClass.TextSize = new System.Drawing.Size(0, 0);
			layoutControlItemFilterClass.TextVisible = false;
			layoutControlItemConstruction.Control = groupControlConstruction;
			layoutControlItemConstruction.Location = new System.Drawing.Point(228, 234);
			layoutControlItemConstruction.MaxSize = new System.Drawing.Size(0, 130);
			layoutControlItemConstruction.MinSize = new System.Drawing.Size(5, 130);
			layoutControlItemConstruction.Name = "layoutControlItemConstruction";
			layoutControlItemConstruction.Size = new System.Drawing.Size(229, 130);
			layoutControlItemConstruction.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
			layoutControlItemConstruction.TextSize = new System.Drawing.Size(0, 0);
			layoutControlItemConstruction.TextVisible = false;
			this.layoutControlItem1.Control = this.textEdit1;
			this.layoutControlItem1.Location = new System.Drawing.Point(0, 0);
			this.layoutControlItem1.Name = "layoutControlItem1";
			this.layoutControlItem1.Size = new System.Drawing.Size(457, 24);
			this.layoutControlItem1.TextSize = new System.Drawing.Size(0, 0);
			this.layoutControlItem1.TextVisible = false;
			this.layoutControlItem4.Control = this.productResultListTypeChoiceView1;
			this.layoutControlItem4.Location = new System.Drawing.Point(0, 24);
			this.layoutControlItem4.Name = "layoutControlItem4";
			this.layoutControlItem4.Size = new System.Drawing.Size(457, 104);
			this.layoutControlItem4.TextSize = new System.Drawing.Size(0, 0);
			this.layoutControlItem4.TextVisible = false;
			this.emptySpaceItem1.AllowHotTrack = false;
			this.emptySpaceItem1.Location = new System.Drawing.Point(0, 364);
			this.emptySpaceItem1.Name = "emptySpaceItem1";
			this.emptySpaceItem1.Size = new System.Drawing.Size(457, 24);
			this.emptySpaceItem1.TextSize = new System.Drawing.Size(0, 0);
			base.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			base.Controls.Add(layoutControlMain);
			base.Name = "ProductResultListFilterPreFilterView";
			base.Size = new System.Drawing.Size(477, 408);
			((System.ComponentModel.ISupportInitialize)(layoutControlMain)).EndInit();
			layoutControlMain.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.textEdit1.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControlConstruction)).EndInit();
			this.groupControlConstruction.ResumeLayout(false);
			this.groupControlConstruction.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionSTA.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionGAL.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionMDF.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControlFilterClass)).EndInit();
			this.groupControlFilterClass.ResumeLayout(false);
			this.groupControlFilterClass.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassePM1_90.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassePM1_65.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassePM10_55.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControlSeries)).EndInit();
			this.groupControlSeries.ResumeLayout(false);
			this.groupControlSeries.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesACF.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFP.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFC.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlGroupMain)).EndInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlItemSeries)).EndInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlItemFilterClass)).EndInit();
			((System.ComponentModel.ISupportInitialize)(layoutControlItemConstruction)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.layoutControlItem4)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).EndInit();
			ResumeLayout(false);
		}
	}
}
