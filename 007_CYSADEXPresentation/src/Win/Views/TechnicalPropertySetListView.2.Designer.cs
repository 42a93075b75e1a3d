namespace CYSADEX.Presentation.Win.Views
{
    partial class TechnicalPropertySetListView
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.xtraScrollableControl1 = new DevExpress.XtraEditors.XtraScrollableControl();
            this.flowLayoutPanelTechnicalPropertySetList = new System.Windows.Forms.FlowLayoutPanel();
            this.xtraScrollableControl1.SuspendLayout();
            this.SuspendLayout();
            // 
            // xtraScrollableControl1
            // 
            this.xtraScrollableControl1.Controls.Add(this.flowLayoutPanelTechnicalPropertySetList);
            this.xtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraScrollableControl1.Location = new System.Drawing.Point(0, 0);
            this.xtraScrollableControl1.Name = "xtraScrollableControl1";
            this.xtraScrollableControl1.Size = new System.Drawing.Size(589, 273);
            this.xtraScrollableControl1.TabIndex = 1;
            // 
            // flowLayoutPanelTechnicalPropertySetList
            // 
            this.flowLayoutPanelTechnicalPropertySetList.AutoSize = true;
            this.flowLayoutPanelTechnicalPropertySetList.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanelTechnicalPropertySetList.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowLayoutPanelTechnicalPropertySetList.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanelTechnicalPropertySetList.Name = "flowLayoutPanelTechnicalPropertySetList";
            this.flowLayoutPanelTechnicalPropertySetList.Size = new System.Drawing.Size(0, 0);
            this.flowLayoutPanelTechnicalPropertySetList.TabIndex = 1;
            this.flowLayoutPanelTechnicalPropertySetList.WrapContents = false;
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
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanelTechnicalPropertySetList;
    }
}
