Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CysadexServiceForm
    Inherits System.Windows.Forms.Form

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

    Private WithEvents ServiceNotify As NotifyIcon
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents tsmiClose As ToolStripMenuItem
    Friend WithEvents tsmiInfo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmiCopyPathToClipboard As ToolStripMenuItem
End Class
End Namespace
