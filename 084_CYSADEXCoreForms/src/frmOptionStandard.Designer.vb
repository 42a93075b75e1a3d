Imports DevExpress.XtraEditors

Partial Public Class frmOptionStandard
	Inherits XtraForm

	Protected grbMessage As GroupControl
	Protected lblMessage As System.Windows.Forms.TextBox
	Protected grbOrdercode As GroupControl
	Protected lblOrdercode As LabelControl
	Protected pbtCancel As SimpleButton
	Protected pbtLock As SimpleButton
	Protected pbtOK As SimpleButton
	Protected pnlMain As XtraScrollableControl
	Protected pnlOrderCode As Panel
	Protected pnlButtons As Panel

	''' <summary>
	''' Clear any components in the form.
	''' </summary>
	''' <param name="disposing">Whether or not to dispose of the components.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If (disposing) Then
			If (MyBase.Controls IsNot Nothing) Then
				MyBase.Controls.Clear()
			End If
			' Performance
			If (_nextTimeDispose IsNot Nothing) Then
				_nextTimeDispose.ForEach(Sub(c) c.Dispose)
				_nextTimeDispose.Clear()
				_nextTimeDispose = Nothing
			End If
		End If
		If (pbtOK IsNot Nothing) Then
			RemoveHandler pbtOK.Click, AddressOf pbtOK_Click
		End If
		If (pbtCancel IsNot Nothing) Then
			RemoveHandler pbtCancel.Click, AddressOf pbtOK_Click
		End If

		RemoveHandler _Ordercode.Changed, _ocEventHandler

		MyBase.Dispose(disposing)
	End Sub

#Region "Initialisiere Komponenten"
	''' <summary>
	'''Initialisiert die Benutzeroberfläche des Formulars
	''' </summary>
	Private Sub InitializeComponent()
		Me.SuspendLayout()
		'Form
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(626, 266)
		Me.DoubleBuffered = True
		Me.Name = "frmOptionStandard"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Order Code Options"

		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
