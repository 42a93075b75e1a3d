Imports DevExpress.XtraEditors

Partial Class frmOptions
  Inherits XtraForm

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' optimization of repaintings
    ' bei dispose!
    If disposing Then
      If Not Me.Controls Is Nothing Then
        For i As Integer = Me.Controls.Count - 1 To 0 Step -1
          Me.Controls(i).Dispose()
        Next
        Me.Controls.Clear()
      End If
    End If

    ' events deregistrieren
    If Not pbtOK Is Nothing Then
      RemoveHandler pbtOK.Click, AddressOf pbtOK_Click
    End If

    If Not pbtCancel Is Nothing Then
      RemoveHandler pbtCancel.Click, AddressOf pbtOK_Click
    End If

    If Not chkOptions Is Nothing Then
      For Each cb As CheckEdit In chkOptions
        RemoveHandler cb.CheckStateChanged, AddressOf ControlOptions_click
      Next
    End If

    If Not cmbOptions Is Nothing Then
      For Each cmb As ComboBoxEdit In cmbOptions
        RemoveHandler cmb.SelectedIndexChanged, AddressOf ControlOptions_click
        RemoveHandler cmb.SelectedIndexChanged, AddressOf cmbOptions_SelectedIndexChanged ' ist im ControlOptions_click enthalten
      Next
    End If

    RemoveHandler Me.FormClosing, AddressOf frmOptions_FormClosing

    MyBase.Dispose(disposing)
  End Sub

  Private Sub InitializeComponent()
    Me.SuspendLayout()
    '
    'frmOptions
    '
    Me.ClientSize = New System.Drawing.Size(284, 262)
    Me.Name = "frmOptions"
    Me.ResumeLayout(False)

  End Sub

End Class
