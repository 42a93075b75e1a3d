namespace CYSADEX.Presentation.Product.Views
{
	partial class ProductResultListTypeChoiceView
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
            this.groupControlAppliance = new DevExpress.XtraEditors.GroupControl();
            this.radioGroupApplication = new DevExpress.XtraEditors.RadioGroup();
            ((System.ComponentModel.ISupportInitialize)(this.groupControlAppliance)).BeginInit();
            this.groupControlAppliance.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.radioGroupApplication.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControlAppliance
            // 
            this.groupControlAppliance.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.groupControlAppliance.Controls.Add(this.radioGroupApplication);
            this.groupControlAppliance.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupControlAppliance.Location = new System.Drawing.Point(0, 0);
            this.groupControlAppliance.Name = "groupControlAppliance";
            this.groupControlAppliance.Size = new System.Drawing.Size(145, 100);
            this.groupControlAppliance.TabIndex = 8;
            this.groupControlAppliance.Text = "Appliance";
            // 
            // radioGroupApplication
            // 
            this.radioGroupApplication.AutoSizeInLayoutControl = true;
            this.radioGroupApplication.Dock = System.Windows.Forms.DockStyle.Fill;
            this.radioGroupApplication.Location = new System.Drawing.Point(2, 20);
            this.radioGroupApplication.Name = "radioGroupApplication";
            this.radioGroupApplication.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "WITHOUT"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "WITH"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "WITH_AND_WITHOUT")});
            this.radioGroupApplication.Size = new System.Drawing.Size(141, 78);
            this.radioGroupApplication.TabIndex = 1;
            this.radioGroupApplication.SelectedIndexChanged += new System.EventHandler(this.radioGroupApplication_SelectedIndexChanged);
            // 
            // ProductResultListTypeChoiceView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupControlAppliance);
            this.MaximumSize = new System.Drawing.Size(0, 100);
            this.MinimumSize = new System.Drawing.Size(145, 100);
            this.Name = "ProductResultListTypeChoiceView";
            this.Size = new System.Drawing.Size(145, 100);
            this.Leave += new System.EventHandler(this.ProductResultListTypeChoiceView_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.groupControlAppliance)).EndInit();
            this.groupControlAppliance.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.radioGroupApplication.Properties)).EndInit();
            this.ResumeLayout(false);

		}

		#endregion
        private DevExpress.XtraEditors.GroupControl groupControlAppliance;
        private DevExpress.XtraEditors.RadioGroup radioGroupApplication;
	}
}
