namespace CYSADEX.ProductReplicator
{
    partial class ReplicatorInitDialog
    {
        private System.ComponentModel.IContainer components = null;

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
            DevExpress.XtraEditors.DXErrorProvider.ConditionValidationRule conditionValidationRule1 = new DevExpress.XtraEditors.DXErrorProvider.ConditionValidationRule();
            this.flpVolumeFlowValues = new System.Windows.Forms.FlowLayoutPanel();
            this.btnAddVolumeFlowItem = new DevExpress.XtraEditors.SimpleButton();
            this.pnlSelection = new System.Windows.Forms.Panel();
            this.lblVolumeFlowRange = new System.Windows.Forms.Label();
            this.txtValue = new DevExpress.XtraEditors.TextEdit();
            this.rgPreferedNoiseRate = new DevExpress.XtraEditors.RadioGroup();
            this.lblLowNR = new System.Windows.Forms.Label();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.btnOk = new DevExpress.XtraEditors.SimpleButton();
            this.dxvpTargetPropertyValidation = new DevExpress.XtraEditors.DXErrorProvider.DXValidationProvider();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider();
            this.pnlSelection.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtValue.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgPreferedNoiseRate.Properties)).BeginInit();
            this.pnlButtons.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dxvpTargetPropertyValidation)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // flpVolumeFlowValues
            // 
            this.flpVolumeFlowValues.AutoSize = true;
            this.flpVolumeFlowValues.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flpVolumeFlowValues.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpVolumeFlowValues.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flpVolumeFlowValues.Location = new System.Drawing.Point(0, 117);
            this.flpVolumeFlowValues.MinimumSize = new System.Drawing.Size(200, 28);
            this.flpVolumeFlowValues.Name = "flpVolumeFlowValues";
            this.flpVolumeFlowValues.Size = new System.Drawing.Size(224, 28);
            this.flpVolumeFlowValues.TabIndex = 11;
            this.flpVolumeFlowValues.WrapContents = false;
            // 
            // btnAddVolumeFlowItem
            // 
            this.btnAddVolumeFlowItem.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnAddVolumeFlowItem.Location = new System.Drawing.Point(169, 5);
            this.btnAddVolumeFlowItem.Name = "btnAddVolumeFlowItem";
            this.btnAddVolumeFlowItem.Size = new System.Drawing.Size(45, 22);
            this.btnAddVolumeFlowItem.TabIndex = 9;
            this.btnAddVolumeFlowItem.Text = "+";
            this.btnAddVolumeFlowItem.Click += new System.EventHandler(this.addVolumeFlow_Click);
            // 
            // pnlSelection
            // 
            this.pnlSelection.Controls.Add(this.lblVolumeFlowRange);
            this.pnlSelection.Controls.Add(this.txtValue);
            this.pnlSelection.Controls.Add(this.rgPreferedNoiseRate);
            this.pnlSelection.Controls.Add(this.lblLowNR);
            this.pnlSelection.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlSelection.Location = new System.Drawing.Point(0, 0);
            this.pnlSelection.Name = "pnlSelection";
            this.pnlSelection.Padding = new System.Windows.Forms.Padding(5);
            this.pnlSelection.Size = new System.Drawing.Size(224, 117);
            this.pnlSelection.TabIndex = 10;
            // 
            // lblVolumeFlowRange
            // 
            this.lblVolumeFlowRange.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblVolumeFlowRange.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lblVolumeFlowRange.Location = new System.Drawing.Point(5, 74);
            this.lblVolumeFlowRange.Name = "lblVolumeFlowRange";
            this.lblVolumeFlowRange.Size = new System.Drawing.Size(214, 42);
            this.lblVolumeFlowRange.TabIndex = 16;
            this.lblVolumeFlowRange.Text = "{0:F2} ≤ {2} ≤ {1:F2}";
            this.lblVolumeFlowRange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtValue
            // 
            this.txtValue.Dock = System.Windows.Forms.DockStyle.Top;
            this.txtValue.EditValue = "";
            this.txtValue.Location = new System.Drawing.Point(5, 54);
            this.txtValue.Name = "txtValue";
            this.txtValue.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.True;
            this.txtValue.Properties.Appearance.Options.UseTextOptions = true;
            this.txtValue.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.txtValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.txtValue.Properties.Mask.EditMask = "f0";
            this.txtValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.txtValue.Properties.Mask.PlaceHolder = ' ';
            this.txtValue.Size = new System.Drawing.Size(214, 20);
            this.txtValue.TabIndex = 17;
            conditionValidationRule1.ConditionOperator = DevExpress.XtraEditors.DXErrorProvider.ConditionOperator.GreaterOrEqual;
            conditionValidationRule1.ErrorText = "This value is not valid";
            conditionValidationRule1.Value1 = "0";
            this.dxvpTargetPropertyValidation.SetValidationRule(this.txtValue, conditionValidationRule1);
            // 
            // rgPreferedNoiseRate
            // 
            this.rgPreferedNoiseRate.AutoSizeInLayoutControl = true;
            this.rgPreferedNoiseRate.Dock = System.Windows.Forms.DockStyle.Top;
            this.rgPreferedNoiseRate.Location = new System.Drawing.Point(5, 24);
            this.rgPreferedNoiseRate.Name = "rgPreferedNoiseRate";
            this.rgPreferedNoiseRate.Properties.AllowFocused = false;
            this.rgPreferedNoiseRate.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgPreferedNoiseRate.Properties.Appearance.Options.UseBackColor = true;
            this.rgPreferedNoiseRate.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgPreferedNoiseRate.Properties.Columns = 3;
            this.rgPreferedNoiseRate.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Lw A"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Lw NC"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(3, "Lw NR")});
            this.rgPreferedNoiseRate.Size = new System.Drawing.Size(214, 30);
            this.rgPreferedNoiseRate.TabIndex = 14;
            this.rgPreferedNoiseRate.Tag = "";
            // 
            // lblLowNR
            // 
            this.lblLowNR.AutoSize = true;
            this.lblLowNR.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblLowNR.Location = new System.Drawing.Point(5, 5);
            this.lblLowNR.Name = "lblLowNR";
            this.lblLowNR.Padding = new System.Windows.Forms.Padding(3);
            this.lblLowNR.Size = new System.Drawing.Size(92, 19);
            this.lblLowNR.TabIndex = 15;
            this.lblLowNR.Text = "Selection criteria";
            this.lblLowNR.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.tableLayoutPanel1);
            this.pnlButtons.Controls.Add(this.btnAddVolumeFlowItem);
            this.pnlButtons.CausesValidation = false;
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 145);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Padding = new System.Windows.Forms.Padding(3);
            this.pnlButtons.Size = new System.Drawing.Size(224, 68);
            this.pnlButtons.TabIndex = 18;
            this.pnlButtons.TabStop = true;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.CausesValidation = false;
            this.tableLayoutPanel1.ColumnCount = 2;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.Controls.Add(this.btnCancel, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.btnOk, 0, 0);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(3, 33);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(218, 32);
            this.tableLayoutPanel1.TabIndex = 101;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnCancel.CausesValidation = false;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(112, 5);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Padding = new System.Windows.Forms.Padding(3);
            this.btnCancel.Size = new System.Drawing.Size(103, 22);
            this.btnCancel.TabIndex = 102;
            this.btnCancel.Text = "Cancel";
            // 
            // btnOk
            // 
            this.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnOk.CausesValidation = false;
            this.btnOk.Location = new System.Drawing.Point(3, 5);
            this.btnOk.Name = "btnOk";
            this.btnOk.Padding = new System.Windows.Forms.Padding(3);
            this.btnOk.Size = new System.Drawing.Size(103, 22);
            this.btnOk.TabIndex = 101;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new System.EventHandler(this.DialogButton_Click);
            // 
            // dxvpTargetPropertyValidation
            // 
            this.dxvpTargetPropertyValidation.ValidationMode = DevExpress.XtraEditors.DXErrorProvider.ValidationMode.Auto;
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // ReplicatorInitDialog
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.AutoScrollMargin = new System.Drawing.Size(10, 0);
            this.AutoSize = true;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(224, 213);
            this.Controls.Add(this.flpVolumeFlowValues);
            this.Controls.Add(this.pnlSelection);
            this.Controls.Add(this.pnlButtons);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(240, 252);
            this.Name = "ReplicatorInitDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "Insert Similar Items";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.ReplicatorInitDialog_Load);
            this.pnlSelection.ResumeLayout(false);
            this.pnlSelection.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtValue.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgPreferedNoiseRate.Properties)).EndInit();
            this.pnlButtons.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dxvpTargetPropertyValidation)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.FlowLayoutPanel flpVolumeFlowValues;
        internal DevExpress.XtraEditors.SimpleButton btnAddVolumeFlowItem;
        private System.Windows.Forms.Panel pnlSelection;
        private System.Windows.Forms.Label lblVolumeFlowRange;
        private DevExpress.XtraEditors.TextEdit txtValue;
        private DevExpress.XtraEditors.RadioGroup rgPreferedNoiseRate;
        private System.Windows.Forms.Label lblLowNR;
        private System.Windows.Forms.Panel pnlButtons;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        internal DevExpress.XtraEditors.SimpleButton btnCancel;
        internal DevExpress.XtraEditors.SimpleButton btnOk;
        internal DevExpress.XtraEditors.DXErrorProvider.DXValidationProvider dxvpTargetPropertyValidation;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
    }
}
