<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VariControlControlComponentLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblController = New System.Windows.Forms.Label()
        Me.lblAirQuality = New System.Windows.Forms.Label()
        Me.lblOption1 = New System.Windows.Forms.Label()
        Me.lblOption2 = New System.Windows.Forms.Label()
        Me.lblOption3 = New System.Windows.Forms.Label()
        Me.lblOption4 = New System.Windows.Forms.Label()
        Me.lblOption5 = New System.Windows.Forms.Label()
        Me.cmbAirQuality = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbOption1 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbOption2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbOption3 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbOption4 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbOption5 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbController = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbOption6 = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblOption6 = New System.Windows.Forms.Label()
        CType(Me.cmbAirQuality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOption1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOption2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOption3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOption4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOption5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbController.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOption6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblController
        '
        Me.lblController.AutoSize = True
        Me.lblController.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblController.Location = New System.Drawing.Point(8, 176)
        Me.lblController.Name = "lblController"
        Me.lblController.Size = New System.Drawing.Size(54, 13)
        Me.lblController.TabIndex = 15
        Me.lblController.Text = "Controller"
        '
        'lblAirQuality
        '
        Me.lblAirQuality.AutoSize = True
        Me.lblAirQuality.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblAirQuality.Location = New System.Drawing.Point(8, 8)
        Me.lblAirQuality.Name = "lblAirQuality"
        Me.lblAirQuality.Size = New System.Drawing.Size(55, 13)
        Me.lblAirQuality.TabIndex = 17
        Me.lblAirQuality.Text = "Air quality"
        '
        'lblOption1
        '
        Me.lblOption1.AutoSize = True
        Me.lblOption1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOption1.Location = New System.Drawing.Point(8, 32)
        Me.lblOption1.Name = "lblOption1"
        Me.lblOption1.Size = New System.Drawing.Size(45, 13)
        Me.lblOption1.TabIndex = 18
        Me.lblOption1.Text = "Option1"
        '
        'lblOption2
        '
        Me.lblOption2.AutoSize = True
        Me.lblOption2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOption2.Location = New System.Drawing.Point(8, 56)
        Me.lblOption2.Name = "lblOption2"
        Me.lblOption2.Size = New System.Drawing.Size(45, 13)
        Me.lblOption2.TabIndex = 19
        Me.lblOption2.Text = "Option2"
        '
        'lblOption3
        '
        Me.lblOption3.AutoSize = True
        Me.lblOption3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOption3.Location = New System.Drawing.Point(8, 80)
        Me.lblOption3.Name = "lblOption3"
        Me.lblOption3.Size = New System.Drawing.Size(45, 13)
        Me.lblOption3.TabIndex = 20
        Me.lblOption3.Text = "Option3"
        '
        'lblOption4
        '
        Me.lblOption4.AutoSize = True
        Me.lblOption4.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOption4.Location = New System.Drawing.Point(8, 104)
        Me.lblOption4.Name = "lblOption4"
        Me.lblOption4.Size = New System.Drawing.Size(45, 13)
        Me.lblOption4.TabIndex = 21
        Me.lblOption4.Text = "Option4"
        '
        'lblOption5
        '
        Me.lblOption5.AutoSize = True
        Me.lblOption5.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOption5.Location = New System.Drawing.Point(8, 128)
        Me.lblOption5.Name = "lblOption5"
        Me.lblOption5.Size = New System.Drawing.Size(45, 13)
        Me.lblOption5.TabIndex = 22
        Me.lblOption5.Text = "Option5"
        '
        'cmbAirQuality
        '
        Me.cmbAirQuality.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAirQuality.Location = New System.Drawing.Point(156, 4)
        Me.cmbAirQuality.Name = "cmbAirQuality"
        Me.cmbAirQuality.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbAirQuality.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAirQuality.Properties.NullText = ""
        Me.cmbAirQuality.Properties.PopupWidth = 400
        Me.cmbAirQuality.Properties.ShowFooter = False
        Me.cmbAirQuality.Properties.ShowHeader = False
        Me.cmbAirQuality.Size = New System.Drawing.Size(136, 20)
        Me.cmbAirQuality.TabIndex = 23
        '
        'cmbOption1
        '
        Me.cmbOption1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOption1.Location = New System.Drawing.Point(156, 28)
        Me.cmbOption1.Name = "cmbOption1"
        Me.cmbOption1.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbOption1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbOption1.Properties.NullText = ""
        Me.cmbOption1.Properties.PopupWidth = 400
        Me.cmbOption1.Properties.ShowFooter = False
        Me.cmbOption1.Properties.ShowHeader = False
        Me.cmbOption1.Size = New System.Drawing.Size(136, 20)
        Me.cmbOption1.TabIndex = 24
        '
        'cmbOption2
        '
        Me.cmbOption2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOption2.Location = New System.Drawing.Point(156, 52)
        Me.cmbOption2.Name = "cmbOption2"
        Me.cmbOption2.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbOption2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbOption2.Properties.NullText = ""
        Me.cmbOption2.Properties.PopupWidth = 400
        Me.cmbOption2.Properties.ShowFooter = False
        Me.cmbOption2.Properties.ShowHeader = False
        Me.cmbOption2.Size = New System.Drawing.Size(136, 20)
        Me.cmbOption2.TabIndex = 25
        '
        'cmbOption3
        '
        Me.cmbOption3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOption3.Location = New System.Drawing.Point(156, 76)
        Me.cmbOption3.Name = "cmbOption3"
        Me.cmbOption3.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbOption3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbOption3.Properties.NullText = ""
        Me.cmbOption3.Properties.PopupWidth = 400
        Me.cmbOption3.Properties.ShowFooter = False
        Me.cmbOption3.Properties.ShowHeader = False
        Me.cmbOption3.Size = New System.Drawing.Size(136, 20)
        Me.cmbOption3.TabIndex = 26
        '
        'cmbOption4
        '
        Me.cmbOption4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOption4.Location = New System.Drawing.Point(156, 100)
        Me.cmbOption4.Name = "cmbOption4"
        Me.cmbOption4.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbOption4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbOption4.Properties.NullText = ""
        Me.cmbOption4.Properties.PopupWidth = 400
        Me.cmbOption4.Properties.ShowFooter = False
        Me.cmbOption4.Properties.ShowHeader = False
        Me.cmbOption4.Size = New System.Drawing.Size(136, 20)
        Me.cmbOption4.TabIndex = 27
        '
        'cmbOption5
        '
        Me.cmbOption5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOption5.Location = New System.Drawing.Point(156, 124)
        Me.cmbOption5.Name = "cmbOption5"
        Me.cmbOption5.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbOption5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbOption5.Properties.NullText = ""
        Me.cmbOption5.Properties.PopupWidth = 400
        Me.cmbOption5.Properties.ShowFooter = False
        Me.cmbOption5.Properties.ShowHeader = False
        Me.cmbOption5.Size = New System.Drawing.Size(136, 20)
        Me.cmbOption5.TabIndex = 28
        '
        'cmbController
        '
        Me.cmbController.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbController.Location = New System.Drawing.Point(156, 172)
        Me.cmbController.Name = "cmbController"
        Me.cmbController.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbController.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbController.Properties.NullText = ""
        Me.cmbController.Properties.PopupWidth = 400
        Me.cmbController.Properties.ShowFooter = False
        Me.cmbController.Properties.ShowHeader = False
        Me.cmbController.Size = New System.Drawing.Size(136, 20)
        Me.cmbController.TabIndex = 29
        '
        'cmbOption6
        '
        Me.cmbOption6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOption6.Location = New System.Drawing.Point(156, 148)
        Me.cmbOption6.Name = "cmbOption6"
        Me.cmbOption6.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbOption6.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbOption6.Properties.NullText = ""
        Me.cmbOption6.Properties.PopupWidth = 400
        Me.cmbOption6.Properties.ShowFooter = False
        Me.cmbOption6.Properties.ShowHeader = False
        Me.cmbOption6.Size = New System.Drawing.Size(136, 20)
        Me.cmbOption6.TabIndex = 31
        '
        'lblOption6
        '
        Me.lblOption6.AutoSize = True
        Me.lblOption6.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOption6.Location = New System.Drawing.Point(8, 152)
        Me.lblOption6.Name = "lblOption6"
        Me.lblOption6.Size = New System.Drawing.Size(45, 13)
        Me.lblOption6.TabIndex = 30
        Me.lblOption6.Text = "Option6"
        '
        'VariControlControlComponentLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.cmbOption6)
        Me.Controls.Add(Me.lblOption6)
        Me.Controls.Add(Me.cmbController)
        Me.Controls.Add(Me.cmbOption5)
        Me.Controls.Add(Me.cmbOption4)
        Me.Controls.Add(Me.cmbOption3)
        Me.Controls.Add(Me.cmbOption2)
        Me.Controls.Add(Me.cmbOption1)
        Me.Controls.Add(Me.cmbAirQuality)
        Me.Controls.Add(Me.lblOption5)
        Me.Controls.Add(Me.lblOption4)
        Me.Controls.Add(Me.lblOption3)
        Me.Controls.Add(Me.lblOption2)
        Me.Controls.Add(Me.lblOption1)
        Me.Controls.Add(Me.lblAirQuality)
        Me.Controls.Add(Me.lblController)
        Me.Name = "VariControlControlComponentLayout"
        Me.Size = New System.Drawing.Size(300, 200)
        CType(Me.cmbAirQuality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOption1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOption2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOption3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOption4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOption5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbController.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOption6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblController As System.Windows.Forms.Label
    Friend WithEvents lblAirQuality As System.Windows.Forms.Label
    Friend WithEvents lblOption1 As System.Windows.Forms.Label
    Friend WithEvents lblOption2 As System.Windows.Forms.Label
    Friend WithEvents lblOption3 As System.Windows.Forms.Label
    Friend WithEvents lblOption4 As System.Windows.Forms.Label
    Friend WithEvents lblOption5 As System.Windows.Forms.Label
    Friend WithEvents cmbAirQuality As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbOption1 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbOption2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbOption3 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbOption4 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbOption5 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbController As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbOption6 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblOption6 As System.Windows.Forms.Label

End Class
