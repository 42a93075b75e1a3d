Imports System
Imports DevExpress.XtraCharts

Namespace Controls.AirjetDiagram
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirjetDiagramControl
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
        Dim SideBySideBarSeriesLabel1 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Me.chartControl = New DevExpress.XtraCharts.ChartControl()
        CType(Me.chartControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chartControl
        '
        Me.chartControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartControl.Location = New System.Drawing.Point(0, 0)
        Me.chartControl.Name = "chartControl"
        Me.chartControl.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        SideBySideBarSeriesLabel1.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.chartControl.SeriesTemplate.Label = SideBySideBarSeriesLabel1
        Me.chartControl.Size = New System.Drawing.Size(224, 199)
        Me.chartControl.TabIndex = 0
        '
        'AirjetDiagramControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chartControl)
        Me.Name = "AirjetDiagramControl"
        Me.Size = New System.Drawing.Size(224, 199)
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chartControl As DevExpress.XtraCharts.ChartControl

End Class
End Namespace
