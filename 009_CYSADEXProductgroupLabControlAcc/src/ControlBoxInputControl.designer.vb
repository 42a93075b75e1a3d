<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlBoxInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tableLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblControlBox = New System.Windows.Forms.Label()
        Me.lblASiPower = New System.Windows.Forms.Label()
        Me.lblRelay = New System.Windows.Forms.Label()
        Me.comboType = New DevExpress.XtraEditors.LookUpEdit()
        Me.comboPower = New DevExpress.XtraEditors.LookUpEdit()
        Me.comboRelay = New DevExpress.XtraEditors.LookUpEdit()
        Me.tableLayout.SuspendLayout()
        CType(Me.comboType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboPower.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboRelay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tableLayout
        '
        Me.tableLayout.AutoSize = True
        Me.tableLayout.ColumnCount = 3
        Me.tableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.tableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableLayout.Controls.Add(Me.lblControlBox, 0, 0)
        Me.tableLayout.Controls.Add(Me.lblASiPower, 0, 1)
        Me.tableLayout.Controls.Add(Me.lblRelay, 0, 2)
        Me.tableLayout.Controls.Add(Me.comboType, 1, 0)
        Me.tableLayout.Controls.Add(Me.comboPower, 1, 1)
        Me.tableLayout.Controls.Add(Me.comboRelay, 1, 2)
        Me.tableLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayout.Location = New System.Drawing.Point(0, 0)
        Me.tableLayout.Name = "tableLayout"
        Me.tableLayout.RowCount = 4
        Me.tableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayout.Size = New System.Drawing.Size(346, 106)
        Me.tableLayout.TabIndex = 0
        '
        'lblControlBox
        '
        Me.lblControlBox.AutoSize = True
        Me.lblControlBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblControlBox.Location = New System.Drawing.Point(3, 0)
        Me.lblControlBox.Name = "lblControlBox"
        Me.lblControlBox.Size = New System.Drawing.Size(94, 30)
        Me.lblControlBox.TabIndex = 0
        Me.lblControlBox.Text = "Schaltkastentyp"
        Me.lblControlBox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblASiPower
        '
        Me.lblASiPower.AutoSize = True
        Me.lblASiPower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblASiPower.Location = New System.Drawing.Point(3, 30)
        Me.lblASiPower.Name = "lblASiPower"
        Me.lblASiPower.Size = New System.Drawing.Size(94, 30)
        Me.lblASiPower.TabIndex = 1
        Me.lblASiPower.Text = "AS-i-Netzteil"
        Me.lblASiPower.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRelay
        '
        Me.lblRelay.AutoSize = True
        Me.lblRelay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRelay.Location = New System.Drawing.Point(3, 60)
        Me.lblRelay.Name = "lblRelay"
        Me.lblRelay.Size = New System.Drawing.Size(94, 30)
        Me.lblRelay.TabIndex = 2
        Me.lblRelay.Text = "Relaismodule"
        Me.lblRelay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'comboType
        '
        Me.comboType.Dock = System.Windows.Forms.DockStyle.Top
        Me.comboType.EditValue = "0"
        Me.comboType.Location = New System.Drawing.Point(103, 3)
        Me.comboType.Name = "comboType"
        Me.comboType.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.comboType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.comboType.Properties.DropDownRows = 5
        Me.comboType.Properties.NullText = ""
        Me.comboType.Properties.PopupSizeable = False
        Me.comboType.Properties.PopupWidth = 270
        Me.comboType.Properties.ShowFooter = False
        Me.comboType.Properties.ShowHeader = False
        Me.comboType.Properties.ShowPopupShadow = False
        Me.comboType.Size = New System.Drawing.Size(194, 20)
        Me.comboType.TabIndex = 3
        '
        'comboPower
        '
        Me.comboPower.Dock = System.Windows.Forms.DockStyle.Top
        Me.comboPower.Location = New System.Drawing.Point(103, 33)
        Me.comboPower.Name = "comboPower"
        Me.comboPower.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.comboPower.Properties.DropDownRows = 2
        Me.comboPower.Properties.NullText = ""
        Me.comboPower.Properties.ShowFooter = False
        Me.comboPower.Properties.ShowHeader = False
        Me.comboPower.Properties.ShowPopupShadow = False
        Me.comboPower.Size = New System.Drawing.Size(194, 20)
        Me.comboPower.TabIndex = 4
        '
        'comboRelay
        '
        Me.comboRelay.Dock = System.Windows.Forms.DockStyle.Top
        Me.comboRelay.Location = New System.Drawing.Point(103, 63)
        Me.comboRelay.Name = "comboRelay"
        Me.comboRelay.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.comboRelay.Properties.DropDownRows = 3
        Me.comboRelay.Properties.NullText = ""
        Me.comboRelay.Properties.ShowFooter = False
        Me.comboRelay.Properties.ShowHeader = False
        Me.comboRelay.Properties.ShowPopupShadow = False
        Me.comboRelay.Size = New System.Drawing.Size(194, 20)
        Me.comboRelay.TabIndex = 5
        '
        'ControlBoxInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tableLayout)
        Me.Name = "ControlBoxInputControl"
        Me.Size = New System.Drawing.Size(346, 106)
        Me.tableLayout.ResumeLayout(False)
        Me.tableLayout.PerformLayout()
        CType(Me.comboType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboPower.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboRelay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tableLayout As TableLayoutPanel
    Friend WithEvents lblControlBox As Label
    Friend WithEvents lblASiPower As Label
    Friend WithEvents lblRelay As Label
    Friend WithEvents comboType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents comboPower As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents comboRelay As DevExpress.XtraEditors.LookUpEdit
End Class
