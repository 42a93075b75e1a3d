<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Indicator
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.components = New System.ComponentModel.Container
        Me.pgbValue = New DevExpress.XtraEditors.ProgressBarControl
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblText = New CYSADEX.Core.Forms.Controls.txLabel
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.pgbValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pgbValue
        '
        Me.pgbValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgbValue.EditValue = 50
        Me.pgbValue.Location = New System.Drawing.Point(3, 3)
        Me.pgbValue.Name = "pgbValue"
        Me.pgbValue.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pgbValue.Properties.EndColor = System.Drawing.Color.Red
        Me.pgbValue.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pgbValue.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
        Me.pgbValue.Properties.StartColor = System.Drawing.Color.Red
        Me.pgbValue.Size = New System.Drawing.Size(102, 28)
        Me.pgbValue.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblText, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pgbValue, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(4, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(108, 68)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'lblText
        '
        Me.lblText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblText.Location = New System.Drawing.Point(3, 34)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(102, 34)
        Me.lblText.TabIndex = 0
        Me.lblText.Text = "Texts"
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Indicator
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseForeColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "Indicator"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.Size = New System.Drawing.Size(116, 76)
        Me.ttToolTip.SetToolTip(Me, "ToolTip")
        CType(Me.pgbValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pgbValue As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblText As CYSADEX.Core.Forms.Controls.txLabel

End Class
