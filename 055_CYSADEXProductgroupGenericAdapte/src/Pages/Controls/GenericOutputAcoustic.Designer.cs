namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    partial class GenericOutputAcoustic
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
            this.xtraTabControlAcoustics = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPageAcousticData = new DevExpress.XtraTab.XtraTabPage();
            this.GenericOutputAcousticAcousticResultListView = new CYSADEX.Presentation.Win.Views.AcousticResultListView();
            this.technicalPropertySetView1 = new CYSADEX.Presentation.Win.Views.TechnicalPropertySetView();
            this.groupControl1 = new DevExpress.XtraEditors.GroupControl();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControlAcoustics)).BeginInit();
            this.xtraTabControlAcoustics.SuspendLayout();
            this.xtraTabPageAcousticData.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl1)).BeginInit();
            this.groupControl1.SuspendLayout();
            this.SuspendLayout();
            // 
            // xtraTabControlAcoustics
            // 
            this.xtraTabControlAcoustics.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.xtraTabControlAcoustics.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraTabControlAcoustics.Location = new System.Drawing.Point(2, 2);
            this.xtraTabControlAcoustics.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.xtraTabControlAcoustics.Name = "xtraTabControlAcoustics";
            this.xtraTabControlAcoustics.SelectedTabPage = this.xtraTabPageAcousticData;
            this.xtraTabControlAcoustics.Size = new System.Drawing.Size(483, 277);
            this.xtraTabControlAcoustics.TabIndex = 0;
            this.xtraTabControlAcoustics.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPageAcousticData});
            // 
            // xtraTabPageAcousticData
            // 
            this.xtraTabPageAcousticData.Controls.Add(this.GenericOutputAcousticAcousticResultListView);
            this.xtraTabPageAcousticData.Controls.Add(this.technicalPropertySetView1);
            this.xtraTabPageAcousticData.Name = "xtraTabPageAcousticData";
            this.xtraTabPageAcousticData.Size = new System.Drawing.Size(477, 249);
            this.xtraTabPageAcousticData.Text = "Sound power level/Pressure drop";
            // 
            // GenericOutputAcousticAcousticResultListView
            // 
            this.GenericOutputAcousticAcousticResultListView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GenericOutputAcousticAcousticResultListView.Location = new System.Drawing.Point(0, 0);
            this.GenericOutputAcousticAcousticResultListView.Name = "GenericOutputAcousticAcousticResultListView";
            this.GenericOutputAcousticAcousticResultListView.Size = new System.Drawing.Size(477, 249);
            this.GenericOutputAcousticAcousticResultListView.TabIndex = 3;
            // 
            // technicalPropertySetView1
            // 
            this.technicalPropertySetView1.AutoSize = true;
            this.technicalPropertySetView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.technicalPropertySetView1.Location = new System.Drawing.Point(0, 0);
            this.technicalPropertySetView1.Name = "technicalPropertySetView1";
            this.technicalPropertySetView1.Size = new System.Drawing.Size(477, 249);
            this.technicalPropertySetView1.TabIndex = 2;
            this.technicalPropertySetView1.Visible = false;
            // 
            // groupControl1
            // 
            this.groupControl1.Controls.Add(this.xtraTabControlAcoustics);
            this.groupControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupControl1.Location = new System.Drawing.Point(0, 0);
            this.groupControl1.Name = "groupControl1";
            this.groupControl1.ShowCaption = false;
            this.groupControl1.Size = new System.Drawing.Size(487, 281);
            this.groupControl1.TabIndex = 1;
            this.groupControl1.Text = "groupControl1";
            // 
            // GenericOutputAcoustic
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.Controls.Add(this.groupControl1);
            this.Name = "GenericOutputAcoustic";
            this.Size = new System.Drawing.Size(487, 281);
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControlAcoustics)).EndInit();
            this.xtraTabControlAcoustics.ResumeLayout(false);
            this.xtraTabPageAcousticData.ResumeLayout(false);
            this.xtraTabPageAcousticData.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl1)).EndInit();
            this.groupControl1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private DevExpress.XtraTab.XtraTabControl xtraTabControlAcoustics;
        private DevExpress.XtraTab.XtraTabPage xtraTabPageAcousticData;
        private CYSADEX.Presentation.Win.Views.TechnicalPropertySetView technicalPropertySetView1;
        private DevExpress.XtraEditors.GroupControl groupControl1;
        private CYSADEX.Presentation.Win.Views.AcousticResultListView GenericOutputAcousticAcousticResultListView;
    }
}
