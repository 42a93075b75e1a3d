' Builds fixed-width LN export lines through IErpLineBuilder: PositionLine joins the padded fields
' around a "P" marker, and TextLine puts a "T" marker before free text. Both lines start with the
' project name fitted to 9 characters, right-aligned and filled with "0". In TextLine, 77 spaces
' stand in for the 30-character position name plus the 47-character KO name, so the marker sits in
' the same column on both kinds of line. The methods share only the width constants and keep no
' state.
Imports CYSADEX.Core.Extensions

Namespace ErpConnect
    Public Class LnLineBuilder
        Implements IErpLineBuilder

        ' integer constants for total field lengths
        Private Const CONST_ProjectNameLength As Integer = 9
        Private Const CONST_PositionNameLength As Integer = 30
        Private Const CONST_KoNameLength As Integer = 47
        Private Const CONST_QuantityLength As Integer = 10
        Private Const CONST_PriceLength As Integer = 10
        Private Const CONST_OrdercodeLength As Integer = 60
        Private Const CONST_PriceGroupLength As Integer = 6
        Private Const CONST_InfotextLength As Integer = 80

        ''' <summary>
        ''' Build the ln position line
        ''' </summary>
        ''' <returns>The ln line as string</returns>
        Public Function PositionLine(projectName As String, positionName As String, ordercode As String, koName As String, quantity As Double, singlePrice As Double, priceGroup As String) As String Implements IErpLineBuilder.PositionLine
            Dim sProjekt As String
            Dim sPositionsName As String
            Dim sKOName As String
            Dim sEinzelmenge As String
            Dim sEinheitenMenge As String
            Dim sOrdercode As String
            Dim sPricegroup As String

            sProjekt = projectName.Fit(9, StringExtensions.TextAlignment.Right, "0"c)
            sPositionsName = positionName.Fit(CONST_PositionNameLength, StringExtensions.TextAlignment.Right)
            sKOName = koName.Fit(CONST_KoNameLength)

            ' The pattern gives 10 characters, matching CONST_QuantityLength, for values from 0 to
            ' 9999999.99; for example, 12.5 becomes "0000012.50". A negative value, or one of
            ' 10000000 or more, makes a longer string and shifts every field after it.
            sEinzelmenge = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0000000.00}", quantity)
            ' The price uses the same 10-character layout, so 3.2 becomes "0000003.20".
            sEinheitenMenge = singlePrice.ToString("0000000.00", Globalization.CultureInfo.InvariantCulture)
            sOrdercode = ordercode.Fit(CONST_OrdercodeLength)
            sPricegroup = priceGroup.Fit(CONST_PriceGroupLength)
            Return sProjekt & sPositionsName & sKOName & "P" & sEinzelmenge & sEinheitenMenge & sOrdercode & sPricegroup
        End Function


        ''' <summary>
        ''' build the ln text line
        ''' </summary>
        ''' <returns>The ln line as string</returns>
        Public Function TextLine(projectName As String, text As String) As String Implements IErpLineBuilder.TextLine
            Dim sProjekt As String
            Dim sInfotext As String

            sProjekt = projectName.Fit(9, StringExtensions.TextAlignment.Right, "0"c)
            sInfotext = text.Fit(CONST_InfotextLength)

            Return sProjekt & Space(77) & "T" & sInfotext

        End Function

        ''' <summary>
        ''' Reports the same 80-character width that TextLine fits the text into.
        ''' </summary>
        Public ReadOnly Property InfotextLength As Integer Implements IErpLineBuilder.InfotextLength
            Get
                Return CONST_InfotextLength
            End Get
        End Property


    End Class
End Namespace
