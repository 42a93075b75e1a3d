<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabControlWizardWaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.progressPanel = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.tableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.tableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'progressPanel
        '
        Me.progressPanel.AnimationElementImage = Global.CYSADEX.Productgroup.LabControl.Wizards.My.Resources.Resources.info
        Me.progressPanel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.progressPanel.Appearance.Options.UseBackColor = True
        Me.progressPanel.AppearanceCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.progressPanel.AppearanceCaption.Options.UseFont = True
        Me.progressPanel.AppearanceDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.progressPanel.AppearanceDescription.Options.UseFont = True
        Me.progressPanel.BarAnimationElementThickness = 2
        Me.progressPanel.Caption = "Please wait"
        Me.progressPanel.CaptionToDescriptionDistance = 4
        Me.progressPanel.Description = "Calculating ..."
        Me.progressPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressPanel.ImageHorzOffset = 20
        Me.progressPanel.Location = New System.Drawing.Point(0, 17)
        Me.progressPanel.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.progressPanel.LookAndFeel.UseDefaultLookAndFeel = False
        Me.progressPanel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.progressPanel.Name = "progressPanel"
        Me.progressPanel.Size = New System.Drawing.Size(344, 48)
        Me.progressPanel.TabIndex = 0
        Me.progressPanel.Text = "progressPanel"
        Me.progressPanel.UseWaitCursor = True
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
        Me.tableLayoutPanel.Size = New System.Drawing.Size(344, 82)
        Me.tableLayoutPanel.TabIndex = 1
        '
        'LabControlWizardWaitForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(344, 82)
        Me.Controls.Add(Me.tableLayoutPanel)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(246, 0)
        Me.Name = "LabControlWizardWaitForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.tableLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents progressPanel As DevExpress.XtraWaitForm.ProgressPanel
    Private WithEvents tableLayoutPanel As System.Windows.Forms.TableLayoutPanel
End Class
