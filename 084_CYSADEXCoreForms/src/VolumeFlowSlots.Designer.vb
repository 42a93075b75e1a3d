<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VolumeFlowSlots
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblSlash = New DevExpress.XtraEditors.LabelControl()
        Me.tlpVolumeFlowSlots = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVolumeFlowIdentifier = New DevExpress.XtraEditors.LabelControl()
        Me.pnlVolumeFlowSlots = New System.Windows.Forms.Panel()
        Me.lblDurchlass = New DevExpress.XtraEditors.LabelControl()
        Me.tlpVolumeFlowSlots.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSlash
        '
        Me.lblSlash.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblSlash.Location = New System.Drawing.Point(59, 3)
        Me.lblSlash.Name = "lblSlash"
        Me.lblSlash.Size = New System.Drawing.Size(7, 13)
        Me.lblSlash.TabIndex = 4
        Me.lblSlash.Text = "/ "
        '
        'tlpVolumeFlowSlots
        '
        Me.tlpVolumeFlowSlots.ColumnCount = 4
        Me.tlpVolumeFlowSlots.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tlpVolumeFlowSlots.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpVolumeFlowSlots.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tlpVolumeFlowSlots.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpVolumeFlowSlots.Controls.Add(Me.lblSlash, 2, 0)
        Me.tlpVolumeFlowSlots.Controls.Add(Me.lblVolumeFlowIdentifier, 0, 0)
        Me.tlpVolumeFlowSlots.Controls.Add(Me.pnlVolumeFlowSlots, 1, 0)
        Me.tlpVolumeFlowSlots.Controls.Add(Me.lblDurchlass, 3, 0)
        Me.tlpVolumeFlowSlots.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpVolumeFlowSlots.Location = New System.Drawing.Point(0, 0)
        Me.tlpVolumeFlowSlots.Name = "tlpVolumeFlowSlots"
        Me.tlpVolumeFlowSlots.RowCount = 1
        Me.tlpVolumeFlowSlots.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpVolumeFlowSlots.Size = New System.Drawing.Size(177, 28)
        Me.tlpVolumeFlowSlots.TabIndex = 1
        '
        'lblVolumeFlowIdentifier
        '
        Me.lblVolumeFlowIdentifier.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblVolumeFlowIdentifier.Location = New System.Drawing.Point(3, 3)
        Me.lblVolumeFlowIdentifier.Name = "lblVolumeFlowIdentifier"
        Me.lblVolumeFlowIdentifier.Size = New System.Drawing.Size(6, 13)
        Me.lblVolumeFlowIdentifier.TabIndex = 7
        Me.lblVolumeFlowIdentifier.Text = "V"
        '
        'pnlVolumeFlowSlots
        '
        Me.pnlVolumeFlowSlots.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVolumeFlowSlots.Location = New System.Drawing.Point(8, 0)
        Me.pnlVolumeFlowSlots.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.pnlVolumeFlowSlots.Name = "pnlVolumeFlowSlots"
        Me.pnlVolumeFlowSlots.Size = New System.Drawing.Size(45, 25)
        Me.pnlVolumeFlowSlots.TabIndex = 6
        '
        'lblDurchlass
        '
        Me.lblDurchlass.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblDurchlass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDurchlass.Location = New System.Drawing.Point(66, 3)
        Me.lblDurchlass.Margin = New System.Windows.Forms.Padding(5, 3, 0, 3)
        Me.lblDurchlass.Name = "lblDurchlass"
        Me.lblDurchlass.Size = New System.Drawing.Size(49, 13)
        Me.lblDurchlass.TabIndex = 5
        Me.lblDurchlass.Text = " Durchlass"
        '
        'VolumeFlowSlots
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpVolumeFlowSlots)
        Me.Name = "VolumeFlowSlots"
        Me.Size = New System.Drawing.Size(177, 28)
        Me.tlpVolumeFlowSlots.ResumeLayout(False)
        Me.tlpVolumeFlowSlots.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblSlash As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tlpVolumeFlowSlots As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDurchlass As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlVolumeFlowSlots As System.Windows.Forms.Panel
    Friend WithEvents lblVolumeFlowIdentifier As DevExpress.XtraEditors.LabelControl
End Class
