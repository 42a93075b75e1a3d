namespace CYSADEX.Presentation.Win.Views
{
    partial class CalculatorItemListView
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
            this.components = new System.ComponentModel.Container();
            this.gridControl1 = new DevExpress.XtraGrid.GridControl();
            this.bindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.gridView1 = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.colKey = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colTargetName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colTargetSymbol = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colTargetTarget = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colTargetValue = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colSourceName = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colSourceType = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colIsSolver = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colIsDefault = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colHasNaNParameter = new DevExpress.XtraGrid.Columns.GridColumn();
            ((System.ComponentModel.ISupportInitialize)(this.gridControl1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // gridControl1
            // 
            this.gridControl1.Cursor = System.Windows.Forms.Cursors.Default;
            this.gridControl1.DataSource = this.bindingSource1;
            this.gridControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gridControl1.Location = new System.Drawing.Point(0, 0);
            this.gridControl1.MainView = this.gridView1;
            this.gridControl1.Name = "gridControl1";
            this.gridControl1.Size = new System.Drawing.Size(589, 273);
            this.gridControl1.TabIndex = 0;
            this.gridControl1.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gridView1});
            this.gridControl1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.GridControl1_MouseDoubleClick);
            // 
            // bindingSource1
            // 
            this.bindingSource1.DataSource = typeof(CYSADEX.Business.Product.Calculation.CalculatorItem);
            // 
            // gridView1
            // 
            this.gridView1.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.colTargetName,
            this.colTargetSymbol,
            this.colTargetTarget,
            this.colTargetValue,
            this.colSourceName,
            this.colSourceType,
            this.colIsSolver,
            this.colIsDefault,
            this.colHasNaNParameter});
            this.gridView1.GridControl = this.gridControl1;
            this.gridView1.Name = "gridView1";
            this.gridView1.OptionsBehavior.Editable = false;
            // 
            // colKey
            // 
            this.colKey.FieldName = "Key";
            this.colKey.Name = "colKey";
            // 
            // colTargetName
            // 
            this.colTargetName.FieldName = "TargetName";
            this.colTargetName.Name = "colTargetName";
            this.colTargetName.OptionsColumn.ReadOnly = true;
            this.colTargetName.Visible = true;
            this.colTargetName.VisibleIndex = 0;
            // 
            // colTargetSymbol
            // 
            this.colTargetSymbol.FieldName = "TargetSymbol";
            this.colTargetSymbol.Name = "colTargetSymbol";
            this.colTargetSymbol.OptionsColumn.ReadOnly = true;
            this.colTargetSymbol.Visible = true;
            this.colTargetSymbol.VisibleIndex = 1;
            // 
            // colTargetTarget
            // 
            this.colTargetTarget.FieldName = "TargetTarget";
            this.colTargetTarget.Name = "colTargetTarget";
            this.colTargetTarget.OptionsColumn.ReadOnly = true;
            this.colTargetTarget.Visible = true;
            this.colTargetTarget.VisibleIndex = 2;
            // 
            // colTargetValue
            // 
            this.colTargetValue.FieldName = "TargetValue";
            this.colTargetValue.Name = "colTargetValue";
            this.colTargetValue.OptionsColumn.ReadOnly = true;
            this.colTargetValue.Visible = true;
            this.colTargetValue.VisibleIndex = 3;
            // 
            // colSourceName
            // 
            this.colSourceName.FieldName = "SourceName";
            this.colSourceName.Name = "colSourceName";
            this.colSourceName.OptionsColumn.ReadOnly = true;
            this.colSourceName.Visible = true;
            this.colSourceName.VisibleIndex = 4;
            // 
            // colSourceType
            // 
            this.colSourceType.FieldName = "SourceType";
            this.colSourceType.Name = "colSourceType";
            this.colSourceType.OptionsColumn.ReadOnly = true;
            this.colSourceType.Visible = true;
            this.colSourceType.VisibleIndex = 5;
            // 
            // colIsSolver
            // 
            this.colIsSolver.FieldName = "IsSolver";
            this.colIsSolver.Name = "colIsSolver";
            this.colIsSolver.OptionsColumn.ReadOnly = true;
            this.colIsSolver.Visible = true;
            this.colIsSolver.VisibleIndex = 6;
            // 
            // colIsDefault
            // 
            this.colIsDefault.FieldName = "IsDefault";
            this.colIsDefault.Name = "colIsDefault";
            this.colIsDefault.OptionsColumn.ReadOnly = true;
            this.colIsDefault.Visible = true;
            this.colIsDefault.VisibleIndex = 7;
            // 
            // colHasNaNParameter
            // 
            this.colHasNaNParameter.FieldName = "HasNaNParameter";
            this.colHasNaNParameter.Name = "colHasNaNParameter";
            this.colHasNaNParameter.OptionsColumn.ReadOnly = true;
            this.colHasNaNParameter.Visible = true;
            this.colHasNaNParameter.VisibleIndex = 8;
            // 
            // CalculatorItemListView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.gridControl1);
            this.Name = "CalculatorItemListView";
            this.Size = new System.Drawing.Size(589, 273);
            ((System.ComponentModel.ISupportInitialize)(this.gridControl1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gridView1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraGrid.GridControl gridControl1;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
        private System.Windows.Forms.BindingSource bindingSource1;
        private DevExpress.XtraGrid.Columns.GridColumn colKey;
        private DevExpress.XtraGrid.Columns.GridColumn colTargetName;
        private DevExpress.XtraGrid.Columns.GridColumn colTargetSymbol;
        private DevExpress.XtraGrid.Columns.GridColumn colTargetTarget;
        private DevExpress.XtraGrid.Columns.GridColumn colTargetValue;
        private DevExpress.XtraGrid.Columns.GridColumn colSourceName;
        private DevExpress.XtraGrid.Columns.GridColumn colSourceType;
        private DevExpress.XtraGrid.Columns.GridColumn colIsSolver;
        private DevExpress.XtraGrid.Columns.GridColumn colIsDefault;
        private DevExpress.XtraGrid.Columns.GridColumn colHasNaNParameter;
    }
}
