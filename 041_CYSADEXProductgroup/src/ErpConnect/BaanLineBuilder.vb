' Builds fixed-layout text lines for an ERP import: position lines marked "P" and info text lines
' marked "T". Each field is fitted to a set width through the Fit extension and then concatenated
' in a fixed order.
Imports CYSADEX.Core.Extensions
Imports System.Globalization

Namespace ErpConnect

    Public Class BaanLineBuilder
        Implements IErpLineBuilder

        Const CONST_ProjectNameLength As Integer = 6
        Const CONST_PositionNameLength As Integer = 16
        Const CONST_OrdercodeLength As Integer = 50
        Const CONST_KoNameLength As Integer = 16
        Const CONST_QuantityLength As Integer = 10
        Const CONST_PriceLength As Integer = 10
        Const CONST_PriceGroupLength As Integer = 38
        Const CONST_InfotextLength As Integer = 70

        Public Function PositionLine(projectName As String, positionName As String, ordercode As String, koName As String,
                                     quantity As Double, singlePrice As Double, priceGroup As String) As String _
            Implements IErpLineBuilder.PositionLine

            ' The project name is fitted to 6 characters, aligned right, with "0" passed as fill
            ' character.
            Dim f1 As String = projectName.Fit(CONST_ProjectNameLength, StringAlignment.Far, "0"c)
            Dim f2 As String = positionName.Fit(CONST_PositionNameLength, StringAlignment.Far)
            Dim f3 As String
            Dim f4 As String = koName.Fit(CONST_KoNameLength)
            ' Invariant-culture format with a period as decimal point; for example, quantity 3
            ' gives "0000003.00", and values from 10,000,000 up give more digits.
            Dim f5 As String = String.Format(CultureInfo.InvariantCulture, "{0:0000000.00}", quantity)
            Dim f6 As String = String.Format(CultureInfo.InvariantCulture, "{0:0000000.00}", singlePrice)
            f3 = ordercode.Fit(CONST_OrdercodeLength)
            Dim f8 As String = priceGroup.Fit(CONST_PriceGroupLength, StringAlignment.Far)
            ' The field order differs from declaration order: project, position, KO name, the "P"
            ' marker, quantity, price, order code, price group.
            Return f1 & f2 & f4 & "P" & f5 & f6 & f3 & f8
        End Function

        Public Function TextLine(projectName As String, text As String) As String Implements IErpLineBuilder.TextLine
            Dim f1 As String = projectName.Fit(6, StringAlignment.Far, "0"c)
            Dim f2 As String = text.Fit(CONST_InfotextLength)
            ' The 32 spaces span the two 16-wide fields of a position line, so "T" sits in the
            ' same column as "P".
            Return f1 & Space(32) & "T" & f2
        End Function

        ''' <summary>
        ''' Tells callers the width that TextLine fits text to.
        ''' </summary>
        Public ReadOnly Property InfotextLength As Integer Implements IErpLineBuilder.InfotextLength
            Get
                Return CONST_InfotextLength
            End Get
        End Property

    End Class

End Namespace
