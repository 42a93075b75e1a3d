''' <summary>
''' Calculates the curves of a special-dimension filter from SpecialDimensionFilterData: volume
''' flows at factors from 0.5 up to 1.2 of the air volume flow, the initial pressure drop and
''' efficiency at those flows, and the quadratic coefficients of the pressure-drop curve. Pressure
''' drops use the free flow area from GetDurchstroemflaeche, and efficiencies use
''' GetEffektiveFilterflaeche, which builds on that area. The plait height times 1000, rounded to an
''' integer, must be 50, 58, 70, 80, 90 or 120 to pick a coefficient set; for example 0.058 gives
''' 58.
''' </summary>
Public Class SpecialDimensionFilterCalculator

    ''' <summary>
    ''' Fills the three curve arrays first and the coefficients last; the coefficients are the same
    ''' ones GetInitialPressureDrops used, so the stored curve reproduces the computed points.
    ''' </summary>
    Public Function Calculate(ByVal data As SpecialDimensionFilterData) As SpecialDimensionFilterResultData
        Dim result As New SpecialDimensionFilterResultData
        result.Volumeflow = GetVolumeflows(data)
        result.InitialPressureDrop = GetInitialPressureDrops(data)
        result.Efficency = GetEfficencies(data)
        SetCoefficients(result, data.PlaitHeight)
        Return result
    End Function

    ''' <summary>
    ''' Subtracts frame profile widths from width and height; for example aluminium, width 1.0 and
    ''' height 1.0 fall in the second case of the test, giving (1.0 − 3×0.012) × (1.0 − 2×0.012) =
    ''' 0.964 × 0.976 ≈ 0.9409.
    ''' </summary>
    Public Shared Function GetDurchstroemflaeche(ByVal data As SpecialDimensionFilterData) As Double
        Dim intProfileScale As Double = 0
        Dim breite As Double
        Dim daute4 As Double


        ' Any construction other than these two keeps a profile width of 0, so the full width and
        ' height are used.
        Select Case data.Construction
            Case Construction.Aluminiumprofil
                intProfileScale = 0.012
            Case Construction.MDF
                intProfileScale = 0.022
        End Select

        ' Widths above 1.22, or width and height both above 0.916 with width up to 1.22 and height
        ' up to 1.2, subtract three profile widths from the width; the height always loses two.
        If data.Width.Value > 1.22 Or (data.Width.Value > 0.916 And data.Width.Value <= 1.22 And data.Height.Value > 0.916 And data.Height.Value <= 1.2) Then
            breite = data.Width.Value - (3 * intProfileScale)
            daute4 = data.Height.Value - (2 * intProfileScale)
        Else
            breite = data.Width.Value - (2 * intProfileScale)
            daute4 = data.Height.Value - (2 * intProfileScale)
        End If
        Return breite * daute4
    End Function

    Public Shared Function GetEffektiveFilterflaeche(ByVal data As SpecialDimensionFilterData) As Double
        ' Choose is 1-based, so the leading 0 in the list shifts 50 to position 1 and "30"; 70
        ' gives "29" and 120 gives "23", while a plait height not in the list gives Nothing, which
        ' CInt turns into 0.
        Dim wtr As Integer = CInt(Choose(Array.IndexOf({0, 50, 58, 70, 80, 90, 120}, CInt(data.PlaitHeight * 1000)),
           "30", "30", "29", "28", "28", "23"))
        ' For example plait height 0.07 and flow area 0.9 give 2 × 0.07 × 290 × 0.9 × 0.93 ≈
        ' 33.98.
        Return 2 * data.PlaitHeight * (wtr * 10) * GetDurchstroemflaeche(data) * 0.93
    End Function

    Private Function GetVolumeflows(ByVal data As SpecialDimensionFilterData) As Double()
        Dim cnt As Integer = 0
        Dim m_intBalance As Double

        Dim arr(7) As Double

        m_intBalance = 0.5D
        ' The factor grows by 0.1 from 0.5 while it is at most 1.2, and each step stores flow
        ' times factor in the next slot of the eight-slot array (indexes 0 to 7).
        While m_intBalance <= 1.2
            arr(cnt) = data.AirVolumeflow.Value * m_intBalance
            cnt = cnt + 1
            m_intBalance += 0.1
        End While
        Return arr
    End Function

    Private Function GetInitialPressureDrops(ByVal data As SpecialDimensionFilterData) As Double()
        Dim cnt As Integer = 0

        Dim m_dblAircalc As Double = 0
        Dim m_intBalance As Double
        Dim durchstroemflaeche As Double = GetDurchstroemflaeche(data)

        Dim arr(7) As Double

        m_intBalance = 0.5
        While m_intBalance <= 1.2
            ' The velocity is flow divided by free area and 1000, then scaled by the same factor
            ' as the matching volume flow.
            m_dblAircalc = data.AirVolumeflow.Value / durchstroemflaeche / 1000 * m_intBalance
            ' Each plait height has its own quadratic a·v² + b·v + c; any other height leaves the
            ' slot at 0.
            Select Case CInt(data.PlaitHeight * 1000)
                Case 50
                    arr(cnt) = 20.054D * Math.Pow(m_dblAircalc, 2) + 225.69 * m_dblAircalc + 0.0006
                Case 58
                    arr(cnt) = 19.816D * Math.Pow(m_dblAircalc, 2) + 198.89 * m_dblAircalc + 0.0051

                Case 70
                    arr(cnt) = 19.127D * Math.Pow(m_dblAircalc, 2) + 173.98 * m_dblAircalc + 0.0218
                Case 80
                    arr(cnt) = 18.589D * Math.Pow(m_dblAircalc, 2) + 159.4 * m_dblAircalc + 0.0015
                Case 90
                    arr(cnt) = 18.434D * Math.Pow(m_dblAircalc, 2) + 146.01 * m_dblAircalc - 0.0044
                Case 120
                    arr(cnt) = 7.1101D * Math.Pow(m_dblAircalc, 2) + 124.98 * m_dblAircalc - 0.1452
            End Select
            cnt = cnt + 1
            m_intBalance += 0.1
        End While
        Return arr
    End Function

    Private Function GetEfficencies(ByVal data As SpecialDimensionFilterData) As Double()
        Dim arr(7) As Double
        Dim cnt As Integer
        ' An explicit list of the eight factors fills every slot without a running sum.
        For Each balance As Double In {0.5, 0.6, 0.7, 0.8, 0.9, 1.0, 1.1, 1.2}
            arr(cnt) = data.AirVolumeflow.Value * balance
            cnt = cnt + 1
        Next

        Dim effektiveFilterflaeche As Double = GetEffektiveFilterflaeche(data)
        For i As Integer = LBound(arr) To UBound(arr)
            ' For example a scaled value of 10 gives 100 − (0.22 − 0.031 + 0.0024) = 99.8086.
            Dim m_dblAgebnis As Double = arr(i) / effektiveFilterflaeche / 10.0
            arr(i) = 100.0 - (0.0022 * m_dblAgebnis ^ 2 - 0.0031 * m_dblAgebnis + 0.0024)
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Set the coeffitients to calculate the shape of the curve (for the specific plaitheight)
    ''' </summary>
    ''' <param name="result">The current result object</param>
    ''' <param name="plaitheight">The plaitheight given by the optioncode</param>
    Private Sub SetCoefficients(ByVal result As SpecialDimensionFilterResultData, ByVal plaitheight As Double)

        With result
            ' The integer key matches the cases in GetInitialPressureDrops; any other plait height
            ' leaves the coefficients unchanged.
            Select Case CInt(plaitheight * 1000)
                Case 50
                    .KoeffA = 20.054D
                    .KoeffB = 225.69
                    .KoeffC = 0.0006
                Case 58
                    .KoeffA = 19.816D
                    .KoeffB = 198.89
                    .KoeffC = 0.0051
                Case 70
                    .KoeffA = 19.127D
                    .KoeffB = 173.98
                    .KoeffC = 0.0218
                Case 80
                    .KoeffA = 18.589D
                    .KoeffB = 159.4
                    .KoeffC = 0.0015
                Case 90
                    .KoeffA = 18.434D
                    .KoeffB = 146.01
                    .KoeffC = -0.0044
                Case 120
                    .KoeffA = 7.1101D
                    .KoeffB = 124.98
                    .KoeffC = -0.1452
            End Select
        End With
    End Sub
End Class
