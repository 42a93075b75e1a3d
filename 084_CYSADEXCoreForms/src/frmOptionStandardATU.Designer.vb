Partial Class frmOptionStandardATU
    Inherits DevExpress.XtraEditors.XtraForm

    Protected _HelpProvider As HelpProvider
    Protected ShowDescription As String
    Protected grbMessage As DevExpress.XtraEditors.GroupControl
    Protected lblMessage As System.Windows.Forms.TextBox
    Protected grbOrdercode As DevExpress.XtraEditors.GroupControl
    Protected lblOrdercode As DevExpress.XtraEditors.LabelControl
    Protected pbtCancel As DevExpress.XtraEditors.SimpleButton
    Protected pbtLock As DevExpress.XtraEditors.SimpleButton
    Protected pbtOK As DevExpress.XtraEditors.SimpleButton
    Protected pnlMain As DevExpress.XtraEditors.XtraScrollableControl
    Protected pnlOrderCode As Panel
    Protected pnlButtons As Panel
    Protected DefaultColumnWidth As Integer, DefaultInfoBoxHeight As Integer = 200, DefaultListBoxHeight As Integer = 200, DefaultWidth As Integer = 550

    Protected Overrides Sub Dispose(disposing As Boolean)

        If disposing Then
            If Me.Controls IsNot Nothing Then
                Me.Controls.Clear()
            End If

            If _nextTimeDispose IsNot Nothing Then
                _nextTimeDispose.ForEach(Sub(c) c.Dispose())
                _nextTimeDispose.Clear()
                _nextTimeDispose = Nothing
            End If

            If components IsNot Nothing Then
                components.Dispose()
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

    Private components As System.ComponentModel.IContainer

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmOptionStandardATU
        '
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(626, 266)
        Me.DoubleBuffered = True
        Me.Name = "frmOptionStandardATU"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Order Code Options"
        Me.ResumeLayout(False)
        Me.components = New System.ComponentModel.Container()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.ToolTipController2 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.ToolTipController3 = New DevExpress.Utils.ToolTipController(Me.components)
        ' 
        ' ToolTipController1
        '
        Me.ToolTipController1.AutoPopDelay = 300000
        ' 
        ' ToolTipController2
        '
        Me.ToolTipController2.AutoPopDelay = 300000
        ' 
        ' ToolTipController3
        '
        Me.ToolTipController3.AutoPopDelay = 300000
    End Sub

    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents ToolTipController2 As DevExpress.Utils.ToolTipController
    Friend WithEvents ToolTipController3 As DevExpress.Utils.ToolTipController
End Class
