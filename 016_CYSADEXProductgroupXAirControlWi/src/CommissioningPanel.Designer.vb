<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommissioningPanel
    Inherits CYSADEX.Productgroup.XAirControl.Wizards.AbstractXAirControlWizardSubPanel

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Dim UnboundSourceProperty1 As DevExpress.Data.UnboundSourceProperty = New DevExpress.Data.UnboundSourceProperty()
        Dim UnboundSourceProperty2 As DevExpress.Data.UnboundSourceProperty = New DevExpress.Data.UnboundSourceProperty()
        Dim UnboundSourceProperty3 As DevExpress.Data.UnboundSourceProperty = New DevExpress.Data.UnboundSourceProperty()
        Dim UnboundSourceProperty4 As DevExpress.Data.UnboundSourceProperty = New DevExpress.Data.UnboundSourceProperty()
        Dim UnboundSourceProperty5 As DevExpress.Data.UnboundSourceProperty = New DevExpress.Data.UnboundSourceProperty()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LookUpEdit2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.UnboundSource2 = New DevExpress.Data.UnboundSource(Me.components)
        Me.LookUpEdit1 = New DevExpress.XtraEditors.LookUpEdit()
        Me.UnboundSource1 = New DevExpress.Data.UnboundSource(Me.components)
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgCommissioning = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciSelfSufficientZoneControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciMultiZoneControl = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LookUpEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UnboundSource2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UnboundSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgCommissioning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSelfSufficientZoneControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciMultiZoneControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.LookUpEdit2)
        Me.LayoutControl1.Controls.Add(Me.LookUpEdit1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(931, 653)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LookUpEdit2
        '
        Me.LookUpEdit2.Location = New System.Drawing.Point(158, 66)
        Me.LookUpEdit2.Name = "LookUpEdit2"
        Me.LookUpEdit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEdit2.Properties.DataSource = Me.UnboundSource2
        Me.LookUpEdit2.Size = New System.Drawing.Size(749, 20)
        Me.LookUpEdit2.StyleController = Me.LayoutControl1
        Me.LookUpEdit2.TabIndex = 5
        '
        'UnboundSource2
        '
        UnboundSourceProperty1.DisplayName = "Alle gleichen Produkte summiert nach Serien sortiert für das ganze System darste" &
    "llen"
        UnboundSourceProperty1.Name = "Property0"
        UnboundSourceProperty2.DisplayName = "Alle gleichen Produkte summiert und sortiert pro Bereich darstellen"
        UnboundSourceProperty2.Name = "Property1"
        UnboundSourceProperty3.DisplayName = "Alle gleichen Produkte summiert und sortiert pro Bereich und pro Zone darstel" &
    "len"
        UnboundSourceProperty3.Name = "Property2"
        Me.UnboundSource2.Properties.Add(UnboundSourceProperty1)
        Me.UnboundSource2.Properties.Add(UnboundSourceProperty2)
        Me.UnboundSource2.Properties.Add(UnboundSourceProperty3)
        '
        'LookUpEdit1
        '
        Me.LookUpEdit1.Location = New System.Drawing.Point(158, 42)
        Me.LookUpEdit1.Name = "LookUpEdit1"
        Me.LookUpEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEdit1.Properties.DataSource = Me.UnboundSource1
        Me.LookUpEdit1.Size = New System.Drawing.Size(749, 20)
        Me.LookUpEdit1.StyleController = Me.LayoutControl1
        Me.LookUpEdit1.TabIndex = 4
        '
        'UnboundSource1
        '
        UnboundSourceProperty4.DisplayName = "alle gleichen Produkte summiert und nach Serien sortiert"
        UnboundSourceProperty4.Name = "Property0"
        UnboundSourceProperty5.DisplayName = "jede Zone für sich mit den zugehörigen Produkten summiert und nach Serien sorti" &
    "ert"
        UnboundSourceProperty5.Name = "Property1"
        Me.UnboundSource1.Properties.Add(UnboundSourceProperty4)
        Me.UnboundSource1.Properties.Add(UnboundSourceProperty5)
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgCommissioning})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(931, 653)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'lcgCommissioning
        '
        Me.lcgCommissioning.CustomizationFormText = "lcgZonesAreas"
        Me.lcgCommissioning.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.lciSelfSufficientZoneControl, Me.lciMultiZoneControl})
        Me.lcgCommissioning.Location = New System.Drawing.Point(0, 0)
        Me.lcgCommissioning.Name = "lcgCommissioning"
        Me.lcgCommissioning.Size = New System.Drawing.Size(911, 633)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 48)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(887, 543)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciSelfSufficientZoneControl
        '
        Me.lciSelfSufficientZoneControl.Control = Me.LookUpEdit1
        Me.lciSelfSufficientZoneControl.Location = New System.Drawing.Point(0, 0)
        Me.lciSelfSufficientZoneControl.Name = "lciSelfSufficientZoneControl"
        Me.lciSelfSufficientZoneControl.Size = New System.Drawing.Size(887, 24)
        Me.lciSelfSufficientZoneControl.TextSize = New System.Drawing.Size(131, 13)
        '
        'lciMultiZoneControl
        '
        Me.lciMultiZoneControl.Control = Me.LookUpEdit2
        Me.lciMultiZoneControl.Location = New System.Drawing.Point(0, 24)
        Me.lciMultiZoneControl.Name = "lciMultiZoneControl"
        Me.lciMultiZoneControl.Size = New System.Drawing.Size(887, 24)
        Me.lciMultiZoneControl.TextSize = New System.Drawing.Size(131, 13)
        '
        'CommissioningPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "CommissioningPanel"
        Me.Size = New System.Drawing.Size(931, 653)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LookUpEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UnboundSource2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UnboundSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgCommissioning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSelfSufficientZoneControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciMultiZoneControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgCommissioning As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LookUpEdit1 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciSelfSufficientZoneControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UnboundSource1 As DevExpress.Data.UnboundSource
    Friend WithEvents LookUpEdit2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciMultiZoneControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UnboundSource2 As DevExpress.Data.UnboundSource
End Class
