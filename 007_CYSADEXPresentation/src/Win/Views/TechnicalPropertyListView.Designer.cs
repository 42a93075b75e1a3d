namespace CYSADEX.Presentation.Win.Views
{
    partial class TechnicalPropertyListView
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
            this.xtraScrollableControl1 = new DevExpress.XtraEditors.XtraScrollableControl();
            this.flowLayoutPanelTechnicalPropertyList = new System.Windows.Forms.FlowLayoutPanel();
            this.xtraScrollableControl1.SuspendLayout();
            this.SuspendLayout();
            // 
            // xtraScrollableControl1
            // 
            this.xtraScrollableControl1.Controls.Add(this.flowLayoutPanelTechnicalPropertyList);
            this.xtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraScrollableControl1.Location = new System.Drawing.Point(0, 0);
            this.xtraScrollableControl1.Name = "xtraScrollableControl1";
            this.xtraScrollableControl1.Size = new System.Drawing.Size(589, 273);
            this.xtraScrollableControl1.TabIndex = 1;
            // 
            // flowLayoutPanelTechnicalPropertyList
            // 
            this.flowLayoutPanelTechnicalPropertyList.AutoSize = true;
            this.flowLayoutPanelTechnicalPropertyList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanelTechnicalPropertyList.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowLayoutPanelTechnicalPropertyList.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanelTechnicalPropertyList.Name = "flowLayoutPanelTechnicalPropertySetList";
            this.flowLayoutPanelTechnicalPropertyList.Size = new System.Drawing.Size(0, 0);
            this.flowLayoutPanelTechnicalPropertyList.TabIndex = 1;
            this.flowLayoutPanelTechnicalPropertyList.WrapContents = false;
            // 
            // TechnicalPropertySetListView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.xtraScrollableControl1);
            this.Name = "TechnicalPropertySetListView";
            this.Size = new System.Drawing.Size(589, 273);
            this.xtraScrollableControl1.ResumeLayout(false);
            this.xtraScrollableControl1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
        private DevExpress.XtraEditors.XtraScrollableControl xtraScrollableControl1;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanelTechnicalPropertyList;
    }
}
