using System.ComponentModel;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    partial class GenericProductListPage
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components;

        #region Component Designer generated code

        /// <summary>
        /// Erforderliche Methode für die Designerunterstützung.
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // mediaViewer
            // 
            this.mediaViewer.Location = new System.Drawing.Point(6, 25);
            this.mediaViewer.Size = new System.Drawing.Size(320, 260);
            // 
            // GenericPage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F,13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "GenericPage";
            this.Size = new System.Drawing.Size(847, 549);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
