<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'WaitForm überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Hinweis:  Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.progressPanel = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.tableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.tableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'progressPanel
        '
        Me.progressPanel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.progressPanel.Appearance.Options.UseBackColor = True
        Me.progressPanel.AppearanceCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.progressPanel.AppearanceCaption.Options.UseFont = True
        Me.progressPanel.AppearanceDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.progressPanel.AppearanceDescription.Options.UseFont = True
        Me.progressPanel.Caption = "Пожалуйста подождите…"
        Me.progressPanel.CaptionToDescriptionDistance = 4
        Me.progressPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressPanel.ImageHorzOffset = 20
        Me.progressPanel.Location = New System.Drawing.Point(0, 17)
        Me.progressPanel.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.progressPanel.LookAndFeel.UseDefaultLookAndFeel = False
        Me.progressPanel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.progressPanel.Name = "progressPanel"
        Me.progressPanel.Size = New System.Drawing.Size(450, 42)
        Me.progressPanel.TabIndex = 0
        Me.progressPanel.Text = "progressPanel"
        '
        'tableLayoutPanel
        '
        Me.tableLayoutPanel.AutoSize = True
        Me.tableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tableLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.tableLayoutPanel.ColumnCount = 1
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.tableLayoutPanel.Controls.Add(Me.progressPanel, 0, 0)
        Me.tableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.tableLayoutPanel.Name = "tableLayoutPanel"
        Me.tableLayoutPanel.Padding = New System.Windows.Forms.Padding(0, 14, 0, 14)
        Me.tableLayoutPanel.RowCount = 1
        Me.tableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel.Size = New System.Drawing.Size(450, 76)
        Me.tableLayoutPanel.TabIndex = 1
        '
        'WaitForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(450, 76)
        Me.Controls.Add(Me.tableLayoutPanel)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(246, 0)
        Me.Name = "WaitForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.tableLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents progressPanel As DevExpress.XtraWaitForm.ProgressPanel
    Private WithEvents tableLayoutPanel As System.Windows.Forms.TableLayoutPanel

End Class
