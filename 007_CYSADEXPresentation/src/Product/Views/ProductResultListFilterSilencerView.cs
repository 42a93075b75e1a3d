/*
 * Lets the user narrow a silencer result list by series, insulation thickness and length, each a
 * group of check boxes whose Tag strings are the filter keys. The constructor labels the boxes by
 * market area and groups them. Init must run next: it binds the view model, loads the checked
 * state from the view model's allowed key lists and applies the series dependencies. While
 * InitSelection is true the CheckedChanged handlers do nothing. After that, each click keeps its
 * group from becoming empty, applies the series rules and passes the selected index and the three
 * key lists to UpdateSilencer.
 */
#region Imports

using DevExpress.XtraEditors;
using DevExpress.XtraLayout;
using DevExpress.XtraLayout.Utils;

using CYSADEX.Core.CrossPlatform.Transporters;
using CYSADEX.Presentation.Product.ViewModels;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using Tools;

#endregion

namespace CYSADEX.Presentation.Product.Views
{
    public class ProductResultListFilterSilencerView : XtraUserControl
    {
        #region Ctor

        /// <summary>
        /// Captions and groups are set only after InitializeComponent, because that call creates
        /// the boxes and gives them their designer captions. Building the lists earlier would store
        /// null entries.
        /// </summary>
        public ProductResultListFilterSilencerView()
        {
            this.InitializeComponent();

            // The market area name is compared in upper case, so any casing of Germany or
            // Switzerland picks the CA captions, and every other area shows the series as CAH.
            // Only captions change and the Tags stay the same, so the keys sent to the view model
            // do not depend on the country.
            if (SettingsTransporter.GetCountry().Marketarea4Country.ToUpper() == "GERMANY" ||
                SettingsTransporter.GetCountry().Marketarea4Country.ToUpper() == "SWITZERLAND")
            {
                this.checkEditLength0500.Properties.Caption = " 500 mm (CA, CF)";
                this.checkEditLength1000.Properties.Caption = "1000 mm (CA, CF)";
                this.checkEditLength1500.Properties.Caption = "1500 mm (CA, CF)";
                this.checkEditInsulationThickness025.Properties.Caption = " 25 mm (CF)";
                this.checkEditInsulationThickness050.Properties.Caption = " 50 mm (CA, CF)";
                this.checkEditInsulationThickness100.Properties.Caption = "100 mm (CA, CF)";
                this.checkEditSeriesCA.Properties.Caption = "CA";
            }
            else
            {
                this.checkEditLength0500.Properties.Caption = " 500 mm (CAH, CF)";
                this.checkEditLength1000.Properties.Caption = "1000 mm (CAH, CF)";
                this.checkEditLength1500.Properties.Caption = "1500 mm (CAH, CF)";
                this.checkEditInsulationThickness025.Properties.Caption = " 25 mm (CF)";
                this.checkEditInsulationThickness050.Properties.Caption = " 50 mm (CAH, CF)";
                this.checkEditInsulationThickness100.Properties.Caption = "100 mm (CAH, CF)";
                this.checkEditSeriesCA.Properties.Caption = "CAH";
            }

            // These groups let AvoidNoSelection test whether any box of the clicked group is still
            // checked. The length group includes 2000 mm even while that box is disabled.
            this._checkEditsSeries = new List<CheckEdit> { this.checkEditSeriesCA, this.checkEditSeriesCF };
            this._checkEditsLength = new List<CheckEdit> { this.checkEditLength0500, this.checkEditLength1000, this.checkEditLength1500, this.checkEditLength2000 };
            this._checkEditsInsulationThickness = new List<CheckEdit> { this.checkEditInsulationThickness025, this.checkEditInsulationThickness050, this.checkEditInsulationThickness100 };
        }

        #endregion

        #region Fields

        private List<CheckEdit> _checkEditsSeries;
        private List<CheckEdit> _checkEditsLength;
        private List<CheckEdit> _checkEditsInsulationThickness;
        private List<Action> _rules;
        private bool _initSelection;
        private bool _updateSelection;
        /// <summary>
        /// Set by Init, which must run before any box changes, because the handlers use it
        /// directly.
        /// </summary>
        private ProductResultListFilterSilencersViewModel _viewModel;

        #endregion

        #region Methods

        /// <summary>
        /// Order matters here. The child type choice view is set up first. InitSelection then stays
        /// true across every Checked assignment, so none of them runs a handler, AvoidNoSelection
        /// or UpdateSilencer.
        /// </summary>
        internal void Init(ProductResultListFilterSilencersViewModel viewModel)
        {
            this._viewModel = viewModel;

            // When no silencer can be selected, the three filter groups are hidden; the prompt and
            // the type choice stay visible.
            this.layoutControlItemSeries.Visibility = !this._viewModel.CanSelectSilencer ? LayoutVisibility.Never : LayoutVisibility.Always;
            this.layoutControlItemInsulationThickness.Visibility = !this._viewModel.CanSelectSilencer ? LayoutVisibility.Never : LayoutVisibility.Always;
            this.layoutControlItemLength.Visibility = !this._viewModel.CanSelectSilencer ? LayoutVisibility.Never : LayoutVisibility.Always;

            this.textEdit1.Text = this._viewModel.TranslationService.Translate("Which silencers should be displayed?");
            this.groupControlSeries.Text = this._viewModel.TranslationService.Translate("Series");
            this.groupControlInsulationThickness.Text = this._viewModel.TranslationService.Translate("Insulation thickness");
            this.groupControlLength.Text = this._viewModel.TranslationService.Translate("Length");

            this.productResultListTypeChoiceView1.Init(this._viewModel, ProductResultListTypeChoiceView.FilterType.Silencer);

            this.InitSelection = true;

            // A box starts checked only if its Tag occurs in the matching allowed list. An empty
            // list leaves the whole group unchecked, because AvoidNoSelection is suppressed here.
            this.checkEditSeriesCA.Checked = this._viewModel.AllowedSeries.Contains(this.checkEditSeriesCA.Tag);
            this.checkEditSeriesCF.Checked = this._viewModel.AllowedSeries.Contains(this.checkEditSeriesCF.Tag);
            this.checkEditInsulationThickness025.Checked = this._viewModel.AllowedInsulationThicknessKeys.Contains(this.checkEditInsulationThickness025.Tag);
            this.checkEditInsulationThickness050.Checked = this._viewModel.AllowedInsulationThicknessKeys.Contains(this.checkEditInsulationThickness050.Tag);
            this.checkEditInsulationThickness100.Checked = this._viewModel.AllowedInsulationThicknessKeys.Contains(this.checkEditInsulationThickness100.Tag);
            this.checkEditLength0500.Checked = this._viewModel.AllowedLengthKeys.Contains(this.checkEditLength0500.Tag);
            this.checkEditLength1000.Checked = this._viewModel.AllowedLengthKeys.Contains(this.checkEditLength1000.Tag);
            this.checkEditLength1500.Checked = this._viewModel.AllowedLengthKeys.Contains(this.checkEditLength1500.Tag);
            this.checkEditLength2000.Checked = this._viewModel.AllowedLengthKeys.Contains(this.checkEditLength2000.Tag);

            // These are the series dependencies: 2000 mm and 25 mm are available only with CF, and
            // 100 mm only with CA. A box that gets disabled is also unchecked. For example, with
            // only CA allowed, 2000 mm and 25 mm end up disabled and unchecked even if the view
            // model listed them.
            this.checkEditLength2000.Enabled = this.checkEditSeriesCF.Checked;
            this.checkEditLength2000.Checked = this.checkEditLength2000.Checked && this.checkEditLength2000.Enabled;
            this.checkEditInsulationThickness025.Enabled = this.checkEditSeriesCF.Checked;
            this.checkEditInsulationThickness025.Checked = this.checkEditInsulationThickness025.Checked && this.checkEditInsulationThickness025.Enabled;
            this.checkEditInsulationThickness100.Enabled = this.checkEditSeriesCA.Checked;
            this.checkEditInsulationThickness100.Checked = this.checkEditInsulationThickness100.Checked && this.checkEditInsulationThickness100.Enabled;

            this.InitSelection = false;
        }

        /// <summary>
        /// Each key list holds the Tags of the checked boxes in top-to-bottom order. A group with
        /// nothing checked yields an empty list.
        /// </summary>
        public List<string> GetAllowedSeries()
        {
            List<string> keyList = new List<string>();

            if (this.checkEditSeriesCA.Checked)
                keyList.Add(this.checkEditSeriesCA.Tag.ToString());

            if (this.checkEditSeriesCF.Checked)
                keyList.Add(this.checkEditSeriesCF.Tag.ToString());

            return keyList;
        }

        public List<string> GetAllowedInsulationThicknesses()
        {
            List<string> keyList = new List<string>();

            if (this.checkEditInsulationThickness025.Checked)
                keyList.Add(this.checkEditInsulationThickness025.Tag.ToString());

            if (this.checkEditInsulationThickness050.Checked)
                keyList.Add(this.checkEditInsulationThickness050.Tag.ToString());

            if (this.checkEditInsulationThickness100.Checked)
                keyList.Add(this.checkEditInsulationThickness100.Tag.ToString());

            return keyList;
        }

        public List<string> GetAllowedLengths()
        {
            List<string> keyList = new List<string>();

            if (this.checkEditLength0500.Checked)
                keyList.Add(this.checkEditLength0500.Tag.ToString());

            if (this.checkEditLength1000.Checked)
                keyList.Add(this.checkEditLength1000.Tag.ToString());

            if (this.checkEditLength1500.Checked)
                keyList.Add(this.checkEditLength1500.Tag.ToString());

            if (this.checkEditLength2000.Checked)
                keyList.Add(this.checkEditLength2000.Tag.ToString());

            return keyList;
        }

        /// <summary>
        /// Undoes a change that would leave the group with no checked box by flipping the sender
        /// back. For example, unchecking 1000 mm while it is the only checked length re-checks it.
        /// The flip raises CheckedChanged again, so the group's handler runs once more, nested
        /// inside the current one. A sender that is not a CheckEdit arrives as null and is ignored.
        /// </summary>
        private void AvoidNoSelection(List<CheckEdit> list, CheckEdit edit)
        {
            if (this.InitSelection)
                return;

            if (edit != null)
            {
                if (!list.Any(c => c.Checked))
                    edit.Checked = !edit.Checked;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// The getter reads the type choice child view, while the setter only writes to the view
        /// model. A value that is set is therefore not read back here.
        /// </summary>
        /// <summary>
        /// Selection index of the silencer choice; 0 is the choice without silencer.
        /// </summary>
        public static class Silencer
        {
            public const int NoSilencer = 0;
        }

        /// <summary>
        /// Setting this before Init has no effect, because there is no view model yet.
        /// </summary>
        public int SelectedIndex
        {
            get { return this.productResultListTypeChoiceView1.SelectedIndex; }
            set
            {
                if (this._viewModel != null)
                {
                    this._viewModel.SilencerSelectedIndex = value;
                }
            }
        }

        /// <summary>
        /// This guard is read by all three handlers and by AvoidNoSelection. Init raises it while
        /// it loads the state.
        /// </summary>
        public bool InitSelection
        {
            get { return this._initSelection; }
            set { this._initSelection = value; }
        }

        public bool UpdateSelection
        {
            get { return this._updateSelection; }
            set { this._updateSelection = value; }
        }

        #endregion

        /// <summary>
        /// Runs for both series boxes. After the sender is kept from emptying the group, the
        /// dependent boxes are enabled and unchecked as in Init. Each checked series then gets a
        /// default: CA needs one of 500, 1000 or 1500 mm (1000 is chosen) and one of 50 or 100 mm,
        /// and CF needs 25 or 50 mm (50 is chosen in both thickness cases). Example: with CF set
        /// and only 2000 mm and 25 mm checked, checking CA adds 1000 mm and 50 mm.
        /// </summary>
        private void checkEditSeries_CheckedChanged(object sender, EventArgs e)
        {
            if (this.InitSelection)
                return;

            this.AvoidNoSelection(this._checkEditsSeries, sender as CheckEdit);

            this.checkEditLength2000.Enabled = this.checkEditSeriesCF.Checked;
            this.checkEditLength2000.Checked = this.checkEditLength2000.Checked && this.checkEditLength2000.Enabled;
            this.checkEditInsulationThickness025.Enabled = this.checkEditSeriesCF.Checked;
            this.checkEditInsulationThickness025.Checked = this.checkEditInsulationThickness025.Checked && this.checkEditInsulationThickness025.Enabled;
            this.checkEditInsulationThickness100.Enabled = this.checkEditSeriesCA.Checked;
            this.checkEditInsulationThickness100.Checked = this.checkEditInsulationThickness100.Checked && this.checkEditInsulationThickness100.Enabled;

            if (this.checkEditSeriesCA.Checked
                && !this.checkEditLength0500.Checked
                && !this.checkEditLength1000.Checked
                && !this.checkEditLength1500.Checked)
            {
                this.checkEditLength1000.Checked = true;
            }

            if (this.checkEditSeriesCA.Checked
                && !this.checkEditInsulationThickness050.Checked
                && !this.checkEditInsulationThickness100.Checked)
            {
                this.checkEditInsulationThickness050.Checked = true;
            }

            if (this.checkEditSeriesCF.Checked
                && !this.checkEditInsulationThickness025.Checked
                && !this.checkEditInsulationThickness050.Checked)
            {
                this.checkEditInsulationThickness050.Checked = true;
            }

            // Each default set above fires the length or thickness handler, which calls
            // UpdateSilencer itself. This final call runs after all of them, so it carries the
            // settled state.
            this._viewModel.UpdateSilencer(this.SelectedIndex, this.GetAllowedSeries(), this.GetAllowedInsulationThicknesses(), this.GetAllowedLengths());
        }

        /// <summary>
        /// AvoidNoSelection already keeps some length checked, which is enough for CF, but CA also
        /// needs one of 500, 1000 or 1500 mm. For example, with CA set and only 1500 and 2000 mm
        /// checked, unchecking 1500 mm passes AvoidNoSelection, because 2000 mm is still checked,
        /// and then 1000 mm is checked.
        /// </summary>
        private void checkEditLength_CheckedChanged(object sender, EventArgs e)
        {
            if (this.InitSelection)
                return;

            this.AvoidNoSelection(this._checkEditsLength, sender as CheckEdit);

            if (this.checkEditSeriesCA.Checked
                && !this.checkEditLength0500.Checked
                && !this.checkEditLength1000.Checked
                && !this.checkEditLength1500.Checked)
            {
                this.checkEditLength1000.Checked = true;    //for CA-Series exists Length 1000mm for sure
            }

            this._viewModel.UpdateSilencer(this.SelectedIndex, this.GetAllowedSeries(), this.GetAllowedInsulationThicknesses(), this.GetAllowedLengths());
        }

        /// <summary>
        /// Both series rules can apply in one call, and 50 mm, listed for both series in its
        /// caption, is the default for each. Example: with CA and CF set and only 25 and 100 mm
        /// checked, unchecking 25 mm still leaves 100 mm for CA but nothing for CF, so 50 mm is
        /// checked.
        /// </summary>
        private void checkEditInsulationThickness_CheckedChanged(object sender, EventArgs e)
        {
            if (this.InitSelection)
                return;

            this.AvoidNoSelection(this._checkEditsInsulationThickness, sender as CheckEdit);

            if (this.checkEditSeriesCA.Checked
                && !this.checkEditInsulationThickness050.Checked
                && !this.checkEditInsulationThickness100.Checked)
            {
                this.checkEditInsulationThickness050.Checked = true;
            }

            if (this.checkEditSeriesCF.Checked
                && !this.checkEditInsulationThickness025.Checked
                && !this.checkEditInsulationThickness050.Checked)
            {
                this.checkEditInsulationThickness050.Checked = true;
            }

            this._viewModel.UpdateSilencer(this.SelectedIndex, this.GetAllowedSeries(), this.GetAllowedInsulationThicknesses(), this.GetAllowedLengths());
        }

        #region Designer

        /// <summary>
        /// These controls are created by InitializeComponent; the handlers and key getters read the
        /// check edits directly.
        /// </summary>
        private IContainer components;
        private LayoutControl layoutControlMain;
        private GroupControl groupControlInsulationThickness;
        private GroupControl groupControlLength;
        private GroupControl groupControlSeries;
        private CheckEdit checkEditSeriesCF;
        private CheckEdit checkEditSeriesCA;
        private LayoutControlGroup layoutControlGroupMain;
        private LayoutControlItem layoutControlItemSeries;
        private LayoutControlItem layoutControlItemLength;
        private LayoutControlItem layoutControlItemInsulationThickness;
        private CheckEdit checkEditInsulationThickness100;
        private CheckEdit checkEditInsulationThickness050;
        private CheckEdit checkEditInsulationThickness025;
        private CheckEdit checkEditLength2000;
        private CheckEdit checkEditLength1500;
        private CheckEdit checkEditLength1000;
        private CheckEdit checkEditLength0500;
        private TextEdit textEdit1;
        private LayoutControlItem layoutControlItem1;
        private ProductResultListTypeChoiceView productResultListTypeChoiceView1;
        private LayoutControlItem layoutControlItem4;
        private EmptySpaceItem emptySpaceItem1;

        /// <summary>
        /// Disposes the designer container only on an explicit Dispose, not from a finalizer, then
        /// lets the base class release the control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. The Tag set on each box is the key returned by the getters and
        /// matched in Init, and every box in a group is wired to that group's handler. The
        /// constructor later replaces the captions of the 500, 1000 and 1500 mm boxes, the 25, 50
        /// and 100 mm boxes and the CA box.
        /// </summary>
        private void InitializeComponent()
        {
            this.layoutControlMain = new LayoutControl();
            this.productResultListTypeChoiceView1 = new ProductResultListTypeChoiceView();
            this.textEdit1 = new TextEdit();
            this.groupControlInsulationThickness = new GroupControl();
            this.checkEditInsulationThickness100 = new CheckEdit();
            this.checkEditInsulationThickness050 = new CheckEdit();
            this.checkEditInsulationThickness025 = new CheckEdit();
            this.groupControlLength = new GroupControl();
            this.checkEditLength2000 = new CheckEdit();
            this.checkEditLength1500 = new CheckEdit();
            this.checkEditLength1000 = new CheckEdit();
            this.checkEditLength0500 = new CheckEdit();
            this.groupControlSeries = new GroupControl();
            this.checkEditSeriesCF = new CheckEdit();
            this.checkEditSeriesCA = new CheckEdit();
            this.layoutControlGroupMain = new LayoutControlGroup();
            this.layoutControlItemSeries = new LayoutControlItem();
            this.layoutControlItemLength = new LayoutControlItem();
            this.layoutControlItemInsulationThickness = new LayoutControlItem();
            this.layoutControlItem1 = new LayoutControlItem();
            this.layoutControlItem4 = new LayoutControlItem();
            this.emptySpaceItem1 = new EmptySpaceItem();
            ((ISupportInitialize)this.layoutControlMain).BeginInit();
            this.layoutControlMain.SuspendLayout();
            ((ISupportInitialize)this.textEdit1.Properties).BeginInit();
            ((ISupportInitialize)this.groupControlInsulationThickness).BeginInit();
            this.groupControlInsulationThickness.SuspendLayout();
            ((ISupportInitialize)this.checkEditInsulationThickness100.Properties).BeginInit();
            ((ISupportInitialize)this.checkEditInsulationThickness050.Properties).BeginInit();
            ((ISupportInitialize)this.checkEditInsulationThickness025.Properties).BeginInit();
            ((ISupportInitialize)this.groupControlLength).BeginInit();
            this.groupControlLength.SuspendLayout();
            ((ISupportInitialize)this.checkEditLength2000.Properties).BeginInit();
            ((ISupportInitialize)this.checkEditLength1500.Properties).BeginInit();
            ((ISupportInitialize)this.checkEditLength1000.Properties).BeginInit();
            ((ISupportInitialize)this.checkEditLength0500.Properties).BeginInit();
            ((ISupportInitialize)this.groupControlSeries).BeginInit();
            this.groupControlSeries.SuspendLayout();
            ((ISupportInitialize)this.checkEditSeriesCF.Properties).BeginInit();
            ((ISupportInitialize)this.checkEditSeriesCA.Properties).BeginInit();
            ((ISupportInitialize)this.layoutControlGroupMain).BeginInit();
            ((ISupportInitialize)this.layoutControlItemSeries).BeginInit();
            ((ISupportInitialize)this.layoutControlItemLength).BeginInit();
            ((ISupportInitialize)this.layoutControlItemInsulationThickness).BeginInit();
            ((ISupportInitialize)this.layoutControlItem1).BeginInit();
            ((ISupportInitialize)this.layoutControlItem4).BeginInit();
            ((ISupportInitialize)this.emptySpaceItem1).BeginInit();
            this.SuspendLayout();
            // 
            // layoutControlMain
            // 
            this.layoutControlMain.Controls.Add(this.productResultListTypeChoiceView1);
            this.layoutControlMain.Controls.Add(this.textEdit1);
            this.layoutControlMain.Controls.Add(this.groupControlInsulationThickness);
            this.layoutControlMain.Controls.Add(this.groupControlLength);
            this.layoutControlMain.Controls.Add(this.groupControlSeries);
            this.layoutControlMain.Dock = DockStyle.Fill;
            this.layoutControlMain.Location = new Point(0, 0);
            this.layoutControlMain.Name = "layoutControlMain";
            this.layoutControlMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = new Rectangle(2823, 184, 650, 400);
            this.layoutControlMain.Root = this.layoutControlGroupMain;
            this.layoutControlMain.Size = new Size(477, 390);
            this.layoutControlMain.TabIndex = 0;
            this.layoutControlMain.Text = "layoutControl1";
            // 
            // productResultListTypeChoiceView1
            // 
            this.productResultListTypeChoiceView1.Location = new Point(12, 36);
            this.productResultListTypeChoiceView1.MaximumSize = new Size(0, 100);
            this.productResultListTypeChoiceView1.MinimumSize = new Size(145, 100);
            this.productResultListTypeChoiceView1.Name = "productResultListTypeChoiceView1";
            this.productResultListTypeChoiceView1.SelectedIndex = 0;
            this.productResultListTypeChoiceView1.Size = new Size(453, 100);
            this.productResultListTypeChoiceView1.TabIndex = 11;
            // 
            // textEdit1
            // 
            this.textEdit1.Location = new Point(12, 12);
            this.textEdit1.Name = "textEdit1";
            this.textEdit1.Properties.Appearance.Font = new Font("Tahoma", 8.25F, FontStyle.Bold);
            this.textEdit1.Properties.Appearance.Options.UseFont = true;
            this.textEdit1.Properties.ReadOnly = true;
            this.textEdit1.Size = new Size(453, 20);
            this.textEdit1.StyleController = this.layoutControlMain;
            this.textEdit1.TabIndex = 8;
            // 
            // groupControlInsulationThickness
            // 
            this.groupControlInsulationThickness.Controls.Add(this.checkEditInsulationThickness100);
            this.groupControlInsulationThickness.Controls.Add(this.checkEditInsulationThickness050);
            this.groupControlInsulationThickness.Controls.Add(this.checkEditInsulationThickness025);
            this.groupControlInsulationThickness.Location = new Point(240, 221);
            this.groupControlInsulationThickness.Name = "groupControlInsulationThickness";
            this.groupControlInsulationThickness.Size = new Size(225, 126);
            this.groupControlInsulationThickness.TabIndex = 6;
            this.groupControlInsulationThickness.Text = "InsulationThickness";
            // 
            // checkEditInsulationThickness100
            // 
            this.checkEditInsulationThickness100.Location = new Point(5, 73);
            this.checkEditInsulationThickness100.Name = "checkEditInsulationThickness100";
            this.checkEditInsulationThickness100.Properties.AutoWidth = true;
            this.checkEditInsulationThickness100.Properties.Caption = "100 mm (CA)";
            this.checkEditInsulationThickness100.Size = new Size(85, 20);
            this.checkEditInsulationThickness100.TabIndex = 2;
            this.checkEditInsulationThickness100.Tag = "100";
            this.checkEditInsulationThickness100.CheckedChanged += new EventHandler(this.checkEditInsulationThickness_CheckedChanged);
            // 
            // checkEditInsulationThickness050
            // 
            this.checkEditInsulationThickness050.Location = new Point(5, 48);
            this.checkEditInsulationThickness050.Name = "checkEditInsulationThickness050";
            this.checkEditInsulationThickness050.Properties.AutoWidth = true;
            this.checkEditInsulationThickness050.Properties.Caption = "  50 mm (CA, CF)";
            this.checkEditInsulationThickness050.Size = new Size(105, 20);
            this.checkEditInsulationThickness050.TabIndex = 1;
            this.checkEditInsulationThickness050.Tag = "050";
            this.checkEditInsulationThickness050.CheckedChanged += new EventHandler(this.checkEditInsulationThickness_CheckedChanged);
            // 
            // checkEditInsulationThickness025
            // 
            this.checkEditInsulationThickness025.Location = new Point(5, 23);
            this.checkEditInsulationThickness025.Name = "checkEditInsulationThickness025";
            this.checkEditInsulationThickness025.Properties.AutoWidth = true;
            this.checkEditInsulationThickness025.Properties.Caption = "  25 mm (CF)";
            this.checkEditInsulationThickness025.Size = new Size(84, 20);
            this.checkEditInsulationThickness025.TabIndex = 0;
            this.checkEditInsulationThickness025.Tag = "025";
            this.checkEditInsulationThickness025.CheckedChanged += new EventHandler(this.checkEditInsulationThickness_CheckedChanged);
            // 
            // groupControlLength
            // 
            this.groupControlLength.Controls.Add(this.checkEditLength2000);
            this.groupControlLength.Controls.Add(this.checkEditLength1500);
            this.groupControlLength.Controls.Add(this.checkEditLength1000);
            this.groupControlLength.Controls.Add(this.checkEditLength0500);
            this.groupControlLength.Location = new Point(12, 221);
            this.groupControlLength.Name = "groupControlLength";
            this.groupControlLength.Size = new Size(224, 126);
            this.groupControlLength.TabIndex = 5;
            this.groupControlLength.Text = "Length";
            // 
            // checkEditLength2000
            // 
            this.checkEditLength2000.Location = new Point(5, 97);
            this.checkEditLength2000.Name = "checkEditLength2000";
            this.checkEditLength2000.Properties.AutoWidth = true;
            this.checkEditLength2000.Properties.Caption = "2000 mm (CF)";
            this.checkEditLength2000.Size = new Size(90, 20);
            this.checkEditLength2000.TabIndex = 3;
            this.checkEditLength2000.Tag = "2000";
            this.checkEditLength2000.CheckedChanged += new EventHandler(this.checkEditLength_CheckedChanged);
            // 
            // checkEditLength1500
            // 
            this.checkEditLength1500.Location = new Point(5, 73);
            this.checkEditLength1500.Name = "checkEditLength1500";
            this.checkEditLength1500.Properties.AutoWidth = true;
            this.checkEditLength1500.Properties.Caption = "1500 mm (CA, CF)";
            this.checkEditLength1500.Size = new Size(111, 20);
            this.checkEditLength1500.TabIndex = 2;
            this.checkEditLength1500.Tag = "1500";
            this.checkEditLength1500.CheckedChanged += new EventHandler(this.checkEditLength_CheckedChanged);
            // 
            // checkEditLength1000
            // 
            this.checkEditLength1000.Location = new Point(5, 48);
            this.checkEditLength1000.Name = "checkEditLength1000";
            this.checkEditLength1000.Properties.AutoWidth = true;
            this.checkEditLength1000.Properties.Caption = "1000 mm (CA, CF)";
            this.checkEditLength1000.Size = new Size(111, 20);
            this.checkEditLength1000.TabIndex = 1;
            this.checkEditLength1000.Tag = "1000";
            this.checkEditLength1000.CheckedChanged += new EventHandler(this.checkEditLength_CheckedChanged);
            // 
            // checkEditLength0500
            // 
            this.checkEditLength0500.Location = new Point(5, 23);
            this.checkEditLength0500.Name = "checkEditLength0500";
            this.checkEditLength0500.Properties.AutoWidth = true;
            this.checkEditLength0500.Properties.Caption = "  500 mm (CA, CF)";
            this.checkEditLength0500.Size = new Size(111, 20);
            this.checkEditLength0500.TabIndex = 0;
            this.checkEditLength0500.Tag = "500";
            this.checkEditLength0500.CheckedChanged += new EventHandler(this.checkEditLength_CheckedChanged);
            // 
            // groupControlSeries
            // 
            this.groupControlSeries.Controls.Add(this.checkEditSeriesCF);
            this.groupControlSeries.Controls.Add(this.checkEditSeriesCA);
            this.groupControlSeries.Location = new Point(12, 140);
            this.groupControlSeries.Name = "groupControlSeries";
            this.groupControlSeries.Size = new Size(453, 77);
            this.groupControlSeries.TabIndex = 0;
            this.groupControlSeries.Text = "Series";
            // 
            // checkEditSeriesCF
            // 
            this.checkEditSeriesCF.Location = new Point(5, 50);
            this.checkEditSeriesCF.Name = "checkEditSeriesCF";
            this.checkEditSeriesCF.Properties.AutoWidth = true;
            this.checkEditSeriesCF.Properties.Caption = "CF";
            this.checkEditSeriesCF.Size = new Size(36, 20);
            this.checkEditSeriesCF.TabIndex = 2;
            this.checkEditSeriesCF.Tag = "CF-2014";
            this.checkEditSeriesCF.CheckedChanged += new EventHandler(this.checkEditSeries_CheckedChanged);
            // 
            // checkEditSeriesCA
            // 
            this.checkEditSeriesCA.Location = new Point(5, 24);
            this.checkEditSeriesCA.Name = "checkEditSeriesCA";
            this.checkEditSeriesCA.Properties.AutoWidth = true;
            this.checkEditSeriesCA.Properties.Caption = "CA";
            this.checkEditSeriesCA.Size = new Size(37, 20);
            this.checkEditSeriesCA.TabIndex = 0;
            this.checkEditSeriesCA.Tag = "CA-2014_CZ";
            this.checkEditSeriesCA.CheckedChanged += new EventHandler(this.checkEditSeries_CheckedChanged);
            // 
            // layoutControlGroupMain
            // 
            this.layoutControlGroupMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
            this.layoutControlGroupMain.GroupBordersVisible = false;
            this.layoutControlGroupMain.Items.AddRange(new BaseLayoutItem[] {
                this.layoutControlItemSeries,
                this.layoutControlItemLength,
                this.layoutControlItemInsulationThickness,
                this.layoutControlItem1,
                this.layoutControlItem4,
                this.emptySpaceItem1});
            this.layoutControlGroupMain.Name = "Root";
            this.layoutControlGroupMain.Size = new Size(477, 390);
            this.layoutControlGroupMain.TextVisible = false;
            // 
            // layoutControlItemSeries
            // 
            this.layoutControlItemSeries.Control = this.groupControlSeries;
            this.layoutControlItemSeries.Location = new Point(0, 128);
            this.layoutControlItemSeries.MinSize = new Size(5, 5);
            this.layoutControlItemSeries.Name = "layoutControlItemSeries";
            this.layoutControlItemSeries.Size = new Size(457, 81);
            this.layoutControlItemSeries.SizeConstraintsType = SizeConstraintsType.SupportHorzAlignment;
            this.layoutControlItemSeries.TextSize = new Size(0, 0);
            this.layoutControlItemSeries.TextVisible = false;
            // 
            // layoutControlItemLength
            // 
            this.layoutControlItemLength.Control = this.groupControlLength;
            this.layoutControlItemLength.Location = new Point(0, 209);
            this.layoutControlItemLength.MaxSize = new Size(0, 130);
            this.layoutControlItemLength.MinSize = new Size(5, 130);
            this.layoutControlItemLength.Name = "layoutControlItemLength";
            this.layoutControlItemLength.Size = new Size(228, 130);
            this.layoutControlItemLength.SizeConstraintsType = SizeConstraintsType.SupportHorzAlignment;
            this.layoutControlItemLength.TextSize = new Size(0, 0);
            this.layoutControlItemLength.TextVisible = false;
            // 
            // layoutControlItemInsulationThickness
            // 
            this.layoutControlItemInsulationThickness.Control = this.groupControlInsulationThickness;
            this.layoutControlItemInsulationThickness.Location = new Point(228, 209);
            this.layoutControlItemInsulationThickness.MaxSize = new Size(0, 130);
            this.layoutControlItemInsulationThickness.MinSize = new Size(5, 130);
            this.layoutControlItemInsulationThickness.Name = "layoutControlItemInsulationThickness";
            this.layoutControlItemInsulationThickness.Size = new Size(229, 130);
            this.layoutControlItemInsulationThickness.SizeConstraintsType = SizeConstraintsType.SupportHorzAlignment;
            this.layoutControlItemInsulationThickness.TextSize = new Size(0, 0);
            this.layoutControlItemInsulationThickness.TextVisible = false;
            // 
            // layoutControlItem1
            // 
            this.layoutControlItem1.Control = this.textEdit1;
            this.layoutControlItem1.Location = new Point(0, 0);
            this.layoutControlItem1.Name = "layoutControlItem1";
            this.layoutControlItem1.Size = new Size(457, 24);
            this.layoutControlItem1.TextSize = new Size(0, 0);
            this.layoutControlItem1.TextVisible = false;
            // 
            // layoutControlItem4
            // 
            this.layoutControlItem4.Control = this.productResultListTypeChoiceView1;
            this.layoutControlItem4.Location = new Point(0, 24);
            this.layoutControlItem4.Name = "layoutControlItem4";
            this.layoutControlItem4.Size = new Size(457, 104);
            this.layoutControlItem4.TextSize = new Size(0, 0);
            this.layoutControlItem4.TextVisible = false;
            // 
            // emptySpaceItem1
            // 
            this.emptySpaceItem1.AllowHotTrack = false;
            this.emptySpaceItem1.Location = new Point(0, 339);
            this.emptySpaceItem1.Name = "emptySpaceItem1";
            this.emptySpaceItem1.Size = new Size(457, 31);
            this.emptySpaceItem1.TextSize = new Size(0, 0);
            // 
            // ProductResultListFilterSilencerView
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.layoutControlMain);
            this.Name = "ProductResultListFilterSilencerView";
            this.Size = new Size(477, 390);
            ((ISupportInitialize)this.layoutControlMain).EndInit();
            this.layoutControlMain.ResumeLayout(false);
            ((ISupportInitialize)this.textEdit1.Properties).EndInit();
            ((ISupportInitialize)this.groupControlInsulationThickness).EndInit();
            this.groupControlInsulationThickness.ResumeLayout(false);
            this.groupControlInsulationThickness.PerformLayout();
            ((ISupportInitialize)this.checkEditInsulationThickness100.Properties).EndInit();
            ((ISupportInitialize)this.checkEditInsulationThickness050.Properties).EndInit();
            ((ISupportInitialize)this.checkEditInsulationThickness025.Properties).EndInit();
            ((ISupportInitialize)this.groupControlLength).EndInit();
            this.groupControlLength.ResumeLayout(false);
            this.groupControlLength.PerformLayout();
            ((ISupportInitialize)this.checkEditLength2000.Properties).EndInit();
            ((ISupportInitialize)this.checkEditLength1500.Properties).EndInit();
            ((ISupportInitialize)this.checkEditLength1000.Properties).EndInit();
            ((ISupportInitialize)this.checkEditLength0500.Properties).EndInit();
            ((ISupportInitialize)this.groupControlSeries).EndInit();
            this.groupControlSeries.ResumeLayout(false);
            this.groupControlSeries.PerformLayout();
            ((ISupportInitialize)this.checkEditSeriesCF.Properties).EndInit();
            ((ISupportInitialize)this.checkEditSeriesCA.Properties).EndInit();
            ((ISupportInitialize)this.layoutControlGroupMain).EndInit();
            ((ISupportInitialize)this.layoutControlItemSeries).EndInit();
            ((ISupportInitialize)this.layoutControlItemLength).EndInit();
            ((ISupportInitialize)this.layoutControlItemInsulationThickness).EndInit();
            ((ISupportInitialize)this.layoutControlItem1).EndInit();
            ((ISupportInitialize)this.layoutControlItem4).EndInit();
            ((ISupportInitialize)this.emptySpaceItem1).EndInit();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
