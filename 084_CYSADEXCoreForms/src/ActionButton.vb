' A DevExpress button, hidden from the toolbox, that carries an Action value, is always sized 23
' by 23 pixels, shows a hand cursor, and draws through nested view-info and painter classes that
' hide the focus rectangle and show Selected as Hot.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.Utils.Drawing

<ToolboxItem(False)>
Friend Class ActionButton
    Inherits SimpleButton

    Public Property Action As ActionButtons.ButtonAction

    Protected Overrides ReadOnly Property DefaultCursor As Cursor
        Get
            Return Cursors.Hand
        End Get
    End Property

    Protected Overrides Function CreatePainter() As BaseControlPainter
        Return New ActionButtonPainter()
    End Function

    Protected Overrides Function CreateViewInfo() As BaseStyleControlViewInfo
        Return New ActionButtonViewInfo(Me)
    End Function

    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        ' The requested width and height are ignored, so layout or the designer can move the
        ' button but never resize it.
        MyBase.SetBoundsCore(x, y, 23, 23, specified)
    End Sub

    Private Class ActionButtonViewInfo
        Inherits SimpleButtonViewInfo

        Public Sub New(owner As SimpleButton)
            MyBase.New(owner)
            ' The focus rectangle is turned off once, when the view info is constructed.
            ButtonInfo.DrawFocusRectangle = False
        End Sub

        Protected Overrides Function CalcButtonState(buttonInfo As EditorButtonObjectInfoArgs, state As ObjectState) As ObjectState
            Dim buttonState As ObjectState = MyBase.CalcButtonState(buttonInfo, state)
            ' A state the base computes as Selected is drawn as Hot (hover look); any other state,
            ' Pressed included, passes through unchanged.
            If buttonState = ObjectState.Selected Then
                Return ObjectState.Hot
            Else
                Return buttonState
            End If
        End Function
    End Class

    Private Class ActionButtonPainter
        Inherits BaseButtonPainter

        Protected Overrides Sub DrawContent(info As ControlGraphicsInfoArgs)
            ' The flag is cleared again before every draw, so it is false at paint time even if
            ' something set it after construction.
            DirectCast(info.ViewInfo, BaseButtonViewInfo).ButtonInfo.DrawFocusRectangle = False
            MyBase.DrawContent(info)
        End Sub
    End Class
End Class
