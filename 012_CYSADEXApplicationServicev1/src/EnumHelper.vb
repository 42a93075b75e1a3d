' Converts unit text to EUnit values and reports through CheckSupportedbyRevit whether a unit is
' accepted. The private constructor means only the shared functions can be used.
Imports CYSADEX.Application.Service.v1.liNear.Utils.General.Enums

Public Class EnumHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Nothing throws ArgumentNullException, and blank or whitespace text gives eUnitUndefined.
    ''' Other text is lower-cased invariantly but not trimmed, so "DB(A)" gives eUnitDbA and "M²"
    ''' gives eUnitMeter2, while " mm" or any unlisted unit falls through to eUnitText. Digit and
    ''' superscript spellings map to the same value.
    ''' </summary>
    Public Shared Function GetEUnit(unit As String) As EUnit
        If unit Is Nothing Then Throw New ArgumentNullException()
        Dim result As EUnit
        If String.IsNullOrWhiteSpace(unit) Then
            result = EUnit.eUnitUndefined
        Else
            Select Case unit.ToLowerInvariant()
                Case "l/s"
                    result = EUnit.eUnitLpS
                Case "m³/h"
                    result = EUnit.eUnitM3pH
                Case "mm"
                    result = EUnit.eUnitMillimeter
                Case "mm2", "mm²"
                    result = EUnit.eUnitMillimeter2
                Case "mm3", "mm³"
                    result = EUnit.eUnitMillimeter3
                Case "m"
                    result = EUnit.eUnitMeter
                Case "m2", "m²"
                    result = EUnit.eUnitMeter2
                Case "m3", "m³"
                    result = EUnit.eUnitMeter3
                Case "db"
                    result = EUnit.eUnitDb
                Case "db(a)"
                    result = EUnit.eUnitDbA
                Case "pa"
                    result = EUnit.eUnitPascal
                Case "kg"
                    result = EUnit.eUnitKilogramm
                Case Else
                    result = EUnit.eUnitText
            End Select
        End If
        Return result
    End Function

    ''' <summary>
    ''' Only the two decibel units return False; every other value, including eUnitUndefined and
    ''' eUnitText, returns True.
    ''' </summary>
    Public Shared Function CheckSupportedbyRevit(unit As EUnit) As Boolean
        Select Case unit
            Case EUnit.eUnitDb
                Return False
            Case EUnit.eUnitDbA
                Return False
            Case Else
                Return True
        End Select
    End Function

End Class
