<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardHeadline
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis:  Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.headlineGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.tlpWizardHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.headlineLabel = New DevExpress.XtraEditors.LabelControl()
        Me.frmActionButtons = New CYSADEX.Core.Forms.ActionButtons()
        CType(Me.headlineGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.headlineGroupControl.SuspendLayout()
        Me.tlpWizardHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'headlineGroupControl
        '
        Me.headlineGroupControl.Controls.Add(Me.tlpWizardHeader)
        Me.headlineGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headlineGroupControl.Location = New System.Drawing.Point(3, 3)
        Me.headlineGroupControl.Name = "headlineGroupControl"
        Me.headlineGroupControl.Size = New System.Drawing.Size(770, 55)
        Me.headlineGroupControl.TabIndex = 13
        Me.headlineGroupControl.Text = "Assistent"
        '
        'tlpWizardHeader
        '
        Me.tlpWizardHeader.ColumnCount = 2
        Me.tlpWizardHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpWizardHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpWizardHeader.Controls.Add(Me.headlineLabel, 0, 0)
        Me.tlpWizardHeader.Controls.Add(Me.frmActionButtons, 1, 0)
        Me.tlpWizardHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpWizardHeader.Location = New System.Drawing.Point(2, 21)
        Me.tlpWizardHeader.Name = "tlpWizardHeader"
        Me.tlpWizardHeader.RowCount = 1
        Me.tlpWizardHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpWizardHeader.Size = New System.Drawing.Size(766, 33)
        Me.tlpWizardHeader.TabIndex = 13
        '
        'headlineLabel
        '
        Me.headlineLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.headlineLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.headlineLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headlineLabel.Location = New System.Drawing.Point(0, 3)
        Me.headlineLabel.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.headlineLabel.Name = "headlineLabel"
        Me.headlineLabel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.headlineLabel.Size = New System.Drawing.Size(711, 28)
        Me.headlineLabel.TabIndex = 10
        Me.headlineLabel.Text = "Raumassistent"
        '
        'frmActionButtons
        '
        Me.frmActionButtons.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.frmActionButtons.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.frmActionButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.frmActionButtons.AvailableActions = CYSADEX.Core.Forms.ActionButtons.ButtonActions.PositionMode
        Me.frmActionButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.frmActionButtons.Location = New System.Drawing.Point(717, 6)
        Me.frmActionButtons.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.frmActionButtons.Name = "frmActionButtons"
        Me.frmActionButtons.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.frmActionButtons.Size = New System.Drawing.Size(46, 23)
        Me.frmActionButtons.TabIndex = 11
        Me.frmActionButtons.TabStop = False
        '
        'WizardHeadline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.headlineGroupControl)
        Me.Name = "WizardHeadline"
        Me.Padding = New System.Windows.Forms.Padding(3, 3, 5, 0)
        Me.Size = New System.Drawing.Size(778, 58)
        CType(Me.headlineGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.headlineGroupControl.ResumeLayout(False)
        Me.tlpWizardHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents headlineGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents headlineLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents frmActionButtons As CYSADEX.Core.Forms.ActionButtons
    Friend WithEvents tlpWizardHeader As System.Windows.Forms.TableLayoutPanel

End Class
