using System.Windows.Forms;

namespace CYSADEX.Presentation.Product.Views {
    partial class ProductResultListFilterDecentralizedUnitsView{
        /// <summary> 
        /// Erforderliche Designervariable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Verwendete Ressourcen bereinigen.
        /// </summary>
        /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        /// <summary> 
        /// Erforderliche Methode für die Designerunterstützung. 
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.layoutControl1 = new DevExpress.XtraLayout.LayoutControl();
            this.grbWaterVolumeFlow = new System.Windows.Forms.GroupBox();
            this.rbgAirVolumeFlow = new DevExpress.XtraEditors.RadioGroup();
            this.grbTwoPipesChangeOver = new System.Windows.Forms.GroupBox();
            this.chkFourPipeHeating = new DevExpress.XtraEditors.CheckEdit();
            this.chkTwoPipesChangeOver = new DevExpress.XtraEditors.CheckEdit();
            this.grbHeatRecoveryUse = new System.Windows.Forms.GroupBox();
            this.rbgHeatRecoveryUse = new DevExpress.XtraEditors.RadioGroup();
            this.btnCalculate = new DevExpress.XtraEditors.SimpleButton();
            this.grbFanAirVolumeFlow = new System.Windows.Forms.GroupBox();
            this.chkFanAirVolumeFlow4 = new DevExpress.XtraEditors.CheckEdit();
            this.chkFanAirVolumeFlow2 = new DevExpress.XtraEditors.CheckEdit();
            this.chkFanAirVolumeFlow3 = new DevExpress.XtraEditors.CheckEdit();
            this.chkFanAirVolumeFlow1 = new DevExpress.XtraEditors.CheckEdit();
            this.grbHeatRecoveryEfficiency = new System.Windows.Forms.GroupBox();
            this.chkHeatRecovEff4 = new DevExpress.XtraEditors.CheckEdit();
            this.chkHeatRecovEff1 = new DevExpress.XtraEditors.CheckEdit();
            this.chkHeatRecovEff2 = new DevExpress.XtraEditors.CheckEdit();
            this.chkHeatRecovEff3 = new DevExpress.XtraEditors.CheckEdit();
            this.layoutControlItem1 = new DevExpress.XtraLayout.LayoutControlItem();
            this.Root = new DevExpress.XtraLayout.LayoutControlGroup();
            this.layoutControlItem6 = new DevExpress.XtraLayout.LayoutControlItem();
            this.layoutControlItem2 = new DevExpress.XtraLayout.LayoutControlItem();
            this.emptySpaceItem3 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.layoutControlItem4 = new DevExpress.XtraLayout.LayoutControlItem();
            this.layoutControlItem3 = new DevExpress.XtraLayout.LayoutControlItem();
            this.layoutControlItem5 = new DevExpress.XtraLayout.LayoutControlItem();
            this.emptySpaceItem1 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.emptySpaceItem2 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.emptySpaceItem4 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.emptySpaceItem5 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.emptySpaceItem6 = new DevExpress.XtraLayout.EmptySpaceItem();
            this.backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).BeginInit();
            this.layoutControl1.SuspendLayout();
            this.grbWaterVolumeFlow.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.rbgAirVolumeFlow.Properties)).BeginInit();
            this.grbTwoPipesChangeOver.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chkFourPipeHeating.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkTwoPipesChangeOver.Properties)).BeginInit();
            this.grbHeatRecoveryUse.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.rbgHeatRecoveryUse.Properties)).BeginInit();
            this.grbFanAirVolumeFlow.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow4.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow3.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow1.Properties)).BeginInit();
            this.grbHeatRecoveryEfficiency.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff4.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff3.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Root)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem6)).BeginInit();
            this.SuspendLayout();
            // 
            // layoutControl1
            // 
            this.layoutControl1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.layoutControl1.Controls.Add(this.grbWaterVolumeFlow);
            this.layoutControl1.Controls.Add(this.grbTwoPipesChangeOver);
            this.layoutControl1.Controls.Add(this.grbHeatRecoveryUse);
            this.layoutControl1.Controls.Add(this.btnCalculate);
            this.layoutControl1.Controls.Add(this.grbFanAirVolumeFlow);
            this.layoutControl1.Controls.Add(this.grbHeatRecoveryEfficiency);
            this.layoutControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.layoutControl1.HiddenItems.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] {
            this.layoutControlItem1});
            this.layoutControl1.Location = new System.Drawing.Point(0, 0);
            this.layoutControl1.Margin = new System.Windows.Forms.Padding(1);
            this.layoutControl1.Name = "layoutControl1";
            this.layoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = new System.Drawing.Rectangle(3266, 814, 650, 393);
            this.layoutControl1.Root = this.Root;
            this.layoutControl1.Size = new System.Drawing.Size(1401, 115);
            this.layoutControl1.TabIndex = 0;
            this.layoutControl1.Text = "layoutControl1";
            // 
            // grbWaterVolumeFlow
            // 
            this.grbWaterVolumeFlow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.grbWaterVolumeFlow.Controls.Add(this.rbgAirVolumeFlow);
            this.grbWaterVolumeFlow.Location = new System.Drawing.Point(777, 5);
            this.grbWaterVolumeFlow.Name = "grbWaterVolumeFlow";
            this.grbWaterVolumeFlow.Size = new System.Drawing.Size(354, 95);
            this.grbWaterVolumeFlow.TabIndex = 14;
            this.grbWaterVolumeFlow.TabStop = false;
            this.grbWaterVolumeFlow.Text = "Calculation at nominal air volume flow";
            // 
            // rbgAirVolumeFlow
            // 
            this.rbgAirVolumeFlow.EditValue = true;
            this.rbgAirVolumeFlow.Location = new System.Drawing.Point(6, 28);
            this.rbgAirVolumeFlow.Name = "rbgAirVolumeFlow";
            this.rbgAirVolumeFlow.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rbgAirVolumeFlow.Properties.Appearance.ForeColor = System.Drawing.Color.Black;
            this.rbgAirVolumeFlow.Properties.Appearance.Options.UseBackColor = true;
            this.rbgAirVolumeFlow.Properties.Appearance.Options.UseForeColor = true;
            this.rbgAirVolumeFlow.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rbgAirVolumeFlow.Properties.Columns = 1;
            this.rbgAirVolumeFlow.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Default;
            this.rbgAirVolumeFlow.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(true, "with a water volume flow 170 l/h", true, new decimal(new int[] {
                                                          0,
                                                          0,
                                                          0,
                                                          0})),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(true, "with specified supply- and return- temperatures", true, new decimal(new int[] {
                                                              1,
                                                              0,
                                                              0,
                                                              0}))});
            this.rbgAirVolumeFlow.Size = new System.Drawing.Size(338, 45);
            this.rbgAirVolumeFlow.TabIndex = 3;
            this.rbgAirVolumeFlow.SelectedIndexChanged += new System.EventHandler(this.rbgAirVolumeFlow_SelectedIndexChanged);
            // 
            // grbTwoPipesChangeOver
            // 
            this.grbTwoPipesChangeOver.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.grbTwoPipesChangeOver.CausesValidation = false;
            this.grbTwoPipesChangeOver.Controls.Add(this.chkFourPipeHeating);
            this.grbTwoPipesChangeOver.Controls.Add(this.chkTwoPipesChangeOver);
            this.grbTwoPipesChangeOver.Location = new System.Drawing.Point(1135, 5);
            this.grbTwoPipesChangeOver.Name = "grbTwoPipesChangeOver";
            this.grbTwoPipesChangeOver.Size = new System.Drawing.Size(261, 95);
            this.grbTwoPipesChangeOver.TabIndex = 15;
            this.grbTwoPipesChangeOver.TabStop = false;
            this.grbTwoPipesChangeOver.Text = "Cooling/Heating";
            // 
            // chkFourPipeHeating
            // 
            this.chkFourPipeHeating.Location = new System.Drawing.Point(6, 25);
            this.chkFourPipeHeating.Name = "chkFourPipeHeating";
            this.chkFourPipeHeating.Properties.Caption = "4 pipes cooling and heating";
            this.chkFourPipeHeating.Size = new System.Drawing.Size(162, 20);
            this.chkFourPipeHeating.TabIndex = 1;
            this.chkFourPipeHeating.CheckedChanged += new System.EventHandler(this.chkFourPipeHeating_CheckedChanged);
            // 
            // chkTwoPipesChangeOver
            // 
            this.chkTwoPipesChangeOver.Location = new System.Drawing.Point(6, 46);
            this.chkTwoPipesChangeOver.Name = "chkTwoPipesChangeOver";
            this.chkTwoPipesChangeOver.Properties.Caption = "2 pipes change over";
            this.chkTwoPipesChangeOver.Size = new System.Drawing.Size(162, 20);
            this.chkTwoPipesChangeOver.TabIndex = 0;
            this.chkTwoPipesChangeOver.ToolTip = "If both check boxes deactivated, heating strategy is selected";
            this.chkTwoPipesChangeOver.CheckedChanged += new System.EventHandler(this.chk2PipesChangeOver_CheckedChanged);
            // 
            // grbHeatRecoveryUse
            // 
            this.grbHeatRecoveryUse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.grbHeatRecoveryUse.Controls.Add(this.rbgHeatRecoveryUse);
            this.grbHeatRecoveryUse.Location = new System.Drawing.Point(581, 5);
            this.grbHeatRecoveryUse.Name = "grbHeatRecoveryUse";
            this.grbHeatRecoveryUse.Size = new System.Drawing.Size(192, 95);
            this.grbHeatRecoveryUse.TabIndex = 13;
            this.grbHeatRecoveryUse.TabStop = false;
            this.grbHeatRecoveryUse.Text = "Heat recovery year-round use";
            // 
            // rbgHeatRecoveryUse
            // 
            this.rbgHeatRecoveryUse.EditValue = true;
            this.rbgHeatRecoveryUse.Location = new System.Drawing.Point(2, 26);
            this.rbgHeatRecoveryUse.Name = "rbgHeatRecoveryUse";
            this.rbgHeatRecoveryUse.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rbgHeatRecoveryUse.Properties.Appearance.ForeColor = System.Drawing.Color.Black;
            this.rbgHeatRecoveryUse.Properties.Appearance.Options.UseBackColor = true;
            this.rbgHeatRecoveryUse.Properties.Appearance.Options.UseForeColor = true;
            this.rbgHeatRecoveryUse.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rbgHeatRecoveryUse.Properties.Columns = 1;
            this.rbgHeatRecoveryUse.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Default;
            this.rbgHeatRecoveryUse.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(true, "without use", true, new decimal(new int[] {
                                                          0,
                                                          0,
                                                          0,
                                                          0}), "rbWithUse"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(true, "with use", true, new decimal(new int[] {
                                                         1,
                                                         0,
                                                         0,
                                                         0}), "rbWithoutUse")});
            this.rbgHeatRecoveryUse.Size = new System.Drawing.Size(168, 47);
            this.rbgHeatRecoveryUse.TabIndex = 2;
            this.rbgHeatRecoveryUse.SelectedIndexChanged += new System.EventHandler(this.rgbHeatRecoveryUse_SelectedIndexChanged);
            // 
            // btnCalculate
            // 
            this.btnCalculate.Location = new System.Drawing.Point(5, 5);
            this.btnCalculate.Margin = new System.Windows.Forms.Padding(1);
            this.btnCalculate.Name = "btnCalculate";
            this.btnCalculate.Size = new System.Drawing.Size(214, 53);
            this.btnCalculate.StyleController = this.layoutControl1;
            this.btnCalculate.TabIndex = 10;
            this.btnCalculate.Text = "Calculate";
            this.btnCalculate.Click += new System.EventHandler(this.btnCalculate_Click);
            // 
            // grbFanAirVolumeFlow
            // 
            this.grbFanAirVolumeFlow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.grbFanAirVolumeFlow.Controls.Add(this.chkFanAirVolumeFlow4);
            this.grbFanAirVolumeFlow.Controls.Add(this.chkFanAirVolumeFlow2);
            this.grbFanAirVolumeFlow.Controls.Add(this.chkFanAirVolumeFlow3);
            this.grbFanAirVolumeFlow.Controls.Add(this.chkFanAirVolumeFlow1);
            this.grbFanAirVolumeFlow.Enabled = false;
            this.grbFanAirVolumeFlow.Location = new System.Drawing.Point(532, 5);
            this.grbFanAirVolumeFlow.Name = "grbFanAirVolumeFlow";
            this.grbFanAirVolumeFlow.Size = new System.Drawing.Size(100, 90);
            this.grbFanAirVolumeFlow.TabIndex = 12;
            this.grbFanAirVolumeFlow.TabStop = false;
            this.grbFanAirVolumeFlow.Text = "Fan air volume flow";
            // 
            // chkFanAirVolumeFlow4
            // 
            this.chkFanAirVolumeFlow4.Location = new System.Drawing.Point(62, 49);
            this.chkFanAirVolumeFlow4.Name = "chkFanAirVolumeFlow4";
            this.chkFanAirVolumeFlow4.Properties.Caption = "400";
            this.chkFanAirVolumeFlow4.Size = new System.Drawing.Size(50, 20);
            this.chkFanAirVolumeFlow4.TabIndex = 11;
            this.chkFanAirVolumeFlow4.CheckedChanged += new System.EventHandler(this.chkFanAirVolumeFlow4_CheckedChanged);
            // 
            // chkFanAirVolumeFlow2
            // 
            this.chkFanAirVolumeFlow2.Location = new System.Drawing.Point(62, 30);
            this.chkFanAirVolumeFlow2.Name = "chkFanAirVolumeFlow2";
            this.chkFanAirVolumeFlow2.Properties.Caption = "250";
            this.chkFanAirVolumeFlow2.Size = new System.Drawing.Size(41, 20);
            this.chkFanAirVolumeFlow2.TabIndex = 10;
            this.chkFanAirVolumeFlow2.CheckedChanged += new System.EventHandler(this.chkFanAirVolumeFlow2_CheckedChanged);
            // 
            // chkFanAirVolumeFlow3
            // 
            this.chkFanAirVolumeFlow3.Location = new System.Drawing.Point(6, 49);
            this.chkFanAirVolumeFlow3.Name = "chkFanAirVolumeFlow3";
            this.chkFanAirVolumeFlow3.Properties.Caption = "280";
            this.chkFanAirVolumeFlow3.Size = new System.Drawing.Size(43, 20);
            this.chkFanAirVolumeFlow3.TabIndex = 9;
            this.chkFanAirVolumeFlow3.CheckedChanged += new System.EventHandler(this.chkFanAirVolumeFlow3_CheckedChanged);
            // 
            // chkFanAirVolumeFlow1
            // 
            this.chkFanAirVolumeFlow1.Location = new System.Drawing.Point(6, 30);
            this.chkFanAirVolumeFlow1.Name = "chkFanAirVolumeFlow1";
            this.chkFanAirVolumeFlow1.Properties.Caption = "240";
            this.chkFanAirVolumeFlow1.Size = new System.Drawing.Size(50, 20);
            this.chkFanAirVolumeFlow1.TabIndex = 7;
            this.chkFanAirVolumeFlow1.CheckedChanged += new System.EventHandler(this.chkFanAirVolumeFlow1_CheckedChanged);
            // 
            // grbHeatRecoveryEfficiency
            // 
            this.grbHeatRecoveryEfficiency.Controls.Add(this.chkHeatRecovEff4);
            this.grbHeatRecoveryEfficiency.Controls.Add(this.chkHeatRecovEff1);
            this.grbHeatRecoveryEfficiency.Controls.Add(this.chkHeatRecovEff2);
            this.grbHeatRecoveryEfficiency.Controls.Add(this.chkHeatRecovEff3);
            this.grbHeatRecoveryEfficiency.Location = new System.Drawing.Point(223, 5);
            this.grbHeatRecoveryEfficiency.MinimumSize = new System.Drawing.Size(350, 0);
            this.grbHeatRecoveryEfficiency.Name = "grbHeatRecoveryEfficiency";
            this.grbHeatRecoveryEfficiency.Size = new System.Drawing.Size(354, 95);
            this.grbHeatRecoveryEfficiency.TabIndex = 11;
            this.grbHeatRecoveryEfficiency.TabStop = false;
            this.grbHeatRecoveryEfficiency.Text = "Heat recovery efficiency [%]  / Fan air volume flow [m3/h]";
            this.grbHeatRecoveryEfficiency.Visible = false;
            // 
            // chkHeatRecovEff4
            // 
            this.chkHeatRecovEff4.Location = new System.Drawing.Point(97, 51);
            this.chkHeatRecovEff4.Name = "chkHeatRecovEff4";
            this.chkHeatRecovEff4.Properties.Caption = "84";
            this.chkHeatRecovEff4.Size = new System.Drawing.Size(80, 20);
            this.chkHeatRecovEff4.TabIndex = 7;
            this.chkHeatRecovEff4.CheckedChanged += new System.EventHandler(this.chkHeatRecovEff4_CheckedChanged);
            // 
            // chkHeatRecovEff1
            // 
            this.chkHeatRecovEff1.Enabled = false;
            this.chkHeatRecovEff1.Location = new System.Drawing.Point(7, 30);
            this.chkHeatRecovEff1.Name = "chkHeatRecovEff1";
            this.chkHeatRecovEff1.Properties.Caption = "57";
            this.chkHeatRecovEff1.Size = new System.Drawing.Size(80, 20);
            this.chkHeatRecovEff1.TabIndex = 4;
            this.chkHeatRecovEff1.CheckedChanged += new System.EventHandler(this.chkHeatRecovEff1_CheckedChanged);
            // 
            // chkHeatRecovEff2
            // 
            this.chkHeatRecovEff2.Location = new System.Drawing.Point(97, 30);
            this.chkHeatRecovEff2.Name = "chkHeatRecovEff2";
            this.chkHeatRecovEff2.Properties.Caption = "52";
            this.chkHeatRecovEff2.Size = new System.Drawing.Size(80, 20);
            this.chkHeatRecovEff2.TabIndex = 5;
            this.chkHeatRecovEff2.CheckedChanged += new System.EventHandler(this.chkHeatRecovEff2_CheckedChanged);
            // 
            // chkHeatRecovEff3
            // 
            this.chkHeatRecovEff3.Location = new System.Drawing.Point(7, 51);
            this.chkHeatRecovEff3.Name = "chkHeatRecovEff3";
            this.chkHeatRecovEff3.Properties.Caption = "75";
            this.chkHeatRecovEff3.Size = new System.Drawing.Size(80, 20);
            this.chkHeatRecovEff3.TabIndex = 6;
            this.chkHeatRecovEff3.CheckedChanged += new System.EventHandler(this.chkHeatRecovEff3_CheckedChanged);
            // 
            // layoutControlItem1
            // 
            this.layoutControlItem1.Control = this.grbFanAirVolumeFlow;
            this.layoutControlItem1.Location = new System.Drawing.Point(527, 0);
            this.layoutControlItem1.MinSize = new System.Drawing.Size(104, 24);
            this.layoutControlItem1.Name = "layoutControlItem1";
            this.layoutControlItem1.Size = new System.Drawing.Size(104, 94);
            this.layoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItem1.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem1.TextVisible = false;
            this.layoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never;
            // 
            // Root
            // 
            this.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
            this.Root.GroupBordersVisible = false;
            this.Root.Items.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] {
            this.layoutControlItem6,
            this.layoutControlItem2,
            this.emptySpaceItem3,
            this.layoutControlItem4,
            this.layoutControlItem3,
            this.layoutControlItem5,
            this.emptySpaceItem1,
            this.emptySpaceItem2,
            this.emptySpaceItem4,
            this.emptySpaceItem5,
            this.emptySpaceItem6});
            this.Root.Name = "Root";
            this.Root.Padding = new DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3);
            this.Root.Size = new System.Drawing.Size(1401, 115);
            this.Root.TextVisible = false;
            // 
            // layoutControlItem6
            // 
            this.layoutControlItem6.Control = this.grbHeatRecoveryEfficiency;
            this.layoutControlItem6.Location = new System.Drawing.Point(218, 0);
            this.layoutControlItem6.MinSize = new System.Drawing.Size(104, 24);
            this.layoutControlItem6.Name = "layoutControlItem6";
            this.layoutControlItem6.Size = new System.Drawing.Size(358, 99);
            this.layoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItem6.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem6.TextVisible = false;
            // 
            // layoutControlItem2
            // 
            this.layoutControlItem2.Control = this.btnCalculate;
            this.layoutControlItem2.Location = new System.Drawing.Point(0, 0);
            this.layoutControlItem2.MaxSize = new System.Drawing.Size(218, 57);
            this.layoutControlItem2.MinSize = new System.Drawing.Size(218, 57);
            this.layoutControlItem2.Name = "layoutControlItem2";
            this.layoutControlItem2.Size = new System.Drawing.Size(218, 57);
            this.layoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItem2.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem2.TextVisible = false;
            // 
            // emptySpaceItem3
            // 
            this.emptySpaceItem3.AllowHotTrack = false;
            this.emptySpaceItem3.Location = new System.Drawing.Point(0, 57);
            this.emptySpaceItem3.Name = "emptySpaceItem3";
            this.emptySpaceItem3.Size = new System.Drawing.Size(218, 52);
            this.emptySpaceItem3.TextSize = new System.Drawing.Size(0, 0);
            // 
            // layoutControlItem4
            // 
            this.layoutControlItem4.Control = this.grbHeatRecoveryUse;
            this.layoutControlItem4.Location = new System.Drawing.Point(576, 0);
            this.layoutControlItem4.MinSize = new System.Drawing.Size(104, 24);
            this.layoutControlItem4.Name = "layoutControlItem4";
            this.layoutControlItem4.Size = new System.Drawing.Size(196, 99);
            this.layoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItem4.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem4.TextVisible = false;
            // 
            // layoutControlItem3
            // 
            this.layoutControlItem3.Control = this.grbTwoPipesChangeOver;
            this.layoutControlItem3.Location = new System.Drawing.Point(1130, 0);
            this.layoutControlItem3.MinSize = new System.Drawing.Size(104, 24);
            this.layoutControlItem3.Name = "layoutControlItem3";
            this.layoutControlItem3.Size = new System.Drawing.Size(265, 99);
            this.layoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItem3.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem3.TextVisible = false;
            // 
            // layoutControlItem5
            // 
            this.layoutControlItem5.Control = this.grbWaterVolumeFlow;
            this.layoutControlItem5.Location = new System.Drawing.Point(772, 0);
            this.layoutControlItem5.MinSize = new System.Drawing.Size(104, 24);
            this.layoutControlItem5.Name = "layoutControlItem5";
            this.layoutControlItem5.Size = new System.Drawing.Size(358, 99);
            this.layoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom;
            this.layoutControlItem5.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem5.TextVisible = false;
            // 
            // emptySpaceItem1
            // 
            this.emptySpaceItem1.AllowHotTrack = false;
            this.emptySpaceItem1.Location = new System.Drawing.Point(218, 99);
            this.emptySpaceItem1.Name = "emptySpaceItem1";
            this.emptySpaceItem1.Size = new System.Drawing.Size(358, 10);
            this.emptySpaceItem1.TextSize = new System.Drawing.Size(0, 0);
            // 
            // emptySpaceItem2
            // 
            this.emptySpaceItem2.AllowHotTrack = false;
            this.emptySpaceItem2.Location = new System.Drawing.Point(576, 99);
            this.emptySpaceItem2.Name = "emptySpaceItem2";
            this.emptySpaceItem2.Size = new System.Drawing.Size(105, 10);
            this.emptySpaceItem2.TextSize = new System.Drawing.Size(0, 0);
            // 
            // emptySpaceItem4
            // 
            this.emptySpaceItem4.AllowHotTrack = false;
            this.emptySpaceItem4.Location = new System.Drawing.Point(681, 99);
            this.emptySpaceItem4.Name = "emptySpaceItem4";
            this.emptySpaceItem4.Size = new System.Drawing.Size(91, 10);
            this.emptySpaceItem4.TextSize = new System.Drawing.Size(0, 0);
            // 
            // emptySpaceItem5
            // 
            this.emptySpaceItem5.AllowHotTrack = false;
            this.emptySpaceItem5.Location = new System.Drawing.Point(772, 99);
            this.emptySpaceItem5.Name = "emptySpaceItem5";
            this.emptySpaceItem5.Size = new System.Drawing.Size(358, 10);
            this.emptySpaceItem5.TextSize = new System.Drawing.Size(0, 0);
            // 
            // emptySpaceItem6
            // 
            this.emptySpaceItem6.AllowHotTrack = false;
            this.emptySpaceItem6.Location = new System.Drawing.Point(1130, 99);
            this.emptySpaceItem6.Name = "emptySpaceItem6";
            this.emptySpaceItem6.Size = new System.Drawing.Size(265, 10);
            this.emptySpaceItem6.TextSize = new System.Drawing.Size(0, 0);
            // 
            // ProductResultListFilterDecentralizedUnitsView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.AutoSize = true;
            this.Controls.Add(this.layoutControl1);
            this.Name = "ProductResultListFilterDecentralizedUnitsView";
            this.Size = new System.Drawing.Size(1401, 115);
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).EndInit();
            this.layoutControl1.ResumeLayout(false);
            this.grbWaterVolumeFlow.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.rbgAirVolumeFlow.Properties)).EndInit();
            this.grbTwoPipesChangeOver.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.chkFourPipeHeating.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkTwoPipesChangeOver.Properties)).EndInit();
            this.grbHeatRecoveryUse.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.rbgHeatRecoveryUse.Properties)).EndInit();
            this.grbFanAirVolumeFlow.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow4.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow3.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkFanAirVolumeFlow1.Properties)).EndInit();
            this.grbHeatRecoveryEfficiency.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff4.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkHeatRecovEff3.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Root)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem6)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        private DevExpress.XtraLayout.LayoutControl layoutControl1;
        private DevExpress.XtraLayout.LayoutControlGroup Root;
        private DevExpress.XtraEditors.CheckEdit chkHeatRecovEff1;
        private DevExpress.XtraEditors.CheckEdit chkHeatRecovEff3;
        private DevExpress.XtraEditors.CheckEdit chkFanAirVolumeFlow1;
        private DevExpress.XtraEditors.SimpleButton btnCalculate;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem6;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem1;
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private DevExpress.XtraEditors.CheckEdit chkHeatRecovEff2;
        private DevExpress.XtraEditors.CheckEdit chkFanAirVolumeFlow3;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem3;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem2;
        private DevExpress.XtraEditors.CheckEdit chkHeatRecovEff4;
        private DevExpress.XtraEditors.CheckEdit chkFanAirVolumeFlow4;
        private DevExpress.XtraEditors.CheckEdit chkFanAirVolumeFlow2;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem4;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem3;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem5;
        private DevExpress.XtraEditors.RadioGroup rbgHeatRecoveryUse;
        private DevExpress.XtraEditors.RadioGroup rbgAirVolumeFlow;
        private DevExpress.XtraEditors.CheckEdit chkFourPipeHeating;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem1;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem2;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem4;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem5;
        private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem6;
        private GroupBox grbWaterVolumeFlow;
        private GroupBox grbTwoPipesChangeOver;
        private GroupBox grbHeatRecoveryUse;
        private GroupBox grbFanAirVolumeFlow;
        private GroupBox grbHeatRecoveryEfficiency;
        private DevExpress.XtraEditors.CheckEdit chkTwoPipesChangeOver;
    }

}
