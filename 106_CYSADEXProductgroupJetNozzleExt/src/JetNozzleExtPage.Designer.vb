<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JetNozzleExtPage

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <DebuggerNonUserCode()>
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    Try

      If disposing Then
        If Not components Is Nothing Then
          components.Dispose()
        End If
      End If

    Finally

      MyBase.Dispose(disposing)

    End Try
  End Sub

  Private WithEvents inputControl As New JetNozzleExtInputControl()
  Private WithEvents resultControl As New JetNozzleExtResultControl()
  Private WithEvents resultAcoustic As New JetNozzleExtAcousticResults()

  <DebuggerStepThrough()>
  Private Sub InitializeComponent()
    '
    'JetNozzleExtPage
    '
    Me.SuspendLayout()
    Me.mediaViewer.Location = New System.Drawing.Point(6, 25)
    Me.mediaViewer.Size = New System.Drawing.Size(320, 260)
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Name = "JetNozzleExtPage"
    Me.ResumeLayout(False)

  End Sub

End Class
