Partial Class frmOptionStandardATU
    Inherits DevExpress.XtraEditors.XtraForm

#Region "#Dispose"

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If Me.Controls IsNot Nothing Then
                Me.Controls.Clear()
            End If


            If _nextTimeDispose IsNot Nothing Then
                _nextTimeDispose.ForEach(Sub(c As Control) c.Dispose())
                _nextTimeDispose.Clear()
                _nextTimeDispose = Nothing
            End If
        End If

        If pbtOK IsNot Nothing Then
            RemoveHandler pbtOK.Click, AddressOf Me.pbtOK_Click
        End If
        If pbtCancel IsNot Nothing Then
            RemoveHandler pbtCancel.Click, AddressOf Me.pbtOK_Click
        End If
        RemoveHandler _Ordercode.Changed, _ocEventHandler
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "Windows Form Designercode"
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
#End Region

#Region "#Form Controls Declarations"

#End Region

End Class
