namespace CYSADEX.Presentation.Product.Views
{
    partial class ProductResultListFilterMainFilterView
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.layoutControlMain = new DevExpress.XtraLayout.LayoutControl();
            this.productResultListTypeChoiceView1 = new ProductResultListTypeChoiceView();
            this.textEdit1 = new DevExpress.XtraEditors.TextEdit();
            this.groupControlConstruction = new DevExpress.XtraEditors.GroupControl();
            this.checkEditConstructionSTA = new DevExpress.XtraEditors.CheckEdit();
            this.checkEditConstructionGAL = new DevExpress.XtraEditors.CheckEdit();
            this.checkEditConstructionMDF = new DevExpress.XtraEditors.CheckEdit();
            this.groupControlFilterClass = new DevExpress.XtraEditors.GroupControl();
            this.checkEditFilterClassH14 = new DevExpress.XtraEditors.CheckEdit();
            this.checkEditFilterClassH13 = new DevExpress.XtraEditors.CheckEdit();
            this.checkEditFilterClassE11 = new DevExpress.XtraEditors.CheckEdit();
            this.groupControlSeries = new DevExpress.XtraEditors.GroupControl();
            this.checkEditSeriesACF = new DevExpress.XtraEditors.CheckEdit();
            this.checkEditSeriesMFP = new DevExpress.XtraEditors.CheckEdit();
            this.checkEditSeriesMFC = new DevExpress.XtraEditors.CheckEdit();
            this.layoutControlGroupMain = new DevExpress.XtraLayout.LayoutControlGroup();
            this.layoutControlItemSeries = new DevExpress.XtraLayout.LayoutControlItem();
            this.layoutControlItemFilterClass = new DevExpress.XtraLayout.LayoutControlItem();
            this.layoutControlItemConstruction = new DevExpress.XtraLayout.LayoutControlItem();
            this.layoutControlItem1 = new DevExpress.XtraLayout.LayoutControlItem();
            this.layoutControlItem4 = new DevExpress.XtraLayout.LayoutControlItem();
            this.emptySpaceItem1 = new DevExpress.XtraLayout.EmptySpaceItem();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlMain)).BeginInit();
            this.layoutControlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControlConstruction)).BeginInit();
            this.groupControlConstruction.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionSTA.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionGAL.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditConstructionMDF.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControlFilterClass)).BeginInit();
            this.groupControlFilterClass.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassH14.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassH13.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassE11.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControlSeries)).BeginInit();
            this.groupControlSeries.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesACF.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFP.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFC.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroupMain)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemSeries)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemFilterClass)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemConstruction)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).BeginInit();
            this.SuspendLayout();
            // 
            // layoutControlMain
            // 
            this.layoutControlMain.Controls.Add(this.productResultListTypeChoiceView1);
            this.layoutControlMain.Controls.Add(this.textEdit1);
            this.layoutControlMain.Controls.Add(this.groupControlConstruction);
            this.layoutControlMain.Controls.Add(this.groupControlFilterClass);
            this.layoutControlMain.Controls.Add(this.groupControlSeries);
            this.layoutControlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.layoutControlMain.Location = new System.Drawing.Point(0, 0);
            this.layoutControlMain.Name = "layoutControlMain";
            this.layoutControlMain.Root = this.layoutControlGroupMain;
            this.layoutControlMain.Size = new System.Drawing.Size(477, 408);
            this.layoutControlMain.TabIndex = 0;
            this.layoutControlMain.Text = "layoutControl1";
            // 
            // productResultListTypeChoiceView1
            // 
            this.productResultListTypeChoiceView1.Location = new System.Drawing.Point(12, 36);
            this.productResultListTypeChoiceView1.MaximumSize = new System.Drawing.Size(0, 100);
            this.productResultListTypeChoiceView1.MinimumSize = new System.Drawing.Size(145, 100);
            this.productResultListTypeChoiceView1.Name = "productResultListTypeChoiceView1";
            this.productResultListTypeChoiceView1.SelectedIndex = 0;
            this.productResultListTypeChoiceView1.Size = new System.Drawing.Size(453, 100);
            this.productResultListTypeChoiceView1.TabIndex = 11;
            // 
            // textEdit1
            // 
            this.textEdit1.Location = new System.Drawing.Point(12, 12);
            this.textEdit1.Name = "textEdit1";
            this.textEdit1.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.textEdit1.Properties.Appearance.Options.UseFont = true;
            this.textEdit1.Properties.ReadOnly = true;
            this.textEdit1.Size = new System.Drawing.Size(453, 20);
            this.textEdit1.StyleController = this.layoutControlMain;
            this.textEdit1.TabIndex = 8;
            // 
            // groupControlConstruction
            // 
            this.groupControlConstruction.Controls.Add(this.checkEditConstructionSTA);
            this.groupControlConstruction.Controls.Add(this.checkEditConstructionGAL);
            this.groupControlConstruction.Controls.Add(this.checkEditConstructionMDF);
            this.groupControlConstruction.Location = new System.Drawing.Point(240, 246);
            this.groupControlConstruction.Name = "groupControlConstruction";
            this.groupControlConstruction.Size = new System.Drawing.Size(225, 126);
            this.groupControlConstruction.TabIndex = 6;
            this.groupControlConstruction.Text = "Construction";
            // 
            // checkEditConstructionSTA
            // 
            this.checkEditConstructionSTA.Location = new System.Drawing.Point(5, 73);
            this.checkEditConstructionSTA.Name = "checkEditConstructionSTA";
            this.checkEditConstructionSTA.Properties.AutoWidth = true;
            this.checkEditConstructionSTA.Properties.Caption = "STA (MFC, MFP)";
            this.checkEditConstructionSTA.Size = new System.Drawing.Size(101, 20);
            this.checkEditConstructionSTA.TabIndex = 2;
            this.checkEditConstructionSTA.Tag = "STA";
            this.checkEditConstructionSTA.CheckedChanged += new System.EventHandler(this.checkEditConstruction_CheckedChanged);
            // 
            // checkEditConstructionGAL
            // 
            this.checkEditConstructionGAL.Location = new System.Drawing.Point(5, 48);
            this.checkEditConstructionGAL.Name = "checkEditConstructionGAL";
            this.checkEditConstructionGAL.Properties.AutoWidth = true;
            this.checkEditConstructionGAL.Properties.Caption = "GAL (MFC, MFP)";
            this.checkEditConstructionGAL.Size = new System.Drawing.Size(101, 20);
            this.checkEditConstructionGAL.TabIndex = 1;
            this.checkEditConstructionGAL.Tag = "GAL";
            this.checkEditConstructionGAL.CheckedChanged += new System.EventHandler(this.checkEditConstruction_CheckedChanged);
            // 
            // checkEditConstructionMDF
            // 
            this.checkEditConstructionMDF.Location = new System.Drawing.Point(5, 23);
            this.checkEditConstructionMDF.Name = "checkEditConstructionMDF";
            this.checkEditConstructionMDF.Properties.AutoWidth = true;
            this.checkEditConstructionMDF.Properties.Caption = "MDF (MFC, MFP, ACF)";
            this.checkEditConstructionMDF.Size = new System.Drawing.Size(130, 20);
            this.checkEditConstructionMDF.TabIndex = 0;
            this.checkEditConstructionMDF.Tag = "MDF";
            this.checkEditConstructionMDF.CheckedChanged += new System.EventHandler(this.checkEditConstruction_CheckedChanged);
            // 
            // groupControlFilterClass
            // 
            this.groupControlFilterClass.Controls.Add(this.checkEditFilterClassH14);
            this.groupControlFilterClass.Controls.Add(this.checkEditFilterClassH13);
            this.groupControlFilterClass.Controls.Add(this.checkEditFilterClassE11);
            this.groupControlFilterClass.Location = new System.Drawing.Point(12, 246);
            this.groupControlFilterClass.Name = "groupControlFilterClass";
            this.groupControlFilterClass.Size = new System.Drawing.Size(224, 126);
            this.groupControlFilterClass.TabIndex = 5;
            this.groupControlFilterClass.Text = "Filter class";
            // 
            // checkEditFilterClassH14
            // 
            this.checkEditFilterClassH14.Location = new System.Drawing.Point(5, 73);
            this.checkEditFilterClassH14.Name = "checkEditFilterClassH14";
            this.checkEditFilterClassH14.Properties.AutoWidth = true;
            this.checkEditFilterClassH14.Properties.Caption = "H14 (MFC, MFP)";
            this.checkEditFilterClassH14.Size = new System.Drawing.Size(101, 20);
            this.checkEditFilterClassH14.TabIndex = 2;
            this.checkEditFilterClassH14.Tag = "H14";
            this.checkEditFilterClassH14.CheckedChanged += new System.EventHandler(this.checkEditFilterClass_CheckedChanged);
            // 
            // checkEditFilterClassH13
            // 
            this.checkEditFilterClassH13.Location = new System.Drawing.Point(5, 48);
            this.checkEditFilterClassH13.Name = "checkEditFilterClassH13";
            this.checkEditFilterClassH13.Properties.AutoWidth = true;
            this.checkEditFilterClassH13.Properties.Caption = "H13 (MFC, MFP)";
            this.checkEditFilterClassH13.Size = new System.Drawing.Size(101, 20);
            this.checkEditFilterClassH13.TabIndex = 1;
            this.checkEditFilterClassH13.Tag = "H13";
            this.checkEditFilterClassH13.CheckedChanged += new System.EventHandler(this.checkEditFilterClass_CheckedChanged);
            // 
            // checkEditFilterClassE11
            // 
            this.checkEditFilterClassE11.Location = new System.Drawing.Point(5, 23);
            this.checkEditFilterClassE11.Name = "checkEditFilterClassE11";
            this.checkEditFilterClassE11.Properties.AutoWidth = true;
            this.checkEditFilterClassE11.Properties.Caption = "E11 (MFC, MFP)";
            this.checkEditFilterClassE11.Size = new System.Drawing.Size(100, 20);
            this.checkEditFilterClassE11.TabIndex = 0;
            this.checkEditFilterClassE11.Tag = "E11";
            this.checkEditFilterClassE11.CheckedChanged += new System.EventHandler(this.checkEditFilterClass_CheckedChanged);
            // 
            // groupControlSeries
            // 
            this.groupControlSeries.Controls.Add(this.checkEditSeriesACF);
            this.groupControlSeries.Controls.Add(this.checkEditSeriesMFP);
            this.groupControlSeries.Controls.Add(this.checkEditSeriesMFC);
            this.groupControlSeries.Location = new System.Drawing.Point(12, 140);
            this.groupControlSeries.Name = "groupControlSeries";
            this.groupControlSeries.Size = new System.Drawing.Size(453, 102);
            this.groupControlSeries.TabIndex = 0;
            this.groupControlSeries.Text = "Series";
            // 
            // checkEditSeriesACF
            // 
            this.checkEditSeriesACF.Location = new System.Drawing.Point(5, 75);
            this.checkEditSeriesACF.Name = "checkEditSeriesACF";
            this.checkEditSeriesACF.Properties.AutoWidth = true;
            this.checkEditSeriesACF.Properties.Caption = "ACF";
            this.checkEditSeriesACF.Size = new System.Drawing.Size(43, 20);
            this.checkEditSeriesACF.TabIndex = 2;
            this.checkEditSeriesACF.Tag = "ACF-2014";
            this.checkEditSeriesACF.CheckedChanged += new System.EventHandler(this.checkEditSeries_CheckedChanged);
            // 
            // checkEditSeriesMFP
            // 
            this.checkEditSeriesMFP.Location = new System.Drawing.Point(5, 49);
            this.checkEditSeriesMFP.Name = "checkEditSeriesMFP";
            this.checkEditSeriesMFP.Properties.AutoWidth = true;
            this.checkEditSeriesMFP.Properties.Caption = "MFP";
            this.checkEditSeriesMFP.Size = new System.Drawing.Size(43, 20);
            this.checkEditSeriesMFP.TabIndex = 1;
            this.checkEditSeriesMFP.Tag = "MFP-2014";
            this.checkEditSeriesMFP.CheckedChanged += new System.EventHandler(this.checkEditSeries_CheckedChanged);
            // 
            // checkEditSeriesMFC
            // 
            this.checkEditSeriesMFC.Location = new System.Drawing.Point(5, 24);
            this.checkEditSeriesMFC.Name = "checkEditSeriesMFC";
            this.checkEditSeriesMFC.Properties.AutoWidth = true;
            this.checkEditSeriesMFC.Properties.Caption = "MFC";
            this.checkEditSeriesMFC.Size = new System.Drawing.Size(44, 20);
            this.checkEditSeriesMFC.TabIndex = 0;
            this.checkEditSeriesMFC.Tag = "MFC-2014";
            this.checkEditSeriesMFC.CheckedChanged += new System.EventHandler(this.checkEditSeries_CheckedChanged);
            // 
            // layoutControlGroupMain
            // 
            this.layoutControlGroupMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
            this.layoutControlGroupMain.GroupBordersVisible = false;
            this.layoutControlGroupMain.Items.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] {
            this.layoutControlItemSeries,
            this.layoutControlItemFilterClass,
            this.layoutControlItemConstruction,
            this.layoutControlItem1,
            this.layoutControlItem4,
            this.emptySpaceItem1});
            this.layoutControlGroupMain.Name = "layoutControlGroupMain";
            this.layoutControlGroupMain.Size = new System.Drawing.Size(477, 408);
            this.layoutControlGroupMain.TextVisible = false;
            // 
            // layoutControlItemSeries
            // 
            this.layoutControlItemSeries.Control = this.groupControlSeries;
            this.layoutControlItemSeries.Location = new System.Drawing.Point(0, 128);
            this.layoutControlItemSeries.MaxSize = new System.Drawing.Size(0, 106);
            this.layoutControlItemSeries.MinSize = new System.Drawing.Size(5, 106);
            this.layoutControlItemSeries.Name = "layoutControlItemSeries";
            this.layoutControlItemSeries.Size = new System.Drawing.Size(457, 106);
            this.layoutControlItemSeries.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItemSeries.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItemSeries.TextVisible = false;
            // 
            // layoutControlItemFilterClass
            // 
            this.layoutControlItemFilterClass.Control = this.groupControlFilterClass;
            this.layoutControlItemFilterClass.Location = new System.Drawing.Point(0, 234);
            this.layoutControlItemFilterClass.MaxSize = new System.Drawing.Size(0, 130);
            this.layoutControlItemFilterClass.MinSize = new System.Drawing.Size(5, 130);
            this.layoutControlItemFilterClass.Name = "layoutControlItemFilterClass";
            this.layoutControlItemFilterClass.Size = new System.Drawing.Size(228, 130);
            this.layoutControlItemFilterClass.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItemFilterClass.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItemFilterClass.TextVisible = false;
            // 
            // layoutControlItemConstruction
            // 
            this.layoutControlItemConstruction.Control = this.groupControlConstruction;
            this.layoutControlItemConstruction.Location = new System.Drawing.Point(228, 234);
            this.layoutControlItemConstruction.MaxSize = new System.Drawing.Size(0, 130);
            this.layoutControlItemConstruction.MinSize = new System.Drawing.Size(5, 130);
            this.layoutControlItemConstruction.Name = "layoutControlItemConstruction";
            this.layoutControlItemConstruction.Size = new System.Drawing.Size(229, 130);
            this.layoutControlItemConstruction.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItemConstruction.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItemConstruction.TextVisible = false;
            // 
            // layoutControlItem1
            // 
            this.layoutControlItem1.Control = this.textEdit1;
            this.layoutControlItem1.Location = new System.Drawing.Point(0, 0);
            this.layoutControlItem1.Name = "layoutControlItem1";
            this.layoutControlItem1.Size = new System.Drawing.Size(457, 24);
            this.layoutControlItem1.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem1.TextVisible = false;
            // 
            // layoutControlItem4
            // 
            this.layoutControlItem4.Control = this.productResultListTypeChoiceView1;
            this.layoutControlItem4.Location = new System.Drawing.Point(0, 24);
            this.layoutControlItem4.Name = "layoutControlItem4";
            this.layoutControlItem4.Size = new System.Drawing.Size(457, 104);
            this.layoutControlItem4.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem4.TextVisible = false;
            // 
            // emptySpaceItem1
            // 
            this.emptySpaceItem1.AllowHotTrack = false;
            this.emptySpaceItem1.Location = new System.Drawing.Point(0, 364);
            this.emptySpaceItem1.Name = "emptySpaceItem1";
            this.emptySpaceItem1.Size = new System.Drawing.Size(457, 24);
            this.emptySpaceItem1.TextSize = new System.Drawing.Size(0, 0);
            // 
            // ProductResultListFilterMainFilterView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.layoutControlMain);
            this.Name = "ProductResultListFilterPreFilterView";
            this.Size = new System.Drawing.Size(477, 408);
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlMain)).EndInit();
            this.layoutControlMain.ResumeLayout(false);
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
            ((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassH14.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassH13.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditFilterClassE11.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControlSeries)).EndInit();
            this.groupControlSeries.ResumeLayout(false);
            this.groupControlSeries.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesACF.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFP.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditSeriesMFC.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroupMain)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemSeries)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemFilterClass)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItemConstruction)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).EndInit();
            this.ResumeLayout(false);
        }

        private DevExpress.XtraLayout.LayoutControl layoutControlMain;
        private DevExpress.XtraEditors.GroupControl groupControlConstruction;
        private DevExpress.XtraEditors.GroupControl groupControlFilterClass;
        private DevExpress.XtraEditors.GroupControl groupControlSeries;
        private DevExpress.XtraEditors.CheckEdit checkEditSeriesACF;
        private DevExpress.XtraEditors.CheckEdit checkEditSeriesMFP;
        private DevExpress.XtraEditors.CheckEdit checkEditSeriesMFC;
        private DevExpress.XtraLayout.LayoutControlGroup layoutControlGroupMain;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItemSeries;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItemFilterClass;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItemConstruction;
        private DevExpress.XtraEditors.CheckEdit checkEditConstructionSTA;
        private DevExpress.XtraEditors.CheckEdit checkEditConstructionGAL;
        private DevExpress.XtraEditors.CheckEdit checkEditConstructionMDF;
        private DevExpress.XtraEditors.CheckEdit checkEditFilterClassH14;
        private DevExpress.XtraEditors.CheckEdit checkEditFilterClassH13;
        private DevExpress.XtraEditors.CheckEdit checkEditFilterClassE11;
        private DevExpress.XtraEditors.TextEdit textEdit1;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem1;
        private ProductResultListTypeChoiceView productResultListTypeChoiceView1;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem4;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem1;
    }
}
