<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XCubeResultAcousticsControl
    Inherits CYSADEX.Core.Forms.Controls.AcousticDataControl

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
        Me.tpGraphicsDE = New DevExpress.XtraTab.XtraTabPage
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
        Me.tbcAcousticData.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpGraphicsDE})
        Me.tbcAcousticData.Controls.SetChildIndex(Me.tpGraphicsDE, 0)
        Me.tbcAcousticData.Controls.SetChildIndex(Me.tpGraphics, 0)
        Me.tbcAcousticData.Controls.SetChildIndex(Me.tpData, 0)
        '
        'ChartControl1
        '
        Me.ChartControl1.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.False
        '
        'tpGraphicsDE
        '
        Me.tpGraphicsDE.Name = "tpGraphicsDE"
        Me.tpGraphicsDE.Size = New System.Drawing.Size(613, 238)
        Me.tpGraphicsDE.Text = "ZUL"
        '
        'XCubeAcousticData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "XCubeAcousticData"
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

    Friend WithEvents tpGraphicsDE As DevExpress.XtraTab.XtraTabPage
End Class
