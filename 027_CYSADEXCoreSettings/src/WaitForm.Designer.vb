<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class WaitForm
  Inherits DevExpress.XtraWaitForm.WaitForm

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Обязательный метод для поддержки конструктора - не изменяйте
  ''' содержимое данного метода при помощи редактора кода.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    progressPanel = New DevExpress.XtraWaitForm.ProgressPanel
    tableLayoutPanel = New TableLayoutPanel
    tableLayoutPanel.SuspendLayout()
    SuspendLayout()
    '  
    ' progressPanel 
    '  
    progressPanel.Appearance.BackColor = Color.Transparent
    progressPanel.Appearance.Options.UseBackColor = True
    progressPanel.AppearanceCaption.Font = New Font("Microsoft Sans Serif", 12.0!)
    progressPanel.AppearanceCaption.Options.UseFont = True
    progressPanel.AppearanceDescription.Font = New Font("Microsoft Sans Serif", 8.25!)
    progressPanel.AppearanceDescription.Options.UseFont = True
    progressPanel.Caption = "Пожалуйста подождите..."
    progressPanel.CaptionToDescriptionDistance = 4
    progressPanel.Dock = DockStyle.Fill
    progressPanel.ImageHorzOffset = 20
    progressPanel.Location = New Point(0, 17)
    progressPanel.LookAndFeel.SkinName = "Office 2010 Blue"
    progressPanel.LookAndFeel.UseDefaultLookAndFeel = False
    progressPanel.Margin = New Padding(0, 3, 0, 3)
    progressPanel.Name = "progressPanel"
    progressPanel.Size = New Size(340, 39)
    progressPanel.TabIndex = 0
    progressPanel.Text = "progressPanel"
    '  
    ' tableLayoutPanel 
    '  
    tableLayoutPanel.AutoSize = True
    tableLayoutPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
    tableLayoutPanel.BackColor = Color.Transparent
    tableLayoutPanel.ColumnCount = 1
    tableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220.0!))
    tableLayoutPanel.Controls.Add(progressPanel, 0, 0)
    tableLayoutPanel.Dock = DockStyle.Fill
    tableLayoutPanel.Location = New Point(0, 0)
    tableLayoutPanel.Name = "tableLayoutPanel"
    tableLayoutPanel.Padding = New Padding(0, 14, 0, 14)
    tableLayoutPanel.RowCount = 1
    tableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
    tableLayoutPanel.Size = New Size(340, 73)
    tableLayoutPanel.TabIndex = 1
    '  
    ' WaitForm 
    '  
    AutoScaleDimensions = New SizeF(6.0!, 13.0!)
    AutoScaleMode = AutoScaleMode.Font
    AutoSize = True
    AutoSizeMode = AutoSizeMode.GrowAndShrink
    ClientSize = New Size(340, 73)
    Controls.Add(tableLayoutPanel)
    DoubleBuffered = True
    MinimumSize = New Size(246, 0)
    Name = "WaitForm"
    StartPosition = FormStartPosition.Manual
    Text = "Form1"
    tableLayoutPanel.ResumeLayout(False)
    ResumeLayout(False)
    PerformLayout()

  End Sub

  Private WithEvents progressPanel As DevExpress.XtraWaitForm.ProgressPanel
  Private WithEvents tableLayoutPanel As TableLayoutPanel

End Class
