<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoTextControl
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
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
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.infoTextRichEditTextBox = New DevExpress.XtraRichEdit.RichEditControl()
		Me.SuspendLayout()
		'
		'infoTextRichEditTextBox
		'
		Me.infoTextRichEditTextBox.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
		Me.infoTextRichEditTextBox.Appearance.Text.BackColor = System.Drawing.SystemColors.Info
		Me.infoTextRichEditTextBox.Appearance.Text.BackColor2 = System.Drawing.SystemColors.Info
		Me.infoTextRichEditTextBox.Appearance.Text.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.infoTextRichEditTextBox.Appearance.Text.Options.UseBackColor = True
		Me.infoTextRichEditTextBox.Appearance.Text.Options.UseFont = True
		Me.infoTextRichEditTextBox.Dock = System.Windows.Forms.DockStyle.Fill
		Me.infoTextRichEditTextBox.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
		Me.infoTextRichEditTextBox.Location = New System.Drawing.Point(0, 0)
		Me.infoTextRichEditTextBox.Margin = New System.Windows.Forms.Padding(4)
		Me.infoTextRichEditTextBox.Name = "infoTextRichEditTextBox"
		Me.infoTextRichEditTextBox.ReadOnly = True
		Me.infoTextRichEditTextBox.Size = New System.Drawing.Size(824, 359)
		Me.infoTextRichEditTextBox.TabIndex = 18
		'
		'InfoTextControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.infoTextRichEditTextBox)
		Me.Name = "InfoTextControl"
		Me.Size = New System.Drawing.Size(824, 359)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents infoTextRichEditTextBox As DevExpress.XtraRichEdit.RichEditControl

End Class
