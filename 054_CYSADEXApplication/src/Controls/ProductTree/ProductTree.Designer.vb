Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns

Namespace Controls.ProductTree
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductTree
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.tvwProduct = New CYSADEX.Core.Forms.ExplorerTree()
		Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
		CType(Me.tvwProduct, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tvwProduct
		'
		Me.tvwProduct.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1})
		Me.tvwProduct.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tvwProduct.Location = New System.Drawing.Point(0, 0)
		Me.tvwProduct.LookAndFeel.SkinName = "Blue"
		Me.tvwProduct.Name = "tvwProduct"
		Me.tvwProduct.NodesMoveable = False
		Me.tvwProduct.Size = New System.Drawing.Size(486, 435)
		Me.tvwProduct.TabIndex = 1
		'
		'TreeListColumn1
		'
		Me.TreeListColumn1.Caption = "TreeListColumn1"
		Me.TreeListColumn1.FieldName = "Titel"
		Me.TreeListColumn1.Name = "TreeListColumn1"
		Me.TreeListColumn1.Visible = True
		Me.TreeListColumn1.VisibleIndex = 0
		'
		'ProductTree
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.tvwProduct)
		Me.Name = "ProductTree"
		Me.Size = New System.Drawing.Size(486, 435)
		CType(Me.tvwProduct, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents tvwProduct As CYSADEX.Core.Forms.ExplorerTree
	Friend WithEvents TreeListColumn1 As TreeListColumn
End Class
End Namespace
