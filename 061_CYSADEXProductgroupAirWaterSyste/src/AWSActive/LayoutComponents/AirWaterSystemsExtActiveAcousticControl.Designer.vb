Imports DevExpress.XtraEditors

Namespace AWSActive.LayoutComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirWaterSystemsExtActiveAcousticControl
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
        grpAcousticData = New DevExpress.XtraEditors.GroupControl()
        lblWarningDP = New DevExpress.XtraEditors.LabelControl()
        resAirPressureDrop = New Core.Forms.ResultControl()
        resSoundPowerLevel = New Core.Forms.ResultControl()
        resNCRatingSoundPowerLevel = New Core.Forms.ResultControl()
        CType(grpAcousticData, System.ComponentModel.ISupportInitialize).BeginInit()
        grpAcousticData.SuspendLayout()
        Me.SuspendLayout()
        ' 
        ' grpAcousticData
        ' 
        grpAcousticData.Controls.Add(resNCRatingSoundPowerLevel)
        grpAcousticData.Controls.Add(resSoundPowerLevel)
        grpAcousticData.Controls.Add(resAirPressureDrop)
        grpAcousticData.Controls.Add(lblWarningDP)
        grpAcousticData.Dock = System.Windows.Forms.DockStyle.Fill
        grpAcousticData.Location = New System.Drawing.Point(0, 0)
        grpAcousticData.Name = "grpAcousticData"
        grpAcousticData.Size = New System.Drawing.Size(270, 242)
        grpAcousticData.TabIndex = 1
        grpAcousticData.Text = "Air pressure drop and acoustic data"
        ' 
        ' lblWarningDP
        ' 
        lblWarningDP.Location = New System.Drawing.Point(2, 93)
        lblWarningDP.Name = "lblWarningDP"
        lblWarningDP.Size = New System.Drawing.Size(63, 13)
        lblWarningDP.TabIndex = 3
        lblWarningDP.Text = "lblWarningDP"
        ' 
        ' resAirPressureDrop
        ' 
        resAirPressureDrop.Dock = System.Windows.Forms.DockStyle.Top
        resAirPressureDrop.LabelID = ""
        resAirPressureDrop.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        resAirPressureDrop.LabelWidth = 75F
        resAirPressureDrop.Location = New System.Drawing.Point(2, 21)
        resAirPressureDrop.Name = "resAirPressureDrop"
        resAirPressureDrop.RangeIsVisible = False
        resAirPressureDrop.Size = New System.Drawing.Size(266, 24)
        resAirPressureDrop.TabIndex = 4
        resAirPressureDrop.Unit = Tools.Interchange.clsUnits.eUnit.Airflow
        resAirPressureDrop.UnitWidth = 50F
        ' 
        ' resSoundPowerLevel
        ' 
        resSoundPowerLevel.Dock = System.Windows.Forms.DockStyle.Top
        resSoundPowerLevel.LabelID = ""
        resSoundPowerLevel.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        resSoundPowerLevel.LabelWidth = 75F
        resSoundPowerLevel.Location = New System.Drawing.Point(2, 45)
        resSoundPowerLevel.Name = "resSoundPowerLevel"
        resSoundPowerLevel.RangeIsVisible = False
        resSoundPowerLevel.Size = New System.Drawing.Size(266, 24)
        resSoundPowerLevel.TabIndex = 5
        resSoundPowerLevel.Unit = Tools.Interchange.clsUnits.eUnit.Airflow
        resSoundPowerLevel.UnitWidth = 50F
        ' 
        ' resNCRatingSoundPowerLevel
        ' 
        resNCRatingSoundPowerLevel.Dock = System.Windows.Forms.DockStyle.Top
        resNCRatingSoundPowerLevel.LabelID = ""
        resNCRatingSoundPowerLevel.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        resNCRatingSoundPowerLevel.LabelWidth = 75F
        resNCRatingSoundPowerLevel.Location = New System.Drawing.Point(2, 69)
        resNCRatingSoundPowerLevel.Name = "resNCRatingSoundPowerLevel"
        resNCRatingSoundPowerLevel.RangeIsVisible = False
        resNCRatingSoundPowerLevel.Size = New System.Drawing.Size(266, 24)
        resNCRatingSoundPowerLevel.TabIndex = 6
        resNCRatingSoundPowerLevel.Unit = Tools.Interchange.clsUnits.eUnit.Airflow
        resNCRatingSoundPowerLevel.UnitWidth = 50F
        ' 
        ' AirWaterSystemsExtActiveAcousticControl
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Controls.Add(grpAcousticData)
        Name = "AirWaterSystemsExtActiveAcousticControl"
        Size = New System.Drawing.Size(270, 242)
        CType(grpAcousticData, System.ComponentModel.ISupportInitialize).EndInit()
        grpAcousticData.ResumeLayout(False)
        grpAcousticData.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents grpAcousticData As GroupControl
    Friend WithEvents lblWarningDP As LabelControl
    Friend WithEvents resNCRatingSoundPowerLevel As Core.Forms.ResultControl
    Friend WithEvents resSoundPowerLevel As Core.Forms.ResultControl
    Friend WithEvents resAirPressureDrop As Core.Forms.ResultControl

End Class
End Namespace
