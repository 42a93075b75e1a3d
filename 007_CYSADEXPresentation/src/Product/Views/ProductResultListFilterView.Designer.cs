namespace CYSADEX.Presentation.Product.Views
{
    partial class ProductResultListFilterView
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProductResultListFilterView));
            this.layoutControl1 = new DevExpress.XtraLayout.LayoutControl();
            this.popupContainerControlCladding = new DevExpress.XtraEditors.PopupContainerControl();
            this.productResultListTypeChoiceView1 = new CYSADEX.Presentation.Product.Views.ProductResultListTypeChoiceView();
            this.popupContainerControlSilencers = new DevExpress.XtraEditors.PopupContainerControl();
            this.productResultListFilterComplexView1 = new CYSADEX.Presentation.Product.Views.ProductResultListFilterSilencerView();
            this.calcButton = new DevExpress.XtraEditors.SimpleButton();
            this.popupContainerEditCladding = new DevExpress.XtraEditors.PopupContainerEdit();
            this.popupContainerEditSilencers = new DevExpress.XtraEditors.PopupContainerEdit();
            this.layoutControlGroup1 = new DevExpress.XtraLayout.LayoutControlGroup();
            this.layoutControlItemSilencer = new DevExpress.XtraLayout.LayoutControlItem();
            this.emptySpaceItem1 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.layoutControlItemCladding = new DevExpress.XtraLayout.LayoutControlItem();
            this.calcButtonLayout = new DevExpress.XtraLayout.LayoutControlItem();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).BeginInit();
            this.layoutControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlCladding)).BeginInit();
            this.popupContainerControlCladding.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlSilencers)).BeginInit();
            this.popupContainerControlSilencers.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditCladding.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditSilencers.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroup1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemSilencer)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemCladding)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.calcButtonLayout)).BeginInit();
            this.SuspendLayout();
            // 
            // layoutControl1
            // 
            this.layoutControl1.AutoScroll = false;
            this.layoutControl1.Controls.Add(this.popupContainerControlCladding);
            this.layoutControl1.Controls.Add(this.popupContainerControlSilencers);
            this.layoutControl1.Controls.Add(this.calcButton);
            this.layoutControl1.Controls.Add(this.popupContainerEditCladding);
            this.layoutControl1.Controls.Add(this.popupContainerEditSilencers);
            this.layoutControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.layoutControl1.Location = new System.Drawing.Point(0, 0);
            this.layoutControl1.Name = "layoutControl1";
            this.layoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = new System.Drawing.Rectangle(234, 530, 650, 400);
            this.layoutControl1.Root = this.layoutControlGroup1;
            this.layoutControl1.Size = new System.Drawing.Size(1006, 502);
            this.layoutControl1.TabIndex = 0;
            this.layoutControl1.Text = "layoutControl1";
            // 
            // popupContainerControlCladding
            // 
            this.popupContainerControlCladding.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.popupContainerControlCladding.Controls.Add(this.productResultListTypeChoiceView1);
            this.popupContainerControlCladding.Location = new System.Drawing.Point(627, 101);
            this.popupContainerControlCladding.Name = "popupContainerControlCladding";
            this.popupContainerControlCladding.Size = new System.Drawing.Size(342, 102);
            this.popupContainerControlCladding.TabIndex = 7;
            // 
            // productResultListTypeChoiceView1
            // 
            this.productResultListTypeChoiceView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.productResultListTypeChoiceView1.Location = new System.Drawing.Point(0, 0);
            this.productResultListTypeChoiceView1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.productResultListTypeChoiceView1.MaximumSize = new System.Drawing.Size(0, 100);
            this.productResultListTypeChoiceView1.MinimumSize = new System.Drawing.Size(145, 100);
            this.productResultListTypeChoiceView1.Name = "productResultListTypeChoiceView1";
            this.productResultListTypeChoiceView1.SelectedIndex = CYSADEX.Presentation.Product.Views.ProductResultListTypeChoiceView.CladdingType.NoCladding;
            this.productResultListTypeChoiceView1.Size = new System.Drawing.Size(342, 100);
            this.productResultListTypeChoiceView1.TabIndex = 0;
            // 
            // popupContainerControlSilencers
            // 
            this.popupContainerControlSilencers.Controls.Add(this.productResultListFilterComplexView1);
            this.popupContainerControlSilencers.Location = new System.Drawing.Point(109, 91);
            this.popupContainerControlSilencers.Name = "popupContainerControlSilencers";
            this.popupContainerControlSilencers.Size = new System.Drawing.Size(416, 396);
            this.popupContainerControlSilencers.TabIndex = 6;
            // 
            // productResultListFilterComplexView1
            // 
            this.productResultListFilterComplexView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.productResultListFilterComplexView1.InitSelection = false;
            this.productResultListFilterComplexView1.Location = new System.Drawing.Point(0, 0);
            this.productResultListFilterComplexView1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.productResultListFilterComplexView1.Name = "productResultListFilterComplexView1";
            this.productResultListFilterComplexView1.SelectedIndex = CYSADEX.Presentation.Product.Views.ProductResultListFilterSilencerView.Silencer.NoSilencer;
            this.productResultListFilterComplexView1.Size = new System.Drawing.Size(416, 396);
            this.productResultListFilterComplexView1.TabIndex = 0;
            this.productResultListFilterComplexView1.UpdateSelection = false;
            // 
            // calcButton
            // 
            this.calcButton.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.calcButton.Appearance.Options.UseFont = true;
            this.calcButton.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("calcButton.ImageOptions.Image")));
            this.calcButton.Location = new System.Drawing.Point(12, 66);
            this.calcButton.MaximumSize = new System.Drawing.Size(126, 0);
            this.calcButton.Name = "calcButton";
            this.calcButton.Size = new System.Drawing.Size(126, 22);
            this.calcButton.StyleController = this.layoutControl1;
            this.calcButton.TabIndex = 8;
            this.calcButton.Text = "Calculate";
            this.calcButton.Click += new System.EventHandler(this.calcButton_Click);
            // 
            // popupContainerEditCladding
            // 
            this.popupContainerEditCladding.EditValue = "<Null>";
            this.popupContainerEditCladding.Location = new System.Drawing.Point(108, 36);
            this.popupContainerEditCladding.Name = "popupContainerEditCladding";
            this.popupContainerEditCladding.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.popupContainerEditCladding.Properties.PopupControl = this.popupContainerControlCladding;
            this.popupContainerEditCladding.Properties.UsePopupControlMinSize = true;
            this.popupContainerEditCladding.Size = new System.Drawing.Size(886, 20);
            this.popupContainerEditCladding.StyleController = this.layoutControl1;
            this.popupContainerEditCladding.TabIndex = 5;
            this.popupContainerEditCladding.QueryDisplayText += new DevExpress.XtraEditors.Controls.QueryDisplayTextEventHandler(this.popupContainerEditCladding_QueryDisplayText);
            // 
            // popupContainerEditSilencers
            // 
            this.popupContainerEditSilencers.EditValue = "<Null>";
            this.popupContainerEditSilencers.Location = new System.Drawing.Point(108, 12);
            this.popupContainerEditSilencers.Name = "popupContainerEditSilencers";
            this.popupContainerEditSilencers.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.popupContainerEditSilencers.Properties.PopupControl = this.popupContainerControlSilencers;
            this.popupContainerEditSilencers.Properties.PopupFormSize = new System.Drawing.Size(416, 420);
            this.popupContainerEditSilencers.Properties.PopupSizeable = false;
            this.popupContainerEditSilencers.Properties.PopupWidthMode = DevExpress.XtraEditors.PopupWidthMode.ContentWidth;
            this.popupContainerEditSilencers.Properties.UsePopupControlMinSize = true;
            this.popupContainerEditSilencers.Properties.UseReadOnlyAppearance = false;
            this.popupContainerEditSilencers.Size = new System.Drawing.Size(886, 20);
            this.popupContainerEditSilencers.StyleController = this.layoutControl1;
            this.popupContainerEditSilencers.TabIndex = 4;
            this.popupContainerEditSilencers.QueryDisplayText += new DevExpress.XtraEditors.Controls.QueryDisplayTextEventHandler(this.popupContainerEditSilencers_QueryDisplayText);
            // 
            // layoutControlGroup1
            // 
            this.layoutControlGroup1.BestFitWeight = 110;
            this.layoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
            this.layoutControlGroup1.GroupBordersVisible = false;
            this.layoutControlGroup1.Items.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] {
            this.layoutControlItemSilencer,
            this.emptySpaceItem1,
            this.layoutControlItemCladding,
            this.calcButtonLayout});
            this.layoutControlGroup1.Name = "Root";
            this.layoutControlGroup1.Size = new System.Drawing.Size(1006, 502);
            this.layoutControlGroup1.TextVisible = false;
            // 
            // layoutControlItemSilencer
            // 
            this.layoutControlItemSilencer.Control = this.popupContainerEditSilencers;
            this.layoutControlItemSilencer.Location = new System.Drawing.Point(0, 0);
            this.layoutControlItemSilencer.Name = "layoutControlItem1";
            this.layoutControlItemSilencer.Size = new System.Drawing.Size(986, 24);
            this.layoutControlItemSilencer.TextSize = new System.Drawing.Size(93, 13);
            // 
            // emptySpaceItem1
            // 
            this.emptySpaceItem1.AllowHotTrack = false;
            this.emptySpaceItem1.Location = new System.Drawing.Point(0, 80);
            this.emptySpaceItem1.MinSize = new System.Drawing.Size(104, 24);
            this.emptySpaceItem1.Name = "emptySpaceItem1";
            this.emptySpaceItem1.Size = new System.Drawing.Size(986, 402);
            this.emptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.emptySpaceItem1.TextSize = new System.Drawing.Size(0, 0);
            this.emptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization;
            // 
            // layoutControlItemCladding
            // 
            this.layoutControlItemCladding.Control = this.popupContainerEditCladding;
            this.layoutControlItemCladding.Location = new System.Drawing.Point(0, 24);
            this.layoutControlItemCladding.Name = "layoutControlItem2";
            this.layoutControlItemCladding.Size = new System.Drawing.Size(986, 24);
            this.layoutControlItemCladding.TextSize = new System.Drawing.Size(93, 13);
            // 
            // calcButtonLayout
            // 
            this.calcButtonLayout.Control = this.calcButton;
            this.calcButtonLayout.Location = new System.Drawing.Point(0, 48);
            this.calcButtonLayout.Name = "calcButtonLayout";
            this.calcButtonLayout.Padding = new DevExpress.XtraLayout.Utils.Padding(2, 2, 8, 2);
            this.calcButtonLayout.Size = new System.Drawing.Size(986, 32);
            this.calcButtonLayout.TextSize = new System.Drawing.Size(0, 0);
            this.calcButtonLayout.TextVisible = false;
            // 
            // ProductResultListFilterView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.layoutControl1);
            this.Name = "ProductResultListFilterView";
            this.Size = new System.Drawing.Size(1006, 502);
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).EndInit();
            this.layoutControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlCladding)).EndInit();
            this.popupContainerControlCladding.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlSilencers)).EndInit();
            this.popupContainerControlSilencers.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditCladding.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditSilencers.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroup1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemSilencer)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemCladding)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.calcButtonLayout)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraLayout.LayoutControl layoutControl1;
        private DevExpress.XtraLayout.LayoutControlGroup layoutControlGroup1;
        private DevExpress.XtraEditors.PopupContainerControl popupContainerControlSilencers;
        private ProductResultListFilterSilencerView productResultListFilterComplexView1;
        private DevExpress.XtraEditors.PopupContainerEdit popupContainerEditCladding;
        private DevExpress.XtraEditors.PopupContainerEdit popupContainerEditSilencers;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItemSilencer;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem1;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItemCladding;
        private DevExpress.XtraEditors.PopupContainerControl popupContainerControlCladding;
        private ProductResultListTypeChoiceView productResultListTypeChoiceView1;
        private DevExpress.XtraEditors.SimpleButton calcButton;
        private DevExpress.XtraLayout.LayoutControlItem calcButtonLayout;
    }
}
