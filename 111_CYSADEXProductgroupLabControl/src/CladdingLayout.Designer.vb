<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CladdingLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LookUpCladding = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblCladding = New System.Windows.Forms.Label()
        CType(Me.LookUpCladding.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LookUpCladding
        '
        Me.LookUpCladding.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LookUpCladding.Location = New System.Drawing.Point(120, 1)
        Me.LookUpCladding.Margin = New System.Windows.Forms.Padding(0)
        Me.LookUpCladding.Name = "LookUpCladding"
        Me.LookUpCladding.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.LookUpCladding.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpCladding.Properties.DropDownRows = 3
        Me.LookUpCladding.Properties.NullText = ""
        Me.LookUpCladding.Properties.ShowFooter = False
        Me.LookUpCladding.Properties.ShowHeader = False
        Me.LookUpCladding.Size = New System.Drawing.Size(176, 20)
        Me.LookUpCladding.TabIndex = 51
        '
        'lblCladding
        '
        Me.lblCladding.AutoSize = True
        Me.lblCladding.Location = New System.Drawing.Point(7, 3)
        Me.lblCladding.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCladding.Name = "lblCladding"
        Me.lblCladding.Size = New System.Drawing.Size(48, 13)
        Me.lblCladding.TabIndex = 0
        Me.lblCladding.Text = "Cladding"
        Me.lblCladding.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CladdingLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.LookUpCladding)
        Me.Controls.Add(Me.lblCladding)
        Me.MinimumSize = New System.Drawing.Size(0, 24)
        Me.Name = "CladdingLayout"
        Me.Size = New System.Drawing.Size(304, 24)
        CType(Me.LookUpCladding.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LookUpCladding As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblCladding As Label
End Class
