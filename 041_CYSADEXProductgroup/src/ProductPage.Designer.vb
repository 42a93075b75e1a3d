<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductPage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.mediaViewerGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.SplitContainerCtrl = New DevExpress.XtraEditors.SplitContainerControl()
        Me.mediaViewer = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.TableLayoutPanel.SuspendLayout()
        CType(Me.mediaViewerGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mediaViewerGroupControl.SuspendLayout()
        CType(Me.SplitContainerCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerCtrl.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 2
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 338.0!))
        Me.TableLayoutPanel.Controls.Add(Me.mediaViewerGroupControl, 1, 0)
        Me.TableLayoutPanel.Controls.Add(Me.SplitContainerCtrl, 0, 1)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 2
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 67.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(799, 645)
        Me.TableLayoutPanel.TabIndex = 0
        '
        'mediaViewerGroupControl
        '
        Me.mediaViewerGroupControl.Controls.Add(Me.mediaViewer)
        Me.mediaViewerGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mediaViewerGroupControl.Location = New System.Drawing.Point(464, 3)
        Me.mediaViewerGroupControl.Name = "mediaViewerGroupControl"
        Me.mediaViewerGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.mediaViewerGroupControl.Size = New System.Drawing.Size(332, 426)
        Me.mediaViewerGroupControl.TabIndex = 1
        Me.mediaViewerGroupControl.Text = "Application/Photo/Video"
        '
        'SplitContainerCtrl
        '
        Me.TableLayoutPanel.SetColumnSpan(Me.SplitContainerCtrl, 2)
        Me.SplitContainerCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerCtrl.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.SplitContainerCtrl.Location = New System.Drawing.Point(3, 435)
        Me.SplitContainerCtrl.Name = "SplitContainerCtrl"
        Me.SplitContainerCtrl.Panel1.Text = "Panel_Left"
        Me.SplitContainerCtrl.Panel2.Text = "Panel_Right"
        Me.SplitContainerCtrl.Size = New System.Drawing.Size(793, 207)
        Me.SplitContainerCtrl.SplitterPosition = 331
        Me.SplitContainerCtrl.TabIndex = 2
        Me.SplitContainerCtrl.Text = "SplitContainerControl1"
        Me.SplitContainerCtrl.Visible = False
        '
        'mediaViewer
        '
        Me.mediaViewer.BackColor = System.Drawing.Color.Transparent
        Me.mediaViewer.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mediaViewer.Dock = System.Windows.Forms.DockStyle.Top
        Me.mediaViewer.Location = New System.Drawing.Point(6, 24)
        Me.mediaViewer.Name = "mediaViewer"
        Me.mediaViewer.ShowAll = False
        Me.mediaViewer.Size = New System.Drawing.Size(320, 260)
        Me.mediaViewer.TabIndex = 0
        '
        'ProductPage
        '
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Name = "ProductPage"
        Me.Size = New System.Drawing.Size(799, 645)
        Me.TableLayoutPanel.ResumeLayout(False)
        CType(Me.mediaViewerGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mediaViewerGroupControl.ResumeLayout(False)
        CType(Me.SplitContainerCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerCtrl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents mediaViewerGroupControl As DevExpress.XtraEditors.GroupControl
    Protected WithEvents mediaViewer As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer
    Protected WithEvents SplitContainerCtrl As DevExpress.XtraEditors.SplitContainerControl
End Class
