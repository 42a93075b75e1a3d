Namespace Controls.Vdi

   <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
   Partial Class VdiControl
      Inherits System.Windows.Forms.UserControl

      'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

      'Wird vom Windows Form-Designer benötigt.

      <System.Diagnostics.DebuggerStepThrough()>
      Private Sub InitializeComponent()
         Me.vdiGroupControl = New DevExpress.XtraEditors.GroupControl()
         CType(Me.vdiGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
         Me.SuspendLayout()
         '
         'vdiGroupControl
         '
         Me.vdiGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
         Me.vdiGroupControl.Location = New System.Drawing.Point(0, 0)
         Me.vdiGroupControl.Margin = New System.Windows.Forms.Padding(7)
         Me.vdiGroupControl.Name = "vdiGroupControl"
         Me.vdiGroupControl.Size = New System.Drawing.Size(376, 361)
         Me.vdiGroupControl.TabIndex = 0
         Me.vdiGroupControl.Text = "VDI"
         '
         'VdiControl
         '
         Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
         Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
         Me.Controls.Add(Me.vdiGroupControl)
         Me.Name = "VdiControl"
         Me.Size = New System.Drawing.Size(376, 361)
         CType(Me.vdiGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
         Me.ResumeLayout(False)

      End Sub

   End Class

End Namespace
