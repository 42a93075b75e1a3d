<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JalousiePageInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.layoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.layoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.anbauteilLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.inputLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.rangeLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.jalousieInputControl = New CYSADEX.Productgroup.Jalousie.JalousieInputControl()
        Me.anbauteilAuswahlControl = New CYSADEX.Productgroup.Jalousie.AnbauteilAuswahl()
        Me.rangeInputControl = New CYSADEX.Productgroup.Jalousie.RangeInputControl()
        Me.anbauteileLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.inputLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.rangeLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutControl.SuspendLayout()
        CType(Me.layoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.anbauteilLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.inputLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rangeLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.anbauteileLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.inputLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rangeLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'layoutControl
        '
        Me.layoutControl.AllowCustomizationMenu = False
        Me.layoutControl.Controls.Add(Me.jalousieInputControl)
        Me.layoutControl.Controls.Add(Me.anbauteilAuswahlControl)
        Me.layoutControl.Controls.Add(Me.rangeInputControl)
        Me.layoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutControl.Location = New System.Drawing.Point(0, 0)
        Me.layoutControl.Name = "layoutControl"
        Me.layoutControl.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-1246, 447, 250, 350)
        Me.layoutControl.OptionsView.UseSkinIndents = False
        Me.layoutControl.Root = Me.layoutControlGroup
        Me.layoutControl.Size = New System.Drawing.Size(780, 435)
        Me.layoutControl.TabIndex = 6
        Me.layoutControl.Text = "LayoutControl1"
        '
        'layoutControlGroup
        '
        Me.layoutControlGroup.CustomizationFormText = "LayoutControlGroup1"
        Me.layoutControlGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.layoutControlGroup.GroupBordersVisible = False
        Me.layoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.anbauteilLayoutControlGroup, Me.inputLayoutControlGroup, Me.rangeLayoutControlGroup})
        Me.layoutControlGroup.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlGroup.Name = "Root"
        Me.layoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.layoutControlGroup.Size = New System.Drawing.Size(780, 435)
        Me.layoutControlGroup.Text = "Root"
        Me.layoutControlGroup.TextVisible = False
        '
        'anbauteilLayoutControlGroup
        '
        Me.anbauteilLayoutControlGroup.CustomizationFormText = "Anbauteile"
        Me.anbauteilLayoutControlGroup.ExpandButtonVisible = True
        Me.anbauteilLayoutControlGroup.Expanded = False
        Me.anbauteilLayoutControlGroup.ExpandOnDoubleClick = True
        Me.anbauteilLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.anbauteileLayoutControlItem})
        Me.anbauteilLayoutControlGroup.Location = New System.Drawing.Point(0, 0)
        Me.anbauteilLayoutControlGroup.Name = "anbauteilLayoutControlGroup"
        Me.anbauteilLayoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.anbauteilLayoutControlGroup.Size = New System.Drawing.Size(780, 28)
        Me.anbauteilLayoutControlGroup.Text = "Anbauteile"
        '
        'inputLayoutControlGroup
        '
        Me.inputLayoutControlGroup.CustomizationFormText = "Eingabe"
        Me.inputLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.inputLayoutControlItem})
        Me.inputLayoutControlGroup.Location = New System.Drawing.Point(0, 28)
        Me.inputLayoutControlGroup.Name = "inputLayoutControlGroup"
        Me.inputLayoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.inputLayoutControlGroup.Size = New System.Drawing.Size(780, 182)
        Me.inputLayoutControlGroup.Text = "Eingabe"
        '
        'rangeLayoutControlGroup
        '
        Me.rangeLayoutControlGroup.CustomizationFormText = "rangeLayoutControlGroup"
        Me.rangeLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.rangeLayoutControlItem})
        Me.rangeLayoutControlGroup.Location = New System.Drawing.Point(0, 210)
        Me.rangeLayoutControlGroup.Name = "rangeLayoutControlGroup"
        Me.rangeLayoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.rangeLayoutControlGroup.Size = New System.Drawing.Size(780, 225)
        Me.rangeLayoutControlGroup.Text = "Grenzwerte"
        '
        'jalousieInputControl
        '
        Me.jalousieInputControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.jalousieInputControl.ConstructionTypes = Nothing
        Me.jalousieInputControl.GridController = Nothing
        Me.jalousieInputControl.JalousieData = Nothing
        Me.jalousieInputControl.Location = New System.Drawing.Point(8, 55)
        Me.jalousieInputControl.Margin = New System.Windows.Forms.Padding(4)
        Me.jalousieInputControl.MaximumSize = New System.Drawing.Size(1133, 117)
        Me.jalousieInputControl.MinimumSize = New System.Drawing.Size(700, 0)
        Me.jalousieInputControl.Name = "jalousieInputControl"
        Me.jalousieInputControl.Size = New System.Drawing.Size(764, 117)
        Me.jalousieInputControl.TabIndex = 1
        '
        'anbauteilAuswahlControl
        '
        Me.anbauteilAuswahlControl.ChangeAccesoryAllowed = False
        Me.anbauteilAuswahlControl.Location = New System.Drawing.Point(5, 5)
        Me.anbauteilAuswahlControl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.anbauteilAuswahlControl.MaximumSize = New System.Drawing.Size(853, 185)
        Me.anbauteilAuswahlControl.MinimumSize = New System.Drawing.Size(853, 185)
        Me.anbauteilAuswahlControl.Name = "anbauteilAuswahlControl"
        Me.anbauteilAuswahlControl.Size = New System.Drawing.Size(853, 185)
        Me.anbauteilAuswahlControl.TabIndex = 0
        '
        'rangeInputControl
        '
        Me.rangeInputControl.AutoScroll = True
        Me.rangeInputControl.GridController = Nothing
        Me.rangeInputControl.JalousieData = Nothing
        Me.rangeInputControl.Location = New System.Drawing.Point(8, 237)
        Me.rangeInputControl.MinimumSize = New System.Drawing.Size(300, 122)
        Me.rangeInputControl.Name = "rangeInputControl"
        Me.rangeInputControl.Size = New System.Drawing.Size(573, 190)
        Me.rangeInputControl.TabIndex = 0
        '
        'anbauteileLayoutControlItem
        '
        Me.anbauteileLayoutControlItem.Control = Me.anbauteilAuswahlControl
        Me.anbauteileLayoutControlItem.CustomizationFormText = "LayoutControlItem1"
        Me.anbauteileLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.anbauteileLayoutControlItem.Name = "anbauteileLayoutControlItem"
        Me.anbauteileLayoutControlItem.Size = New System.Drawing.Size(650, 160)
        Me.anbauteileLayoutControlItem.Text = "anbauteileLayoutControlItem"
        Me.anbauteileLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.anbauteileLayoutControlItem.TextToControlDistance = 0
        Me.anbauteileLayoutControlItem.TextVisible = False
        '
        'inputLayoutControlItem
        '
        Me.inputLayoutControlItem.Control = Me.jalousieInputControl
        Me.inputLayoutControlItem.CustomizationFormText = "inputLayoutControlItem"
        Me.inputLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.inputLayoutControlItem.MinSize = New System.Drawing.Size(750, 150)
        Me.inputLayoutControlItem.Name = "inputLayoutControlItem"
        Me.inputLayoutControlItem.Size = New System.Drawing.Size(774, 157)
        Me.inputLayoutControlItem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.inputLayoutControlItem.Text = "inputLayoutControlItem"
        Me.inputLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.inputLayoutControlItem.TextToControlDistance = 0
        Me.inputLayoutControlItem.TextVisible = False
        '
        'rangeLayoutControlItem
        '
        Me.rangeLayoutControlItem.Control = Me.rangeInputControl
        Me.rangeLayoutControlItem.CustomizationFormText = "rangeLayoutControlItem"
        Me.rangeLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.rangeLayoutControlItem.MaxSize = New System.Drawing.Size(583, 200)
        Me.rangeLayoutControlItem.MinSize = New System.Drawing.Size(583, 200)
        Me.rangeLayoutControlItem.Name = "rangeLayoutControlItem"
        Me.rangeLayoutControlItem.Size = New System.Drawing.Size(774, 200)
        Me.rangeLayoutControlItem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.rangeLayoutControlItem.Text = "rangeLayoutControlItem"
        Me.rangeLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.rangeLayoutControlItem.TextToControlDistance = 0
        Me.rangeLayoutControlItem.TextVisible = False
        '
        'JalousiePageInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.layoutControl)
        Me.Name = "JalousiePageInputControl"
        Me.Size = New System.Drawing.Size(780, 435)
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutControl.ResumeLayout(False)
        CType(Me.layoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.anbauteilLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.inputLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rangeLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.anbauteileLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.inputLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rangeLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rangeInputControl As CYSADEX.Productgroup.Jalousie.RangeInputControl
    Friend WithEvents anbauteilAuswahlControl As AnbauteilAuswahl
    Friend WithEvents jalousieInputControl As CYSADEX.Productgroup.Jalousie.JalousieInputControl
    Friend WithEvents layoutControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents layoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents anbauteilLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents anbauteileLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents inputLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rangeLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents inputLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents rangeLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
End Class
