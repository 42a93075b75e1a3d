Partial Class SilencersAcousticDataControl
    Inherits CYSADEX.Core.Forms.Controls.AcousticDataControl

    'Required by the Windows Form Designer
    Private Sub InitializeComponent()
        Me.tpData.SuspendLayout()
        Me.tpGraphics.SuspendLayout()
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcAcousticData.SuspendLayout()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_dtOctaveChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_dtOctaveGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcAcousticData
        '
        Me.tbcAcousticData.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        '
        'ChartControl1
        '
        Me.ChartControl1.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.ChartControl1.EmptyChartText.Text = ""
        Me.ChartControl1.SmallChartText.Text = "Increase the chart's size," & vbCrLf & "to view its layout." & vbCrLf & "    "
        '
        'SilencersAcousticDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "SilencersAcousticDataControl"
        Me.tpData.ResumeLayout(False)
        Me.tpGraphics.ResumeLayout(False)
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcAcousticData.ResumeLayout(False)
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_dtOctaveChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_dtOctaveGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private ChartControl2 As DevExpress.XtraCharts.ChartControl
    Private tpGraphicsDE As DevExpress.XtraTab.XtraTabPage

End Class
