<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabControlControlComponentLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LabControlControlComponentLayout))
        Me.cmbAdditionalFunctions = New DevExpress.XtraEditors.LookUpEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cmbModule = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbExtFlowRateSignatures = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbController = New DevExpress.XtraEditors.LookUpEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcAdditionalFunctions = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcModul = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcExtFlowRateSpecification = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.cmbAdditionalFunctions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cmbModule.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbExtFlowRateSignatures.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbController.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcAdditionalFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcModul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcExtFlowRateSpecification, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbAdditionalFunctions
        '
        resources.ApplyResources(Me.cmbAdditionalFunctions, "cmbAdditionalFunctions")
        Me.cmbAdditionalFunctions.Name = "cmbAdditionalFunctions"
        Me.cmbAdditionalFunctions.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbAdditionalFunctions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbAdditionalFunctions.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbAdditionalFunctions.Properties.NullText = resources.GetString("cmbAdditionalFunctions.Properties.NullText")
        Me.cmbAdditionalFunctions.Properties.PopupWidth = 400
        Me.cmbAdditionalFunctions.Properties.ShowFooter = False
        Me.cmbAdditionalFunctions.Properties.ShowHeader = False
        Me.cmbAdditionalFunctions.StyleController = Me.LayoutControl1
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.cmbAdditionalFunctions)
        Me.LayoutControl1.Controls.Add(Me.cmbModule)
        Me.LayoutControl1.Controls.Add(Me.cmbExtFlowRateSignatures)
        Me.LayoutControl1.Controls.Add(Me.cmbController)
        resources.ApplyResources(Me.LayoutControl1, "LayoutControl1")
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(696, 388, 538, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'cmbModule
        '
        resources.ApplyResources(Me.cmbModule, "cmbModule")
        Me.cmbModule.Name = "cmbModule"
        Me.cmbModule.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbModule.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbModule.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbModule.Properties.NullText = resources.GetString("cmbModule.Properties.NullText")
        Me.cmbModule.Properties.PopupWidth = 600
        Me.cmbModule.Properties.ShowFooter = False
        Me.cmbModule.Properties.ShowHeader = False
        Me.cmbModule.StyleController = Me.LayoutControl1
        '
        'cmbExtFlowRateSignatures
        '
        resources.ApplyResources(Me.cmbExtFlowRateSignatures, "cmbExtFlowRateSignatures")
        Me.cmbExtFlowRateSignatures.Name = "cmbExtFlowRateSignatures"
        Me.cmbExtFlowRateSignatures.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbExtFlowRateSignatures.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbExtFlowRateSignatures.Properties.NullText = resources.GetString("cmbExtFlowRateSignatures.Properties.NullText")
        Me.cmbExtFlowRateSignatures.Properties.ShowFooter = False
        Me.cmbExtFlowRateSignatures.Properties.ShowHeader = False
        Me.cmbExtFlowRateSignatures.StyleController = Me.LayoutControl1
        '
        'cmbController
        '
        resources.ApplyResources(Me.cmbController, "cmbController")
        Me.cmbController.Name = "cmbController"
        Me.cmbController.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbController.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbController.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbController.Properties.NullText = resources.GetString("cmbController.Properties.NullText")
        Me.cmbController.Properties.PopupWidth = 400
        Me.cmbController.Properties.ShowFooter = False
        Me.cmbController.Properties.ShowHeader = False
        Me.cmbController.StyleController = Me.LayoutControl1
        '
        'LayoutControlGroup1
        '
        resources.ApplyResources(Me.LayoutControlGroup1, "LayoutControlGroup1")
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcAdditionalFunctions, Me.lcController, Me.lcModul, Me.lcExtFlowRateSpecification})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(678, 147)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'lcAdditionalFunctions
        '
        Me.lcAdditionalFunctions.Control = Me.cmbAdditionalFunctions
        resources.ApplyResources(Me.lcAdditionalFunctions, "lcAdditionalFunctions")
        Me.lcAdditionalFunctions.Location = New System.Drawing.Point(0, 48)
        Me.lcAdditionalFunctions.Name = "lcAdditionalFunctions"
        Me.lcAdditionalFunctions.Size = New System.Drawing.Size(658, 24)
        Me.lcAdditionalFunctions.TextSize = New System.Drawing.Size(139, 13)
        '
        'lcController
        '
        Me.lcController.Control = Me.cmbController
        resources.ApplyResources(Me.lcController, "lcController")
        Me.lcController.Location = New System.Drawing.Point(0, 0)
        Me.lcController.Name = "lcController"
        Me.lcController.Size = New System.Drawing.Size(658, 24)
        Me.lcController.TextSize = New System.Drawing.Size(139, 13)
        '
        'lcModul
        '
        Me.lcModul.Control = Me.cmbModule
        resources.ApplyResources(Me.lcModul, "lcModul")
        Me.lcModul.Location = New System.Drawing.Point(0, 72)
        Me.lcModul.Name = "lcModul"
        Me.lcModul.Size = New System.Drawing.Size(658, 55)
        Me.lcModul.TextSize = New System.Drawing.Size(139, 13)
        Me.lcModul.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lcExtFlowRateSpecification
        '
        Me.lcExtFlowRateSpecification.Control = Me.cmbExtFlowRateSignatures
        resources.ApplyResources(Me.lcExtFlowRateSpecification, "lcExtFlowRateSpecification")
        Me.lcExtFlowRateSpecification.Location = New System.Drawing.Point(0, 24)
        Me.lcExtFlowRateSpecification.Name = "lcExtFlowRateSignatures"
        Me.lcExtFlowRateSpecification.Size = New System.Drawing.Size(658, 24)
        Me.lcExtFlowRateSpecification.TextSize = New System.Drawing.Size(139, 13)
        '
        'LabControlControlComponentLayout
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "LabControlControlComponentLayout"
        CType(Me.cmbAdditionalFunctions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cmbModule.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbExtFlowRateSignatures.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbController.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcAdditionalFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcModul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcExtFlowRateSpecification, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbAdditionalFunctions As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbController As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbModule As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbExtFlowRateSignatures As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcAdditionalFunctions As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcController As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcExtFlowRateSpecification As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcModul As DevExpress.XtraLayout.LayoutControlItem
End Class
