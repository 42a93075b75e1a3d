<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RALColorPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(RALColorPicker))
        Me.cboPart1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblName = New System.Windows.Forms.Label()
        Me.cboPart2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboPart3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.cboPart1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPart2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPart3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboPart1
        '
        Me.cboPart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboPart1.Location = New System.Drawing.Point(43, 3)
        Me.cboPart1.Name = "cboPart1"
        Me.cboPart1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboPart1.Properties.DropDownRows = 12
        Me.cboPart1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboPart1.Size = New System.Drawing.Size(42, 20)
        Me.cboPart1.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblName.Location = New System.Drawing.Point(171, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(259, 27)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Label1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Label1"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboPart2
        '
        Me.cboPart2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboPart2.Location = New System.Drawing.Point(91, 3)
        Me.cboPart2.Name = "cboPart2"
        Me.cboPart2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboPart2.Properties.DropDownRows = 12
        Me.cboPart2.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboPart2.Size = New System.Drawing.Size(34, 20)
        Me.cboPart2.TabIndex = 0
        '
        'cboPart3
        '
        Me.cboPart3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboPart3.Location = New System.Drawing.Point(131, 3)
        Me.cboPart3.Name = "cboPart3"
        Me.cboPart3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboPart3.Properties.DropDownRows = 12
        Me.cboPart3.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboPart3.Size = New System.Drawing.Size(34, 20)
        Me.cboPart3.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cboPart1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblName, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboPart2, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboPart3, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblRemark, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlPreview, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(433, 196)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'lblRemark
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblRemark, 5)
        Me.lblRemark.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRemark.Location = New System.Drawing.Point(3, 136)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(427, 60)
        Me.lblRemark.TabIndex = 1
        Me.lblRemark.Text = resources.GetString("lblRemark.Text")
        Me.lblRemark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPreview
        '
        Me.pnlPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TableLayoutPanel1.SetColumnSpan(Me.pnlPreview, 5)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreview.Location = New System.Drawing.Point(3, 30)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(427, 103)
        Me.pnlPreview.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 27)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "RAL"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RALColorPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "RALColorPicker"
        Me.Size = New System.Drawing.Size(433, 196)
        CType(Me.cboPart1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPart2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPart3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboPart1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblName As Label
    Friend WithEvents cboPart2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboPart3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lblRemark As Label
    Friend WithEvents pnlPreview As Panel
    Friend WithEvents Label1 As Label
End Class
