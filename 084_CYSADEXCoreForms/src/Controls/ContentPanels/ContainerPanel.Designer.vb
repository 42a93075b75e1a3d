Namespace Controls.ContentPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContainerPanel
    Inherits CysadexPanelBase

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
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.WizardHeadline = New CYSADEX.Core.Forms.WizardHeadline()
        Me.tlpHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContentPanel
        '
        Me.ContentPanel.Location = New System.Drawing.Point(8, 82)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Padding = New System.Windows.Forms.Padding(0, 6, 3, 3)
        Me.ContentPanel.Size = New System.Drawing.Size(634, 268)
        Me.ContentPanel.TabIndex = 6
        '
        'tlpHeader
        '
        Me.tlpHeader.ColumnCount = 2
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHeader.Controls.Add(Me.WizardHeadline, 0, 0)
        Me.tlpHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpHeader.Location = New System.Drawing.Point(8, 8)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 1
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(634, 68)
        Me.tlpHeader.TabIndex = 5
        '
        'WizardHeadline
        '
        Me.WizardHeadline.Dock = System.Windows.Forms.DockStyle.Top
        Me.WizardHeadline.HeaderLabel = "Assistent"
        Me.WizardHeadline.Location = New System.Drawing.Point(3, 3)
        Me.WizardHeadline.Name = "WizardHeadline"
        Me.WizardHeadline.Padding = New System.Windows.Forms.Padding(1, 3, 5, 0)
        Me.WizardHeadline.Size = New System.Drawing.Size(628, 62)
        Me.WizardHeadline.TabIndex = 0
        Me.WizardHeadline.TabStop = False
        Me.WizardHeadline.WizardName = "Raumassistent"
        '
        'ContainerPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.tlpHeader)
        Me.Name = "ContainerPanel"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.Size = New System.Drawing.Size(650, 350)
        Me.tlpHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContentPanel As Panel
    Friend WithEvents tlpHeader As TableLayoutPanel
    Friend WithEvents WizardHeadline As WizardHeadline
End Class
End Namespace
