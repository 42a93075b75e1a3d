Imports DevExpress.XtraEditors

Partial Class frmOptionStandard

	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Controls IsNot Nothing Then Controls.Clear()
			If _nextTimeDispose IsNot Nothing Then
				_nextTimeDispose.ForEach(Sub(c) c.Dispose())
				_nextTimeDispose.Clear()
				_nextTimeDispose = Nothing
			End If
		End If
		If pbtOK IsNot Nothing Then RemoveHandler pbtOK.Click, AddressOf Me.pbtOK_Click
		If pbtCancel IsNot Nothing Then RemoveHandler pbtCancel.Click, AddressOf Me.pbtOK_Click

		RemoveHandler _Ordercode.Changed, _ocEventHandler

		MyBase.Dispose(Disposing)
	End Sub

	Private Sub InitializeComponent()
		Me.SuspendLayout()
		'
		'frmOptionStandard
		'
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(626, 266)
		Me.DoubleBuffered = True
		Me.Name = "frmOptionStandard"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Order Code Options"
		Me.ResumeLayout(False)

	End Sub
End Class
