Imports System.ComponentModel
Imports System.ServiceModel

Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 ServiceBehavior(ConcurrencyMode:=ConcurrencyMode.Single, IncludeExceptionDetailInFaults:=True, UseSynchronizationContext:=False, InstanceContextMode:=InstanceContextMode.Single)> _
Partial Class CysadexServiceForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CysadexServiceForm))
        Me.ServiceNotify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCopyPathToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ServiceNotify
        '
        Me.ServiceNotify.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ServiceNotify.Text = "CYSADEX as Service"
        Me.ServiceNotify.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiInfo, Me.tsmiCopyPathToClipboard, Me.ToolStripSeparator1, Me.tsmiClose})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(197, 98)
        '
        'tsmiInfo
        '
        Me.tsmiInfo.Name = "tsmiInfo"
        Me.tsmiInfo.Size = New System.Drawing.Size(196, 22)
        Me.tsmiInfo.Text = "Info"
        '
        'tsmiCopyPathToClipboard
        '
        Me.tsmiCopyPathToClipboard.Enabled = False
        Me.tsmiCopyPathToClipboard.Name = "tsmiCopyPathToClipboard"
        Me.tsmiCopyPathToClipboard.Size = New System.Drawing.Size(196, 22)
        Me.tsmiCopyPathToClipboard.Text = "Copy path to clipboard"
        Me.tsmiCopyPathToClipboard.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(193, 6)
        '
        'tsmiClose
        '
        Me.tsmiClose.Name = "tsmiClose"
        Me.tsmiClose.Size = New System.Drawing.Size(196, 22)
        Me.tsmiClose.Text = "Close"
        '
        'CYSADEXServiceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CYSADEXServiceForm"
        Me.ShowInTaskbar = False
        Me.Text = "ServiceForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
