namespace CYSADEX.Presentation.Common.IteratorSetup
{
    partial class OrdercodePartsList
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
            this.tlOrdercodeParts = new DevExpress.XtraTreeList.TreeList();
            this.tlcOrderCodePart = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcUsedByIterator = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.repositoryItemCheckEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.tlOrdercodeParts)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemCheckEdit1)).BeginInit();
            this.SuspendLayout();
            // 
            // tlOrdercodeParts
            // 
            this.tlOrdercodeParts.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlcOrderCodePart,
            this.tlcUsedByIterator});
            this.tlOrdercodeParts.CustomizationFormBounds = new System.Drawing.Rectangle(737, 402, 210, 172);
            this.tlOrdercodeParts.DataSource = null;
            this.tlOrdercodeParts.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlOrdercodeParts.Location = new System.Drawing.Point(0, 0);
            this.tlOrdercodeParts.Name = "tlOrdercodeParts";
            this.tlOrdercodeParts.OptionsCustomization.AllowBandMoving = false;
            this.tlOrdercodeParts.OptionsCustomization.AllowBandResizing = false;
            this.tlOrdercodeParts.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.True;
            this.tlOrdercodeParts.OptionsFilter.AllowColumnMRUFilterList = false;
            this.tlOrdercodeParts.OptionsFilter.AllowFilterEditor = false;
            this.tlOrdercodeParts.OptionsFilter.AllowMRUFilterList = false;
            this.tlOrdercodeParts.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.repositoryItemCheckEdit1});
            this.tlOrdercodeParts.Size = new System.Drawing.Size(469, 454);
            this.tlOrdercodeParts.TabIndex = 0;
            // 
            // tlcOrderCodePart
            // 
            this.tlcOrderCodePart.Caption = "Ordercode part";
            this.tlcOrderCodePart.FieldName = "OrdercodePart";
            this.tlcOrderCodePart.Name = "tlcOrderCodePart";
            this.tlcOrderCodePart.OptionsColumn.AllowEdit = false;
            this.tlcOrderCodePart.OptionsColumn.ReadOnly = true;
            this.tlcOrderCodePart.OptionsColumn.ShowInCustomizationForm = false;
            this.tlcOrderCodePart.OptionsColumn.ShowInExpressionEditor = false;
            this.tlcOrderCodePart.Visible = true;
            this.tlcOrderCodePart.VisibleIndex = 0;
            // 
            // tlcUsedByIterator
            // 
            this.tlcUsedByIterator.Caption = "Iterator";
            this.tlcUsedByIterator.ColumnEdit = this.repositoryItemCheckEdit1;
            this.tlcUsedByIterator.FieldName = "UsedByIterator";
            this.tlcUsedByIterator.Name = "tlcUsedByIterator";
            this.tlcUsedByIterator.Visible = true;
            this.tlcUsedByIterator.VisibleIndex = 1;
            // 
            // repositoryItemCheckEdit1
            // 
            this.repositoryItemCheckEdit1.AutoHeight = false;
            this.repositoryItemCheckEdit1.Name = "repositoryItemCheckEdit1";
            this.repositoryItemCheckEdit1.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked;
            this.repositoryItemCheckEdit1.CheckedChanged += new System.EventHandler(this.repositoryItemCheckEdit1_CheckedChanged);
            // 
            // OrdercodePartsList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlOrdercodeParts);
            this.Name = "OrdercodePartsList";
            this.Size = new System.Drawing.Size(469, 454);
            ((System.ComponentModel.ISupportInitialize)(this.tlOrdercodeParts)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemCheckEdit1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraTreeList.TreeList tlOrdercodeParts;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcOrderCodePart;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcUsedByIterator;
        private DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit repositoryItemCheckEdit1;
    }
}
