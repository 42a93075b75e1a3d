Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Styles

Namespace CustomCheckAndDropDownButton
    ''' <summary>
    ''' A bar button that is pressed and released like a check button and also opens its
    ''' DropDownControl from an arrow. Register makes the bars paint its links with
    ''' BarCheckAndDropDownButtonLinkPainter.
    ''' </summary>
    Public Class BarCheckAndDropDownButton
        Inherits BarButtonItem

        Public Const ItemName As String = "BarCheckAndDropDownButton"

        ''' <summary>
        ''' When True, a click on the button toggles Down; the arrow still opens the drop-down.
        ''' </summary>
        Public Property ActAsCheck As Boolean

        Protected Overrides Sub OnClick(link As BarItemLink)
            If ActAsCheck AndAlso ButtonStyle = BarButtonStyle.Default Then
                Down = Not Down
            End If
            MyBase.OnClick(link)
        End Sub

        ''' <summary>
        ''' Adds the item and its painter to the paint style the bars use; call it once before the
        ''' first form with such a button is created.
        ''' </summary>
        Public Shared Sub Register()
            Dim paintStyle As BarManagerPaintStyle = BarAndDockingController.Default.PaintStyles("Office2003")
            If paintStyle.ItemInfoCollection.Any(Function(info) info.Name = ItemName) Then Return
            paintStyle.ItemInfoCollection.Add(New BarItemInfo(ItemName, "Check and drop-down button", 0, GetType(BarCheckAndDropDownButton), GetType(BarItemLink), GetType(BarCheckAndDropDownButtonLinkPainter)))
        End Sub
    End Class
End Namespace
