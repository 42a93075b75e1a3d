' Looks up unit labels and conversion factors for the system of units held in settings, and reads
' the configured country's market area. Each call builds a new clsUnits from the settings
' shortcut, so a changed setting takes effect on the next call.
Option Strict On
Option Explicit On

Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.CYSADEXGlobalization
Imports Tools.Interchange

Public Class UnitsHelper

    Public Shared Function ActualUnit(ByVal unit As eUnit) As String
        Dim metric As New clsUnits(SettingsTransporter.GetSystemOfUnitsShortCut)
        ' Maps the enum by member name, so Enum.Parse throws ArgumentException if clsUnits.eUnit
        ' lacks that name.
        Dim eUnit As clsUnits.eUnit = CType([Enum].Parse(GetType(clsUnits.eUnit), unit.ToString), clsUnits.eUnit)
        Return metric.Unit(eUnit)
    End Function
    ''' <summary>
    ''' Uses the same name mapping as ActualUnit, but returns the factor instead of the label.
    ''' </summary>
    Public Shared Function UnitFactor(ByVal Unit As eUnit) As Double
        Return New clsUnits(SettingsTransporter.GetSystemOfUnitsShortCut).Factor(CType([Enum].Parse(GetType(clsUnits.eUnit), Unit.ToString), clsUnits.eUnit))
    End Function

    Public Shared Function GetMetricShortCut() As clsUnits
        Return New clsUnits(SettingsTransporter.GetSystemOfUnitsShortCut)
    End Function

    Public Shared Function MarketArea4Country() As String
        Return SettingsTransporter.GetCountry.Marketarea4Country
    End Function
End Class
