Namespace AWSActive.LayoutComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirWaterExtPowerTabpages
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
        Me.PowerTabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.TabPowerCooling = New DevExpress.XtraTab.XtraTabPage()
        Me.TabPowerHeating = New DevExpress.XtraTab.XtraTabPage()
        Me.AWSPowerControlCooling = New CYSADEX.Productgroup.AirWaterSystemsExt.AWSActive.LayoutComponents.AirWaterSystemsExtPowerControl()
        Me.AWSPowerControlHeating = New CYSADEX.Productgroup.AirWaterSystemsExt.AWSActive.LayoutComponents.AirWaterSystemsExtPowerControl()
        CType(Me.PowerTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PowerTabControl.SuspendLayout()
        Me.TabPowerCooling.SuspendLayout()
        Me.TabPowerHeating.SuspendLayout()
        Me.SuspendLayout()
        '
        'PowerTabControl
        '
        Me.PowerTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PowerTabControl.Location = New System.Drawing.Point(0, 0)
        Me.PowerTabControl.Name = "PowerTabControl1"
        Me.PowerTabControl.SelectedTabPage = Me.TabPowerCooling
        Me.PowerTabControl.Size = New System.Drawing.Size(381, 290)
        Me.PowerTabControl.TabIndex = 0
        Me.PowerTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPowerCooling, Me.TabPowerHeating})
        '
        'TabPowerCooling
        '
        Me.TabPowerCooling.Controls.Add(Me.AWSPowerControlCooling)
        Me.TabPowerCooling.Name = "TabPowerCooling"
        Me.TabPowerCooling.Size = New System.Drawing.Size(375, 262)
        Me.TabPowerCooling.Text = "Cooling"
        '
        'TabPowerHeating
        '
        Me.TabPowerHeating.Controls.Add(Me.AWSPowerControlHeating)
        Me.TabPowerHeating.Name = "TabPowerHeating"
        Me.TabPowerHeating.Size = New System.Drawing.Size(375, 262)
        Me.TabPowerHeating.Text = "Heating"
        '
        'AWSPowerControlCooling
        '
        Me.AWSPowerControlCooling.AirWaterSystemsExtData = Nothing
        Me.AWSPowerControlCooling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AWSPowerControlCooling.Location = New System.Drawing.Point(0, 0)
        Me.AWSPowerControlCooling.Name = "AWSPowerControlCooling"
        Me.AWSPowerControlCooling.Size = New System.Drawing.Size(375, 262)
        Me.AWSPowerControlCooling.TabIndex = 0
        '
        'AWSPowerControlHeating
        '
        Me.AWSPowerControlHeating.AirWaterSystemsExtData = Nothing
        Me.AWSPowerControlHeating.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AWSPowerControlHeating.Location = New System.Drawing.Point(0, 0)
        Me.AWSPowerControlHeating.Name = "AWSPowerControlHeating"
        Me.AWSPowerControlHeating.Size = New System.Drawing.Size(375, 262)
        Me.AWSPowerControlHeating.TabIndex = 0
        '
        'AirWaterExtPowerTabpages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PowerTabControl)
        Me.Name = "AirWaterExtPowerTabpages"
        Me.Size = New System.Drawing.Size(381, 290)
        CType(Me.PowerTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PowerTabControl.ResumeLayout(False)
        Me.TabPowerCooling.ResumeLayout(False)
        Me.TabPowerHeating.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PowerTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents TabPowerCooling As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TabPowerHeating As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AWSPowerControlCooling As AirWaterSystemsExtPowerControl
    Friend WithEvents AWSPowerControlHeating As AirWaterSystemsExtPowerControl
End Class
End Namespace
