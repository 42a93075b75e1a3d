<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConverterWaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        progressPanel = New DevExpress.XtraWaitForm.ProgressPanel()
        tableLayoutPanel = New TableLayoutPanel()
        tableLayoutPanel.SuspendLayout()
        SuspendLayout()
        ' 
        ' progressPanel
        ' 
        progressPanel.Appearance.BackColor = Color.Transparent
        progressPanel.Appearance.Options.UseBackColor = True
        progressPanel.AppearanceCaption.Font = New Font("Microsoft Sans Serif", 12F)
        progressPanel.AppearanceCaption.Options.UseFont = True
        progressPanel.AppearanceDescription.Font = New Font("Microsoft Sans Serif", 8.25F)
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
        progressPanel.Size = New Size(344, 48)
        progressPanel.TabIndex = 0
        progressPanel.Text = "progressPanel"
        ' 
        ' tableLayoutPanel
        ' 
        tableLayoutPanel.AutoSize = True
        tableLayoutPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
        tableLayoutPanel.BackColor = Color.Transparent
        tableLayoutPanel.ColumnCount = 1
        tableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220F))
        tableLayoutPanel.Controls.Add(progressPanel, 0, 0)
        tableLayoutPanel.Dock = DockStyle.Fill
        tableLayoutPanel.Location = New Point(0, 0)
        tableLayoutPanel.Name = "tableLayoutPanel"
        tableLayoutPanel.Padding = New Padding(0, 14, 0, 14)
        tableLayoutPanel.RowCount = 1
        tableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tableLayoutPanel.Size = New Size(344, 82)
        tableLayoutPanel.TabIndex = 1
        ' 
        ' ConverterWaitForm
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ClientSize = New Size(344, 82)
        Controls.Add(tableLayoutPanel)
        DoubleBuffered = True
        MinimumSize = New Size(246, 0)
        Name = "ConverterWaitForm"
        StartPosition = FormStartPosition.Manual
        Text = "Form1"
        tableLayoutPanel.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Private WithEvents progressPanel As DevExpress.XtraWaitForm.ProgressPanel
    Private WithEvents tableLayoutPanel As TableLayoutPanel
End Class
