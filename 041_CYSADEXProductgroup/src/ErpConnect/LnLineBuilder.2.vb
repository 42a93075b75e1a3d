' Builds fixed-width record lines for an ERP import through IErpLineBuilder, either position lines
' or free-text lines. Both start with the project name fitted to nine characters with '0' as fill
' character, so both kinds share a leading key field, and a single letter, P or T, marks the line
' type.
Imports System.Globalization
Imports CYSADEX.Core.Extensions

Namespace ErpConnect
    Public Class LnLineBuilder
        Implements IErpLineBuilder

        Private Const CONST_ProjectNameLength As Integer = 9
        Private Const CONST_PositionNameLength As Integer = 30
        Private Const CONST_KoNameLength As Integer = 47
        Private Const CONST_QuantityLength As Integer = 10
        Private Const CONST_PriceLength As Integer = 10
        Private Const CONST_OrdercodeLength As Integer = 60
        Private Const CONST_PriceGroupLength As Integer = 6
        Private Const CONST_InfotextLength As Integer = 80

        Public Sub New()

        End Sub

        Public Function PositionLine(projectName As String, positionName As String, ordercode As String, koName As String, quantity As Double, singlePrice As Double, priceGroup As String) As String Implements IErpLineBuilder.PositionLine
            Dim resultProjectName As String = projectName.Fit(CONST_ProjectNameLength, StringAlignment.Far, "0"c)
            Dim resultPositionName As String = positionName.Fit(CONST_PositionNameLength, StringAlignment.Far)
            Dim resultKoName As String = koName.Fit(CONST_KoNameLength)
            ' Invariant culture keeps '.' as the decimal separator on any machine culture, and the
            ' pattern zero-pads to seven integer digits and two decimals, so 12.5 gives
            ' 0000012.50, ten characters.
            Dim resultQuantity As String = String.Format(CultureInfo.InvariantCulture, "{0:0000000.00}", quantity)
            Dim resultSinglePrice As String = String.Format(CultureInfo.InvariantCulture, "{0:0000000.00}", singlePrice)
            Dim resultOrdercode As String = ordercode.Fit(CONST_OrdercodeLength)
            Dim resultPriceGroup As String = priceGroup.Fit(CONST_PriceGroupLength)

            Return $"{resultProjectName}{resultPositionName}{resultKoName}P{resultQuantity}{resultSinglePrice}{resultOrdercode}{resultPriceGroup}"
        End Function

        Public Function TextLine(projectName As String, text As String) As String Implements IErpLineBuilder.TextLine
            Dim resultProjectName As String = projectName.Fit(CONST_ProjectNameLength, StringAlignment.Far, "0"c)
            Dim resultText As String = text.Fit(CONST_InfotextLength)

            ' The 77 spaces equal the position name width 30 plus the KO name width 47, so T lands
            ' in the same column as P in position lines.
            Return $"{resultProjectName}{Space(77)}T{resultText}"
        End Function

        ''' <summary>
        ''' Exposes the 80-character text field width through the interface.
        ''' </summary>
        Public ReadOnly Property InfotextLength As Integer Implements IErpLineBuilder.InfotextLength
            Get
                Return CONST_InfotextLength
            End Get
        End Property
    End Class
End Namespace
