<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class AirDiffuserExtLayoutPCD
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.grpInput = New DevExpress.XtraEditors.GroupControl()
        Me.grpTemperature = New DevExpress.XtraEditors.GroupControl()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grpDimensions = New DevExpress.XtraEditors.GroupControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpVolumeflow = New DevExpress.XtraEditors.GroupControl()
        Me.grpMedia = New DevExpress.XtraEditors.GroupControl()
        Me.mvwMedia = New Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.grpAcousticResults = New DevExpress.XtraEditors.GroupControl()
        Me.acdAcousticData = New Core.Forms.Controls.AcousticDataControl()
        Me.grpAirtechResults = New DevExpress.XtraEditors.GroupControl()
        Me.tlpLayout.SuspendLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
        CType(Me.grpTemperature, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpDimensions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpVolumeflow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMedia.SuspendLayout()
        CType(Me.grpAcousticResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAcousticResults.SuspendLayout()
        CType(Me.grpAirtechResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpLayout
        '
        Me.tlpLayout.ColumnCount = 2
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 332.0!))
        Me.tlpLayout.Controls.Add(Me.grpInput, 0, 0)
        Me.tlpLayout.Controls.Add(Me.grpMedia, 1, 0)
        Me.tlpLayout.Controls.Add(Me.grpAcousticResults, 1, 1)
        Me.tlpLayout.Controls.Add(Me.grpAirtechResults, 0, 1)
        Me.tlpLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLayout.Location = New System.Drawing.Point(0, 0)
        Me.tlpLayout.Name = "tlpLayout"
        Me.tlpLayout.RowCount = 2
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 248.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLayout.Size = New System.Drawing.Size(664, 609)
        Me.tlpLayout.TabIndex = 0
        '
        'grpInput
        '
        Me.grpInput.Controls.Add(Me.grpTemperature)
        Me.grpInput.Controls.Add(Me.Panel2)
        Me.grpInput.Controls.Add(Me.grpDimensions)
        Me.grpInput.Controls.Add(Me.Panel1)
        Me.grpInput.Controls.Add(Me.grpVolumeflow)
        Me.grpInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpInput.Location = New System.Drawing.Point(3, 3)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Padding = New System.Windows.Forms.Padding(8)
        Me.grpInput.Size = New System.Drawing.Size(326, 242)
        Me.grpInput.TabIndex = 0
        Me.grpInput.Text = "GroupBox1"
        '
        'grpTemperature
        '
        Me.grpTemperature.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTemperature.Location = New System.Drawing.Point(10, 208)
        Me.grpTemperature.Name = "grpTemperature"
        Me.grpTemperature.Padding = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.grpTemperature.Size = New System.Drawing.Size(306, 57)
        Me.grpTemperature.TabIndex = 23
        Me.grpTemperature.Text = "GroupBox2"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(10, 200)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(306, 8)
        Me.Panel2.TabIndex = 5
        '
        'grpDimensions
        '
        Me.grpDimensions.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpDimensions.Location = New System.Drawing.Point(10, 100)
        Me.grpDimensions.Name = "grpDimensions"
        Me.grpDimensions.Padding = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.grpDimensions.Size = New System.Drawing.Size(306, 100)
        Me.grpDimensions.TabIndex = 4
        Me.grpDimensions.Text = "GroupBox2"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(10, 92)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(306, 8)
        Me.Panel1.TabIndex = 2
        '
        'grpVolumeflow
        '
        Me.grpVolumeflow.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpVolumeflow.Location = New System.Drawing.Point(10, 29)
        Me.grpVolumeflow.Name = "grpVolumeflow"
        Me.grpVolumeflow.Padding = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.grpVolumeflow.Size = New System.Drawing.Size(306, 63)
        Me.grpVolumeflow.TabIndex = 1
        Me.grpVolumeflow.Text = "GroupBox1"
        '
        'grpMedia
        '
        Me.grpMedia.Controls.Add(Me.mvwMedia)
        Me.grpMedia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMedia.Location = New System.Drawing.Point(335, 3)
        Me.grpMedia.Name = "grpMedia"
        Me.grpMedia.Size = New System.Drawing.Size(326, 242)
        Me.grpMedia.TabIndex = 20
        Me.grpMedia.Text = "GroupBox1"
        '
        'mvwMedia
        '
        Me.mvwMedia.BackColor = System.Drawing.Color.Transparent
        Me.mvwMedia.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mvwMedia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mvwMedia.Location = New System.Drawing.Point(2, 21)
        Me.mvwMedia.Name = "mvwMedia"
        Me.mvwMedia.ShowAll = False
        Me.mvwMedia.Size = New System.Drawing.Size(322, 219)
        Me.mvwMedia.TabIndex = 21
        '
        'grpAcousticResults
        '
        Me.grpAcousticResults.Controls.Add(Me.acdAcousticData)
        Me.grpAcousticResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAcousticResults.Location = New System.Drawing.Point(335, 251)
        Me.grpAcousticResults.Name = "grpAcousticResults"
        Me.grpAcousticResults.Padding = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.grpAcousticResults.Size = New System.Drawing.Size(326, 355)
        Me.grpAcousticResults.TabIndex = 30
        Me.grpAcousticResults.Text = "GroupBox1"
        '
        'acdAcousticData
        '
        Me.acdAcousticData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.acdAcousticData.Location = New System.Drawing.Point(10, 24)
        Me.acdAcousticData.Name = "acdAcousticData"
        Me.acdAcousticData.Size = New System.Drawing.Size(311, 326)
        Me.acdAcousticData.TabIndex = 0
        '
        'grpAirtechResults
        '
        Me.grpAirtechResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAirtechResults.Location = New System.Drawing.Point(3, 251)
        Me.grpAirtechResults.Name = "grpAirtechResults"
        Me.grpAirtechResults.Padding = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.grpAirtechResults.Size = New System.Drawing.Size(326, 355)
        Me.grpAirtechResults.TabIndex = 10
        Me.grpAirtechResults.Text = "GroupBox1"
        '
        'AirDiffuserExtLayoutPCD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpLayout)
        Me.Name = "AirDiffuserExtLayoutPCD"
        Me.Size = New System.Drawing.Size(664, 609)
        Me.tlpLayout.ResumeLayout(False)
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        CType(Me.grpTemperature, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpDimensions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpVolumeflow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpMedia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMedia.ResumeLayout(False)
        CType(Me.grpAcousticResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAcousticResults.ResumeLayout(False)
        CType(Me.grpAirtechResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpMedia As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpAcousticResults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpAirtechResults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpVolumeflow As DevExpress.XtraEditors.GroupControl
    Friend WithEvents mvwMedia As Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents acdAcousticData As Core.Forms.Controls.AcousticDataControl
    Friend WithEvents grpTemperature As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpDimensions As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
