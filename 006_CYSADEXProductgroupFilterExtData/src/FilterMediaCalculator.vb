' Derives performance curves for mini-pleat filters of special dimension, and the pressure drop of
' a filter from its stored data. The three mini-pleat methods each use the same eight load
' factors, 0.5 to 1.2 of the given volume flow, so their result arrays line up index by index,
' with index 5 holding the nominal flow. They share the fixed flow area from
' GetDurchstroemflaeche. They take the pleat height in metres and match it in whole millimetres.
' CalculateDP reads a FilterMediaData that the caller has already filled, and it converts its
' result through the unit settings resolved from the service locator.
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange.clsUnits

''' <summary>
''' calculater for the Filtermedia
''' </summary>
Public Class FilterMediaCalculator

    ''' <summary>
    ''' Each result is the flow times one factor; for 2000 the array runs 1000, 1200, … 2400, with
    ''' 2000 at index 5.
    ''' </summary>
    Public Function CalculateVolumeflowforMiniPleatFilterSpecialDimension(volumeFlow As Double) As Double()
        Dim airVolumeflows(7) As Double
        Dim i As Integer
        Dim faktoren() As Double = {0.5, 0.6, 0.7, 0.8, 0.9, 1, 1.1, 1.2}
        For Each faktor In faktoren
            airVolumeflows(i) = volumeFlow * faktor
            i = i + 1
        Next
        Return airVolumeflows
    End Function

    Public Function CalculateInitialPressueDropforMiniPleatFilterSpecialDimension(volumeFlow As Double, plaitHeight As Double) As Double()
        Dim InitialPressureDrop(7) As Double
        Dim i As Integer
        Dim Durchstroemflaeche As Double = GetDurchstroemflaeche()
        Dim faktoren() As Double = {0.5, 0.6, 0.7, 0.8, 0.9, 1, 1.1, 1.2}
        ' Each velocity is volumeFlow / 42 / 1000 times the factor; for a flow of 4200 the nominal
        ' velocity is 0.1, and index 0 gets 0.05.
        Dim airVelocity As IEnumerable(Of Double) = faktoren.Select(Function(element) volumeFlow / Durchstroemflaeche / 1000 * element) '1000 damit vom Faktor von mm auf m/s umgerechnet wird
        For Each velocity In airVelocity
            ' The height is rounded to whole millimetres, so 0.058 selects the 58 case; a height
            ' that matches no case leaves all eight entries at 0.
            Select Case CInt(plaitHeight * 1000)
                Case 50
                    InitialPressureDrop(i) = 20.054 * velocity ^ 2 + 225.69 * velocity + 0.0006 ' VDI 2 für 50mm
                Case 58
                    InitialPressureDrop(i) = 19.816 * velocity ^ 2 + 198.89 * velocity + 0.0051 ' VDI 2 für 60mm
                Case 70
                    InitialPressureDrop(i) = 19.127 * velocity ^ 2 + 173.98 * velocity + 0.0218 ' VDI 2 für 70mm
                Case 80
                    InitialPressureDrop(i) = 18.589 * velocity ^ 2 + 159.4 * velocity + 0.0015 'VDI 2 und Wasserdampf TSP für 80mm
                Case 90
                    InitialPressureDrop(i) = 18.434 * velocity ^ 2 + 146.01 * velocity - 0.0044 'VDI 2 für 90mm
                Case 120
                    InitialPressureDrop(i) = 7.1101 * velocity ^ 2 + 124.98 * velocity - 0.1452 'Wasserdampf TSP für 120mm
                Case Else
                    ' nothing yet
            End Select
            i = i + 1
        Next
        Return InitialPressureDrop
    End Function

    ''' <summary>
    ''' Fixed flow area shared by the pressure-drop and efficiency calculations, so changing it
    ''' shifts both curves.
    ''' </summary>
    Public Function GetDurchstroemflaeche() As Double
        Return 42
    End Function

    Public Function CalculateEfficencyforMiniPleatFilterSpecialDimension(volumeFlow As Double, plaitHeight As Double) As Double()
        Dim airVolumeflows(7) As Double
        Dim i As Integer
        Dim Durchstroemflaeche As Double = GetDurchstroemflaeche()
        Dim faktoren() As Double = {0.5, 0.6, 0.7, 0.8, 0.9, 1, 1.1, 1.2}
        For Each faktor In faktoren
            airVolumeflows(i) = volumeFlow * faktor
            i = i + 1
        Next
        ' The leading 0 in the lookup list shifts the zero-based index from Array.IndexOf onto the
        ' one-based arguments of Choose: 50 gives index 1 and 30 pleats, 70 gives 3 and 29, and
        ' 120 gives 6 and 23. A height not in the list yields -1, Choose returns Nothing, and the
        ' count becomes 0.
        Dim Filteranzahl As Integer = CInt(Choose(Array.IndexOf({0, 50, 58, 70, 80, 90, 120},
                                  CInt(plaitHeight * 1000)),
                             "30", "30", "29", "28", "28", "23"))
        ' For a height of 0.05 m with 30 pleats: 2 × 0.05 × 300 × 42 × 0.93 = 1171.8.
        Dim Falzlaenge As Double = 2 * plaitHeight * (Filteranzahl * 10) * Durchstroemflaeche * 0.93
        For i = LBound(airVolumeflows) To UBound(airVolumeflows)
            ' Each slot is overwritten in place, so after the loop the array holds efficiencies in
            ' percent rather than flows; a pleat count of 0 makes the divisor 0.
            Dim efficiency As Double = (airVolumeflows(i) / Falzlaenge) / 10 ' und t/m umrechnen
            airVolumeflows(i) = 100 - ((0.0022 * (efficiency ^ 2)) - (0.0031 * efficiency) + 0.0024)

        Next
        Return airVolumeflows
    End Function

    ''' <summary>
    ''' Returns 0 for any polynomial type other than A or B, and for type A when any coefficient is
    ''' NaN.
    ''' </summary>
    Public Function CalculateDP(polynomType As String, filterData As FilterMediaData) As Double
        Dim airPressueDrop As Double = 0
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim unitController As New Tools.Interchange.clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim airVolumeflow As Double = filterData.AirVolumeflow
        Dim Vmax As Double = filterData.Vmax

        Select Case polynomType
            Case "A"
                ' V is the flow as a percentage of Vmax: 1500 of 3000 gives 50, so the polynomial
                ' is A·2500 + B·50 + C, floored before unit conversion.
                Dim V As Double = (airVolumeflow / Vmax) * 100.0
                Dim Koeffizient_A As Double = filterData.Koeffizient_A
                Dim Koeffizient_B As Double = filterData.Koeffizient_B
                Dim Koeffizient_C As Double = filterData.Koeffizient_C
                If Double.IsNaN(Koeffizient_A) OrElse Double.IsNaN(Koeffizient_B) OrElse Double.IsNaN(Koeffizient_C) Then Return airPressueDrop
                airPressueDrop = unitController.Value(Math.Floor(Koeffizient_A * V ^ 2 + Koeffizient_B * V + Koeffizient_C), eUnit.ip)
            Case "B"
                Dim InitialPressureDrop As Double = filterData.InitialPressureDrop
                Dim UpstreamVelocity As Double = filterData.UpstreamVelocity
                ' Scales the stored initial pressure drop by the upstream velocity relative to
                ' 0.45; at a velocity of 0.45 the stored value comes back unchanged before unit
                ' conversion.
                airPressueDrop = unitController.Value(InitialPressureDrop / 0.45 * (UpstreamVelocity), eUnit.ip)
        End Select
        Return airPressueDrop
    End Function

End Class
