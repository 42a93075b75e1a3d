' Declares a contract for turning a project's free text, or a priced and counted position, into a
' single output string each.
Namespace ErpConnect
    Public Interface IErpLineBuilder
        ReadOnly Property InfotextLength As Integer

        Function TextLine(projectName As String, text As String) As String
        ''' <summary>
        ''' Quantity and price arrive as Double, so each implementation decides their text format.
        ''' </summary>
        Function PositionLine(projectName As String, positionName As String, ordercode As String, koName As String, quantity As Double, singlePrice As Double, priceGroup As String) As String
    End Interface
End Namespace
