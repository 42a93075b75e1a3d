namespace CYSADEX.ProductReplicator
{
    partial class VolumeFlowInput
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.lblTitle = new System.Windows.Forms.Label();
            this.tePargetPropertyValue = new DevExpress.XtraEditors.TextEdit();
            this.lblMeasure = new System.Windows.Forms.Label();
            this.dxvpTargetPropertyValidation = new DevExpress.XtraEditors.DXErrorProvider.DXValidationProvider();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            ((System.ComponentModel.ISupportInitialize)(this.tePargetPropertyValue.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxvpTargetPropertyValidation)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            this.flowLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            this.lblTitle.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblTitle.AutoSize = true;
            this.lblTitle.Location = new System.Drawing.Point(3, 6);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(36, 13);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "{0}, V";
            // 
            // tePargetPropertyValue
            // 
            this.tePargetPropertyValue.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tePargetPropertyValue.EditValue = "";
            this.tePargetPropertyValue.Location = new System.Drawing.Point(45, 3);
            this.tePargetPropertyValue.Name = "tePargetPropertyValue";
            this.tePargetPropertyValue.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.False;
            this.tePargetPropertyValue.Properties.Appearance.Options.UseTextOptions = true;
            this.tePargetPropertyValue.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.tePargetPropertyValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.tePargetPropertyValue.Properties.Mask.EditMask = "f2";
            this.tePargetPropertyValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.tePargetPropertyValue.Properties.Mask.PlaceHolder = ' ';
            this.tePargetPropertyValue.Properties.ValidateOnEnterKey = true;
            this.tePargetPropertyValue.Size = new System.Drawing.Size(100, 20);
            this.tePargetPropertyValue.TabIndex = 1;
            this.tePargetPropertyValue.ParseEditValue += new DevExpress.XtraEditors.Controls.ConvertEditValueEventHandler(this.teVolumeFlowValue_ParseEditValue);
            this.tePargetPropertyValue.PreviewKeyDown += new System.Windows.Forms.PreviewKeyDownEventHandler(this.teVolumeFlowValue_PreviewKeyDown);
            // 
            // lblMeasure
            // 
            this.lblMeasure.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lblMeasure.AutoSize = true;
            this.lblMeasure.Location = new System.Drawing.Point(151, 6);
            this.lblMeasure.Name = "lblMeasure";
            this.lblMeasure.Size = new System.Drawing.Size(30, 13);
            this.lblMeasure.TabIndex = 2;
            this.lblMeasure.Text = "m³/h";
            // 
            // dxvpTargetPropertyValidation
            // 
            this.dxvpTargetPropertyValidation.ValidationMode = DevExpress.XtraEditors.DXErrorProvider.ValidationMode.Auto;
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.AutoSize = true;
            this.flowLayoutPanel1.Controls.Add(this.lblTitle);
            this.flowLayoutPanel1.Controls.Add(this.tePargetPropertyValue);
            this.flowLayoutPanel1.Controls.Add(this.lblMeasure);
            this.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(233, 28);
            this.flowLayoutPanel1.TabIndex = 3;
            this.flowLayoutPanel1.WrapContents = false;
            // 
            // VolumeFlowInput
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.Controls.Add(this.flowLayoutPanel1);
            this.Name = "VolumeFlowInput";
            this.Size = new System.Drawing.Size(233, 28);
            this.Load += new System.EventHandler(this.VolumeFlowInput_Load);
            ((System.ComponentModel.ISupportInitialize)(this.tePargetPropertyValue.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxvpTargetPropertyValidation)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            this.flowLayoutPanel1.ResumeLayout(false);
            this.flowLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Label lblTitle;
        private DevExpress.XtraEditors.TextEdit tePargetPropertyValue;
        private System.Windows.Forms.Label lblMeasure;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
        internal DevExpress.XtraEditors.DXErrorProvider.DXValidationProvider dxvpTargetPropertyValidation;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
    }
}
