<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSelectionCriteria
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.cmbControl = New DevExpress.XtraEditors.LookUpEdit()
        Me.lcCtrlSelectionCriteria = New DevExpress.XtraLayout.LayoutControl()
        Me.cmbAirFlowController3 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbAirFlowController2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbSegmentAirFlowController = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbZoneModules = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnUndo = New DevExpress.XtraEditors.SimpleButton()
        Me.cmbAttachement = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbAirFlowController1 = New DevExpress.XtraEditors.LookUpEdit()
        Me.lcGroupCtrlSelectiionCriteria = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcAirFlowController1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcAttachement = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcZoneModule = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcSegmentAirFlowController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcAirFlowController2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcAirFlowController3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcControl = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.cmbControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcCtrlSelectionCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcCtrlSelectionCriteria.SuspendLayout()
        CType(Me.cmbAirFlowController3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAirFlowController2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSegmentAirFlowController.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbZoneModules.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAttachement.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAirFlowController1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcGroupCtrlSelectiionCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcAirFlowController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcAttachement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcZoneModule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcSegmentAirFlowController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcAirFlowController2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcAirFlowController3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbControl
        '
        Me.cmbControl.Location = New System.Drawing.Point(139, 156)
        Me.cmbControl.Name = "cmbControl"
        Me.cmbControl.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbControl.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbControl.Properties.PopupWidth = 400
        Me.cmbControl.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.cmbControl.Properties.ShowFooter = False
        Me.cmbControl.Properties.ShowHeader = False
        Me.cmbControl.Size = New System.Drawing.Size(699, 20)
        Me.cmbControl.StyleController = Me.lcCtrlSelectionCriteria
        Me.cmbControl.TabIndex = 6
        Me.cmbControl.Tag = "6"
        '
        'lcCtrlSelectionCriteria
        '
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.cmbAirFlowController3)
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.cmbAirFlowController2)
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.cmbSegmentAirFlowController)
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.cmbZoneModules)
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.btnUndo)
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.cmbControl)
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.cmbAttachement)
        Me.lcCtrlSelectionCriteria.Controls.Add(Me.cmbAirFlowController1)
        Me.lcCtrlSelectionCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcCtrlSelectionCriteria.Location = New System.Drawing.Point(0, 0)
        Me.lcCtrlSelectionCriteria.Name = "lcCtrlSelectionCriteria"
        Me.lcCtrlSelectionCriteria.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(696, 388, 538, 350)
        Me.lcCtrlSelectionCriteria.Root = Me.lcGroupCtrlSelectiionCriteria
        Me.lcCtrlSelectionCriteria.Size = New System.Drawing.Size(850, 226)
        Me.lcCtrlSelectionCriteria.TabIndex = 0
        '
        'cmbAirFlowController3
        '
        Me.cmbAirFlowController3.Location = New System.Drawing.Point(139, 84)
        Me.cmbAirFlowController3.Name = "cmbAirFlowController3"
        Me.cmbAirFlowController3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAirFlowController3.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.cmbAirFlowController3.Properties.ShowHeader = False
        Me.cmbAirFlowController3.Size = New System.Drawing.Size(699, 20)
        Me.cmbAirFlowController3.StyleController = Me.lcCtrlSelectionCriteria
        Me.cmbAirFlowController3.TabIndex = 2
        Me.cmbAirFlowController3.Tag = "2"
        '
        'cmbAirFlowController2
        '
        Me.cmbAirFlowController2.Location = New System.Drawing.Point(139, 60)
        Me.cmbAirFlowController2.Name = "cmbAirFlowController2"
        Me.cmbAirFlowController2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAirFlowController2.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.cmbAirFlowController2.Properties.ShowHeader = False
        Me.cmbAirFlowController2.Size = New System.Drawing.Size(699, 20)
        Me.cmbAirFlowController2.StyleController = Me.lcCtrlSelectionCriteria
        Me.cmbAirFlowController2.TabIndex = 1
        Me.cmbAirFlowController2.Tag = "1"
        '
        'cmbSegmentAirFlowController
        '
        Me.cmbSegmentAirFlowController.Location = New System.Drawing.Point(139, 36)
        Me.cmbSegmentAirFlowController.Name = "cmbSegmentAirFlowController"
        Me.cmbSegmentAirFlowController.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbSegmentAirFlowController.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.cmbSegmentAirFlowController.Properties.ShowHeader = False
        Me.cmbSegmentAirFlowController.Size = New System.Drawing.Size(699, 20)
        Me.cmbSegmentAirFlowController.StyleController = Me.lcCtrlSelectionCriteria
        Me.cmbSegmentAirFlowController.TabIndex = 3
        Me.cmbSegmentAirFlowController.Tag = "3"
        '
        'cmbZoneModules
        '
        Me.cmbZoneModules.Location = New System.Drawing.Point(139, 132)
        Me.cmbZoneModules.Name = "cmbZoneModules"
        Me.cmbZoneModules.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbZoneModules.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.cmbZoneModules.Properties.ShowFooter = False
        Me.cmbZoneModules.Properties.ShowHeader = False
        Me.cmbZoneModules.Size = New System.Drawing.Size(699, 20)
        Me.cmbZoneModules.StyleController = Me.lcCtrlSelectionCriteria
        Me.cmbZoneModules.TabIndex = 5
        Me.cmbZoneModules.Tag = "5"
        '
        'btnUndo
        '
        Me.btnUndo.Location = New System.Drawing.Point(741, 180)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(97, 22)
        Me.btnUndo.StyleController = Me.lcCtrlSelectionCriteria
        Me.btnUndo.TabIndex = 9
        Me.btnUndo.Text = "Undo"
        '
        'cmbAttachement
        '
        Me.cmbAttachement.Location = New System.Drawing.Point(139, 108)
        Me.cmbAttachement.Name = "cmbAttachement"
        Me.cmbAttachement.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAttachement.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.cmbAttachement.Properties.ShowFooter = False
        Me.cmbAttachement.Properties.ShowHeader = False
        Me.cmbAttachement.Size = New System.Drawing.Size(699, 20)
        Me.cmbAttachement.StyleController = Me.lcCtrlSelectionCriteria
        Me.cmbAttachement.TabIndex = 4
        Me.cmbAttachement.Tag = "4"
        '
        'cmbAirFlowController1
        '
        Me.cmbAirFlowController1.Location = New System.Drawing.Point(139, 12)
        Me.cmbAirFlowController1.Name = "cmbAirFlowController1"
        Me.cmbAirFlowController1.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.cmbAirFlowController1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAirFlowController1.Properties.PopupWidth = 400
        Me.cmbAirFlowController1.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        Me.cmbAirFlowController1.Properties.ShowFooter = False
        Me.cmbAirFlowController1.Properties.ShowHeader = False
        Me.cmbAirFlowController1.Size = New System.Drawing.Size(699, 20)
        Me.cmbAirFlowController1.StyleController = Me.lcCtrlSelectionCriteria
        Me.cmbAirFlowController1.TabIndex = 0
        Me.cmbAirFlowController1.Tag = "0"
        '
        'lcGroupCtrlSelectiionCriteria
        '
        Me.lcGroupCtrlSelectiionCriteria.AppearanceGroup.BackColor = System.Drawing.Color.Transparent
        Me.lcGroupCtrlSelectiionCriteria.AppearanceGroup.Options.UseBackColor = True
        Me.lcGroupCtrlSelectiionCriteria.CustomizationFormText = "lcGroupCtrlSelectiionCriteria"
        Me.lcGroupCtrlSelectiionCriteria.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcGroupCtrlSelectiionCriteria.GroupBordersVisible = False
        Me.lcGroupCtrlSelectiionCriteria.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcAirFlowController1, Me.lcAttachement, Me.EmptySpaceItem1, Me.EmptySpaceItem2, Me.LayoutControlItem2, Me.lcZoneModule, Me.lcSegmentAirFlowController, Me.lcAirFlowController2, Me.lcAirFlowController3, Me.lcControl})
        Me.lcGroupCtrlSelectiionCriteria.Name = "Root"
        Me.lcGroupCtrlSelectiionCriteria.Size = New System.Drawing.Size(850, 226)
        Me.lcGroupCtrlSelectiionCriteria.TextVisible = False
        '
        'lcAirFlowController1
        '
        Me.lcAirFlowController1.Control = Me.cmbAirFlowController1
        Me.lcAirFlowController1.CustomizationFormText = "lcVariController"
        Me.lcAirFlowController1.Location = New System.Drawing.Point(0, 0)
        Me.lcAirFlowController1.Name = "lcAirFlowController1"
        Me.lcAirFlowController1.Size = New System.Drawing.Size(830, 24)
        Me.lcAirFlowController1.Text = "AirFlowController1"
        Me.lcAirFlowController1.TextSize = New System.Drawing.Size(124, 13)
        '
        'lcAttachement
        '
        Me.lcAttachement.Control = Me.cmbAttachement
        Me.lcAttachement.CustomizationFormText = "lcAttachement"
        Me.lcAttachement.Location = New System.Drawing.Point(0, 96)
        Me.lcAttachement.Name = "lcAttachement"
        Me.lcAttachement.Size = New System.Drawing.Size(830, 24)
        Me.lcAttachement.Text = "Attachement"
        Me.lcAttachement.TextSize = New System.Drawing.Size(124, 13)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 168)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(729, 38)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(729, 194)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(101, 12)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.btnUndo
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(729, 168)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(101, 26)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'lcZoneModule
        '
        Me.lcZoneModule.Control = Me.cmbZoneModules
        Me.lcZoneModule.CustomizationFormText = "lcZoneModules"
        Me.lcZoneModule.Location = New System.Drawing.Point(0, 120)
        Me.lcZoneModule.Name = "lcZoneModule"
        Me.lcZoneModule.Size = New System.Drawing.Size(830, 24)
        Me.lcZoneModule.Text = "ZoneModules"
        Me.lcZoneModule.TextSize = New System.Drawing.Size(124, 13)
        '
        'lcSegmentAirFlowController
        '
        Me.lcSegmentAirFlowController.Control = Me.cmbSegmentAirFlowController
        Me.lcSegmentAirFlowController.CustomizationFormText = "SegmentAirFlowController"
        Me.lcSegmentAirFlowController.Location = New System.Drawing.Point(0, 24)
        Me.lcSegmentAirFlowController.Name = "lcSegmentAirFlowController"
        Me.lcSegmentAirFlowController.Size = New System.Drawing.Size(830, 24)
        Me.lcSegmentAirFlowController.Text = "SegmentAirFlowController"
        Me.lcSegmentAirFlowController.TextSize = New System.Drawing.Size(124, 13)
        '
        'lcAirFlowController2
        '
        Me.lcAirFlowController2.Control = Me.cmbAirFlowController2
        Me.lcAirFlowController2.CustomizationFormText = "AirFlowController2"
        Me.lcAirFlowController2.Location = New System.Drawing.Point(0, 48)
        Me.lcAirFlowController2.Name = "lcAirFlowController2"
        Me.lcAirFlowController2.Size = New System.Drawing.Size(830, 24)
        Me.lcAirFlowController2.Text = "AirFlowController2"
        Me.lcAirFlowController2.TextSize = New System.Drawing.Size(124, 13)
        '
        'lcAirFlowController3
        '
        Me.lcAirFlowController3.Control = Me.cmbAirFlowController3
        Me.lcAirFlowController3.CustomizationFormText = "AirFlowController3"
        Me.lcAirFlowController3.Location = New System.Drawing.Point(0, 72)
        Me.lcAirFlowController3.Name = "lcAirFlowController3"
        Me.lcAirFlowController3.Size = New System.Drawing.Size(830, 24)
        Me.lcAirFlowController3.Text = "AirFlowController3"
        Me.lcAirFlowController3.TextSize = New System.Drawing.Size(124, 13)
        '
        'lcControl
        '
        Me.lcControl.Control = Me.cmbControl
        Me.lcControl.CustomizationFormText = "lcControl"
        Me.lcControl.Location = New System.Drawing.Point(0, 144)
        Me.lcControl.Name = "lcControl"
        Me.lcControl.Size = New System.Drawing.Size(830, 24)
        Me.lcControl.Text = "Control"
        Me.lcControl.TextSize = New System.Drawing.Size(124, 13)
        '
        'ControlSelectionCriteria
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcCtrlSelectionCriteria)
        Me.Name = "ControlSelectionCriteria"
        Me.Size = New System.Drawing.Size(850, 226)
        CType(Me.cmbControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcCtrlSelectionCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcCtrlSelectionCriteria.ResumeLayout(False)
        CType(Me.cmbAirFlowController3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAirFlowController2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSegmentAirFlowController.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbZoneModules.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAttachement.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAirFlowController1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcGroupCtrlSelectiionCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcAirFlowController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcAttachement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcZoneModule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcSegmentAirFlowController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcAirFlowController2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcAirFlowController3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbControl As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbAirFlowController1 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbAttachement As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lcCtrlSelectionCriteria As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcGroupCtrlSelectiionCriteria As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcAirFlowController1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcAttachement As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnUndo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmbZoneModules As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lcZoneModule As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmbAirFlowController3 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbAirFlowController2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbSegmentAirFlowController As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lcSegmentAirFlowController As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcAirFlowController2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcAirFlowController3 As DevExpress.XtraLayout.LayoutControlItem

End Class
