' A DevExpress SimpleButton variant that fits its width to its text and shows a hand cursor. It
' supplies its own view info and painter. The view info turns off the focus rectangle and draws a
' Selected button as Hot. The painter clears the focus flag again before each content draw. Width
' is recomputed whenever the text or font changes, before the base handler runs.
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.ViewInfo


Namespace OrderCodeBar
    Public Class OCButton
        Inherits SimpleButton

#Region "Constructor"

        Public Sub New()
        End Sub

#End Region

#Region "Methods"

        Protected Overrides Function CreatePainter() As BaseControlPainter
            Return New OCButtonPainter()
        End Function

        Protected Overrides Function CreateViewInfo() As BaseStyleControlViewInfo
            Return New OCButtonViewInfo(Me)
        End Function

        Protected Overrides ReadOnly Property DefaultCursor As Cursor
            Get
                Return Cursors.Hand
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' Width is the best-fit width plus 4 pixels, with 20 as the minimum. For example, a
            ' best width of 10 gives Max(14, 20) = 20, and a best width of 50 gives 54.
            Width = Math.Max(CalcBestSize().Width + 4, 20)
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            Width = Math.Max(CalcBestSize().Width + 4, 20)
            MyBase.OnFontChanged(e)
        End Sub

        Private Sub InitializeComponent()
            SuspendLayout()
            ResumeLayout(False)
        End Sub

#End Region

        Private Class OCButtonViewInfo
            Inherits SimpleButtonViewInfo

    #Region "Constructors"

            Public Sub New(ByVal owner As SimpleButton)
                MyBase.New(owner)
                ButtonInfo.DrawFocusRectangle = False
            End Sub

    #End Region

            ''' <summary>
            ''' A Selected result is reported as Hot, so a selected button is drawn like a hovered
            ''' one. Every other state passes through unchanged.
            ''' </summary>
            Protected Overrides Function CalcButtonState(ByVal buttonInfo As EditorButtonObjectInfoArgs, ByVal state As ObjectState) As ObjectState
                Dim os As ObjectState = MyBase.CalcButtonState(buttonInfo, state)
                Select Case os
                    Case ObjectState.Selected
                        Return ObjectState.Hot
                    Case Else
                        Return os
                End Select
            End Function
        End Class

        Private Class OCButtonPainter
            Inherits BaseButtonPainter

    #Region "Constructors"

            Public Sub New()
            End Sub

    #End Region

            Protected Overrides Sub DrawContent(ByVal info As ControlGraphicsInfoArgs)
                ' The focus flag is cleared on every content draw, so the rectangle stays hidden
                ' even if the flag was set again after construction.
                CType(info.ViewInfo, BaseButtonViewInfo).ButtonInfo.DrawFocusRectangle = False
                MyBase.DrawContent(info)
            End Sub
        End Class

    End Class
End Namespace
