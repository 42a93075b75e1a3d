' Office 2003 button link painter that changes only how adornments are drawn for links that
' include a drop-down frame.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.ViewInfo
Imports DevExpress.XtraBars.Painters
Imports DevExpress.XtraBars.Styles

Namespace CustomCheckAndDropDownButton
    Public Class BarCheckAndDropDownButtonLinkPainter
        Inherits BarButtonOffice2003LinkPainter
        Public Sub New(ByVal style As BarManagerPaintStyle)
            MyBase.New(style)
        End Sub

        Protected Overrides Sub DrawLinkAdornments(ByVal e As BarLinkPaintArgs, ByVal drawState As BarLinkState)
            If e.LinkInfo.IsDrawPart(BarLinkParts.DropDownFrame) Then
                ' Masking with the complement clears just the Checked bit, so flags such as hot or
                ' pressed still reach the base painter.
                drawState = drawState And Not BarLinkState.Checked
            End If
            MyBase.DrawLinkAdornments(e, drawState)
        End Sub
    End Class
End Namespace
