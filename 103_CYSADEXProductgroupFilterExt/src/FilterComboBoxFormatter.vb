' Drives a FilterComboBoxControl for a pleat-depth input: it holds the value in internal units and
' shows it converted to the user's unit. Values are converted by the unit service from the
' ServiceLocator and rounded to one decimal. Input is snapped to the nearest of six fixed standard
' values. The control passed to the constructor is written by every Format method, and FormatAll
' fills the label, unit, range and input in that order.
Imports Tools.Interchange
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Public Class FilterComboBoxFormatter
    Inherits ControlFormatter


    Private Const DefaultMetric As String = "DE_lps"
    Dim unit As clsUnits.eUnit = clsUnits.eUnit.lfMetrohm
    Dim con As FilterComboBoxControl
    ''' <summary>
    ''' These are in internal units. FormatRange writes their first and last entries as literals.
    ''' </summary>
    Private standardValues As Double() = {0.05, 0.058, 0.07, 0.08, 0.09, 0.12}
    Dim valueInMM As Double
    ''' <summary>
    ''' Lets Array.ConvertAll map every standard value through ConvertValue.
    ''' </summary>
    Dim SI2UI As System.Converter(Of Double, Double) = AddressOf ConvertValue

    ''' <summary>
    ''' Only stores its arguments and does not touch the control; FormatAll must be called to fill
    ''' it.
    ''' </summary>
    Sub New(filterCB As FilterComboBoxControl, newUnit As clsUnits.eUnit, plaitHeight As Double)
        con = filterCB
        unit = newUnit
        valueInMM = plaitHeight

    End Sub

    Public Overrides Function FormatLabelId() As String
        Dim foldDepthText As String = service.Translate("Pleat depth")
        con.LabelID = foldDepthText
        Return foldDepthText
    End Function

    Public Overrides Function FormatRange() As String
        con.LabelRange.Text = String.Format("({0}..{1})", ConvertValue(0.05).ToString, ConvertValue(0.12).ToString)
        Return con.LabelRange.Text
    End Function

    Public Overrides Function GetInternalValue() As Double
        Return valueInMM
    End Function

    Public Overrides Sub FormatAll()
        FormatLabelId()
        FormatUnit()
        FormatRange()
        FormatInputValues()
    End Sub

    Public Overrides Function FormatUnit() As String
        con.LabelUnit.Text = UnitString() 'set from feature settings
        Return con.LabelUnit.Text
    End Function

    Public Overrides Function FormatInputValues() As Double()
        ' The drop-down items are set before the text, so both show the same rounded UI values.
        con.StandardValues = Array.ConvertAll(standardValues, SI2UI)
        con.InternalValue = ConvertValue(valueInMM)
        Return con.StandardValues
    End Function

    Private Function ConvertValue(siValue As Double) As Double
        ' Rounds to one decimal with Math.Round's default midpoint rule, which rounds to even.
        Return Math.Round(ServiceLocator.Current.GetInstance(Of Core.ISystemOfUnitsConversionService).ConvertFromSItoUI(siValue, unit), 1)
    End Function

    Private Function ConvertUI2SI(uiValue As Double) As Double
        ' No rounding on the way back to internal units.
        Return ServiceLocator.Current.GetInstance(Of Core.ISystemOfUnitsConversionService).ConvertFromUItoSI(uiValue, unit)
    End Function

    Private Function UnitString() As String
        ' Rebuilt on each call from the current settings, so a change to the system of units shows
        ' on the next FormatUnit.
        Dim units As clsUnits = New clsUnits(GetCurrentMetric)
        Return units.Unit(Me.unit)
    End Function


    Private Function GetCurrentMetric() As String
        Return ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
    End Function

    Public Overrides Sub SetInternalValue(value As Double)
        ' Takes a UI value, snaps it, then writes the snapped value back converted, so the editor
        ' shows the standard value.
        valueInMM = TestInternalValue(value)
        con.InternalValue = ConvertValue(valueInMM)
    End Sub

    Public Overrides Function TestInternalValue(value As Double) As Double
        'Standardvalues are in mm so first convert the UI value to SI to compare it with them
        Dim valueuix As Double = ConvertUI2SI(value)

        'Find if value is one of the standardvalues
        Dim match As Double = standardValues.SingleOrDefault(Function(wert) wert = valueuix)

        ' if not find closes value
        If match = 0 Then
            ' For example, 0.1 is at distances 0.05, 0.042, 0.03, 0.02, 0.01 and 0.02, so the
            ' result is 0.09. OrderBy is stable, so on a tie the earlier list entry wins.
            match = standardValues.OrderBy(Function(wert) Math.Abs(valueuix - wert)).First()
        End If

        Return match 'return value in mm

    End Function
End Class
