namespace CYSADEX.Presentation.Product.Views {
    partial class ProductResultListFilterNEWView {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if(disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProductResultListFilterNEWView));
            DevExpress.XtraEditors.Controls.EditorButtonImageOptions editorButtonImageOptions1 = new DevExpress.XtraEditors.Controls.EditorButtonImageOptions();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject1 = new DevExpress.Utils.SerializableAppearanceObject();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject2 = new DevExpress.Utils.SerializableAppearanceObject();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject3 = new DevExpress.Utils.SerializableAppearanceObject();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject4 = new DevExpress.Utils.SerializableAppearanceObject();
            DevExpress.XtraEditors.Controls.EditorButtonImageOptions editorButtonImageOptions2 = new DevExpress.XtraEditors.Controls.EditorButtonImageOptions();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject5 = new DevExpress.Utils.SerializableAppearanceObject();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject6 = new DevExpress.Utils.SerializableAppearanceObject();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject7 = new DevExpress.Utils.SerializableAppearanceObject();
            DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject8 = new DevExpress.Utils.SerializableAppearanceObject();
            this.layoutControl1 = new DevExpress.XtraLayout.LayoutControl();
            this.popupContainerControlCladding = new DevExpress.XtraEditors.PopupContainerControl();
            this.popupContainerControlSilencers = new DevExpress.XtraEditors.PopupContainerControl();
            this.productResultListFilterPreFilterView1 = new ProductResultListFilterPreFilterView();
            this.calcButton = new DevExpress.XtraEditors.SimpleButton();
            this.popupContainerEditMainFilter = new DevExpress.XtraEditors.PopupContainerEdit();
            this.popupContainerEditPreFilter = new DevExpress.XtraEditors.PopupContainerEdit();
            this.layoutControlGroup1 = new DevExpress.XtraLayout.LayoutControlGroup();
            this.layoutControlItemPreFilter = new DevExpress.XtraLayout.LayoutControlItem();
            this.emptySpaceItem1 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.layoutControlItemMainFilter = new DevExpress.XtraLayout.LayoutControlItem();
            this.calcButtonLayout = new DevExpress.XtraLayout.LayoutControlItem();
            this.productResultListFilterMainFilterView1 = new ProductResultListFilterMainFilterView();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).BeginInit();
            this.layoutControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlCladding)).BeginInit();
            this.popupContainerControlCladding.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlSilencers)).BeginInit();
            this.popupContainerControlSilencers.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditMainFilter.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditPreFilter.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroup1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemPreFilter)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemMainFilter)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.calcButtonLayout)).BeginInit();
            this.SuspendLayout();
            // 
            // layoutControl1
            // 
            this.layoutControl1.AutoScroll = false;
            this.layoutControl1.Controls.Add(this.popupContainerControlCladding);
            this.layoutControl1.Controls.Add(this.popupContainerControlSilencers);
            this.layoutControl1.Controls.Add(this.calcButton);
            this.layoutControl1.Controls.Add(this.popupContainerEditMainFilter);
            this.layoutControl1.Controls.Add(this.popupContainerEditPreFilter);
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
            this.popupContainerControlCladding.Controls.Add(this.productResultListFilterMainFilterView1);
            this.popupContainerControlCladding.Location = new System.Drawing.Point(580, 95);
            this.popupContainerControlCladding.Name = "popupContainerControlCladding";
            this.popupContainerControlCladding.Size = new System.Drawing.Size(416, 396);
            this.popupContainerControlCladding.TabIndex = 7;
            // 
            // popupContainerControlSilencers
            // 
            this.popupContainerControlSilencers.Controls.Add(this.productResultListFilterPreFilterView1);
            this.popupContainerControlSilencers.Location = new System.Drawing.Point(109, 91);
            this.popupContainerControlSilencers.Name = "popupContainerControlSilencers";
            this.popupContainerControlSilencers.Size = new System.Drawing.Size(416, 396);
            this.popupContainerControlSilencers.TabIndex = 6;
            // 
            // productResultListFilterPreFilterView1
            // 
            this.productResultListFilterPreFilterView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.productResultListFilterPreFilterView1.InitSelection = false;
            this.productResultListFilterPreFilterView1.Location = new System.Drawing.Point(0, 0);
            this.productResultListFilterPreFilterView1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.productResultListFilterPreFilterView1.Name = "productResultListFilterPreFilterView1";
            this.productResultListFilterPreFilterView1.SelectedIndex = 0;
            this.productResultListFilterPreFilterView1.Size = new System.Drawing.Size(416, 396);
            this.productResultListFilterPreFilterView1.TabIndex = 0;
            this.productResultListFilterPreFilterView1.UpdateSelection = false;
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
            // popupContainerEditMainFilter
            // 
            this.popupContainerEditMainFilter.EditValue = "<Null>";
            this.popupContainerEditMainFilter.Location = new System.Drawing.Point(108, 36);
            this.popupContainerEditMainFilter.Name = "popupContainerEditCladding";
            this.popupContainerEditMainFilter.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, true, true, true, editorButtonImageOptions1, new DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject1, serializableAppearanceObject2, serializableAppearanceObject3, serializableAppearanceObject4, "", null, null, DevExpress.Utils.ToolTipAnchor.Default)});
            this.popupContainerEditMainFilter.Properties.PopupControl = this.popupContainerControlCladding;
            this.popupContainerEditMainFilter.Properties.UsePopupControlMinSize = true;
            this.popupContainerEditMainFilter.Size = new System.Drawing.Size(886, 20);
            this.popupContainerEditMainFilter.StyleController = this.layoutControl1;
            this.popupContainerEditMainFilter.TabIndex = 5;
            this.popupContainerEditMainFilter.QueryDisplayText += new DevExpress.XtraEditors.Controls.QueryDisplayTextEventHandler(this.popupContainerEditMainFilter_QueryDisplayText);
            // 
            // popupContainerEditPreFilter
            // 
            this.popupContainerEditPreFilter.EditValue = "<Null>";
            this.popupContainerEditPreFilter.Location = new System.Drawing.Point(108, 12);
            this.popupContainerEditPreFilter.Name = "popupContainerEditSilencers";
            this.popupContainerEditPreFilter.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, true, true, true, editorButtonImageOptions2, new DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject5, serializableAppearanceObject6, serializableAppearanceObject7, serializableAppearanceObject8, "", null, null, DevExpress.Utils.ToolTipAnchor.Default)});
            this.popupContainerEditPreFilter.Properties.PopupControl = this.popupContainerControlSilencers;
            this.popupContainerEditPreFilter.Properties.PopupFormSize = new System.Drawing.Size(416, 420);
            this.popupContainerEditPreFilter.Properties.PopupSizeable = false;
            this.popupContainerEditPreFilter.Properties.PopupWidthMode = DevExpress.XtraEditors.PopupWidthMode.UseEditorWidth;
            this.popupContainerEditPreFilter.Properties.UsePopupControlMinSize = true;
            this.popupContainerEditPreFilter.Properties.UseReadOnlyAppearance = false;
            this.popupContainerEditPreFilter.Size = new System.Drawing.Size(886, 20);
            this.popupContainerEditPreFilter.StyleController = this.layoutControl1;
            this.popupContainerEditPreFilter.TabIndex = 4;
            this.popupContainerEditPreFilter.QueryDisplayText += new DevExpress.XtraEditors.Controls.QueryDisplayTextEventHandler(this.popupContainerEditPreFilter_QueryDisplayText);
            // 
            // layoutControlGroup1
            // 
            this.layoutControlGroup1.BestFitWeight = 110;
            this.layoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
            this.layoutControlGroup1.GroupBordersVisible = false;
            this.layoutControlGroup1.Items.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] {
            this.layoutControlItemPreFilter,
            this.emptySpaceItem1,
            this.layoutControlItemMainFilter,
            this.calcButtonLayout});
            this.layoutControlGroup1.Name = "Root";
            this.layoutControlGroup1.Size = new System.Drawing.Size(1006, 502);
            this.layoutControlGroup1.TextVisible = false;
            // 
            // layoutControlItemPreFilter
            // 
            this.layoutControlItemPreFilter.Control = this.popupContainerEditPreFilter;
            this.layoutControlItemPreFilter.Location = new System.Drawing.Point(0, 0);
            this.layoutControlItemPreFilter.Name = "layoutControlItem1";
            this.layoutControlItemPreFilter.Size = new System.Drawing.Size(986, 24);
            this.layoutControlItemPreFilter.TextSize = new System.Drawing.Size(93, 13);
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
            // layoutControlItemMainFilter
            // 
            this.layoutControlItemMainFilter.Control = this.popupContainerEditMainFilter;
            this.layoutControlItemMainFilter.Location = new System.Drawing.Point(0, 24);
            this.layoutControlItemMainFilter.Name = "layoutControlItem2";
            this.layoutControlItemMainFilter.Size = new System.Drawing.Size(986, 24);
            this.layoutControlItemMainFilter.TextSize = new System.Drawing.Size(93, 13);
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
            // productResultListFilterMainFilterView1
            // 
            this.productResultListFilterMainFilterView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.productResultListFilterMainFilterView1.InitSelection = false;
            this.productResultListFilterMainFilterView1.Location = new System.Drawing.Point(0, 0);
            this.productResultListFilterMainFilterView1.Name = "productResultListFilterMainFilterView1";
            this.productResultListFilterMainFilterView1.SelectedIndex = 0;
            this.productResultListFilterMainFilterView1.Size = new System.Drawing.Size(416, 396);
            this.productResultListFilterMainFilterView1.TabIndex = 0;
            this.productResultListFilterMainFilterView1.UpdateSelection = false;
            // 
            // ProductResultListFilterNEWView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.layoutControl1);
            this.Name = "ProductResultListFilterNEWView";
            this.Size = new System.Drawing.Size(1006, 502);
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).EndInit();
            this.layoutControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlCladding)).EndInit();
            this.popupContainerControlCladding.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerControlSilencers)).EndInit();
            this.popupContainerControlSilencers.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditMainFilter.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.popupContainerEditPreFilter.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroup1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemPreFilter)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemMainFilter)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.calcButtonLayout)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraLayout.LayoutControl layoutControl1;
        private DevExpress.XtraLayout.LayoutControlGroup layoutControlGroup1;
        private DevExpress.XtraEditors.PopupContainerControl popupContainerControlSilencers;
        private ProductResultListFilterPreFilterView productResultListFilterPreFilterView1;
        private DevExpress.XtraEditors.PopupContainerEdit popupContainerEditMainFilter;
        private DevExpress.XtraEditors.PopupContainerEdit popupContainerEditPreFilter;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItemPreFilter;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem1;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItemMainFilter;
        private DevExpress.XtraEditors.PopupContainerControl popupContainerControlCladding;
        private DevExpress.XtraEditors.SimpleButton calcButton;
        private DevExpress.XtraLayout.LayoutControlItem calcButtonLayout;
        private ProductResultListFilterMainFilterView productResultListFilterMainFilterView1;
    }
}
