namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    partial class GenericDebugOutput
    {
        private System.ComponentModel.IContainer components = null;

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.GenericOutputSplitContainer = new DevExpress.XtraEditors.SplitContainerControl();
            this.OutputGrpCtrl = new DevExpress.XtraEditors.GroupControl();
            this.GenericOutputTechnicalPropertyListView = new CYSADEX.Presentation.Win.Views.TechnicalPropertyListView();
            ((System.ComponentModel.ISupportInitialize)(this.GenericOutputSplitContainer)).BeginInit();
            this.GenericOutputSplitContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.OutputGrpCtrl)).BeginInit();
            this.OutputGrpCtrl.SuspendLayout();
            this.SuspendLayout();
            // 
            // GenericOutputSplitContainer
            // 
            this.GenericOutputSplitContainer.Collapsed = true;
            this.GenericOutputSplitContainer.CollapsePanel = DevExpress.XtraEditors.SplitCollapsePanel.Panel2;
            this.GenericOutputSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GenericOutputSplitContainer.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2;
            this.GenericOutputSplitContainer.Horizontal = false;
            this.GenericOutputSplitContainer.Location = new System.Drawing.Point(0, 0);
            this.GenericOutputSplitContainer.Name = "GenericOutputSplitContainer";
            this.GenericOutputSplitContainer.Panel1.Controls.Add(this.OutputGrpCtrl);
            this.GenericOutputSplitContainer.Panel1.Text = "Panel1";
            this.GenericOutputSplitContainer.Panel2.Text = "Panel2";
            this.GenericOutputSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1;
            this.GenericOutputSplitContainer.Size = new System.Drawing.Size(600, 400);
            this.GenericOutputSplitContainer.SplitterPosition = 27;
            this.GenericOutputSplitContainer.TabIndex = 2;
            // 
            // OutputGrpCtrl
            // 
            this.OutputGrpCtrl.Controls.Add(this.GenericOutputTechnicalPropertyListView);
            this.OutputGrpCtrl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OutputGrpCtrl.Location = new System.Drawing.Point(0, 0);
            this.OutputGrpCtrl.Name = "OutputGrpCtrl";
            this.OutputGrpCtrl.Size = new System.Drawing.Size(600, 400);
            this.OutputGrpCtrl.TabIndex = 1;
            this.OutputGrpCtrl.Text = "OutputControl0";
            // 
            // GenericOutputTechnicalPropertyListView
            // 
            this.GenericOutputTechnicalPropertyListView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GenericOutputTechnicalPropertyListView.Location = new System.Drawing.Point(2, 20);
            this.GenericOutputTechnicalPropertyListView.Name = "GenericOutputTechnicalPropertyListView";
            this.GenericOutputTechnicalPropertyListView.Size = new System.Drawing.Size(596, 378);
            this.GenericOutputTechnicalPropertyListView.TabIndex = 0;
            // 
            // GenericDebugOutput
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.Controls.Add(this.GenericOutputSplitContainer);
            this.Name = "GenericDebugOutput";
            this.Size = new System.Drawing.Size(600, 400);
            ((System.ComponentModel.ISupportInitialize)(this.GenericOutputSplitContainer)).EndInit();
            this.GenericOutputSplitContainer.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.OutputGrpCtrl)).EndInit();
            this.OutputGrpCtrl.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private DevExpress.XtraEditors.SplitContainerControl GenericOutputSplitContainer;
        private DevExpress.XtraEditors.GroupControl OutputGrpCtrl;
        private CYSADEX.Presentation.Win.Views.TechnicalPropertyListView GenericOutputTechnicalPropertyListView;
    }
}
