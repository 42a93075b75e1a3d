' Fills the silencer wizard's result lists with circular attenuators. FillCircularList reads the
' requested band attenuations, then walks each selected series through its thicknesses, diameters
' and lengths from SilencersDataProvider. It computes each candidate's values with
' SilencersCalculation and passes them to AddResultToList for the fitting list or the near-miss
' list. A series gets into the filter's allowed products through a fitting row, and every
' candidate is logged.
Imports CYSADEX.Productgroup.Silencers.Lib

Partial Public Module SilencersWizardCalculations

    ''' <summary>
    ''' Circular attenuators: each valid diameter up to DiameterMax and each valid length up to
    ''' CircularLengthMax of every selected circular series gives one row. A row that misses a
    ''' requested band attenuation, the pressure drop or the sound power level goes to the
    ''' near-miss list instead.
    ''' </summary>
    Private Sub FillCircularList(wizardData As SilencersSelectionData, stlResults As SortedList(Of String, String()), _
                                 stlWrongResults As SortedList(Of String, String()), Log As IO.StreamWriter)
        Dim currSelectionData As SilencersSelectionData.ProductSelectionDataObject = wizardData.ProductSelectionData
        ' Holds one slot per octave band from 63 Hz to 8 kHz, and a band that is not involved is
        ' set to 0.
        Dim dInDe(7) As Double
        With currSelectionData
            ' With no air volume flow nothing is computed and both lists stay as they were.
            If .AirVolumeFlow.Value = 0 Then Exit Sub
            dInDe(0) = If(.InvolveAttenuationAt63Hz, .AttenuationAt63Hz.Value, 0)
            dInDe(1) = If(.InvolveAttenuationAt125Hz, .AttenuationAt125Hz.Value, 0)
            dInDe(2) = If(.InvolveAttenuationAt250Hz, .AttenuationAt250Hz.Value, 0)
            dInDe(3) = If(.InvolveAttenuationAt500Hz, .AttenuationAt500Hz.Value, 0)
            dInDe(4) = If(.InvolveAttenuationAt1kHz, .AttenuationAt1kHz.Value, 0)
            dInDe(5) = If(.InvolveAttenuationAt2kHz, .AttenuationAt2kHz.Value, 0)
            dInDe(6) = If(.InvolveAttenuationAt4kHz, .AttenuationAt4kHz.Value, 0)
            dInDe(7) = If(.InvolveAttenuationAt8kHz, .AttenuationAt8kHz.Value, 0)
        End With

        For Each sSerie As String In GetSelectedProducts(wizardData)
            If SilencersDataProvider.GetCategoryBySerie(sSerie) <> AttenuatorCategory.Circular Then Continue For

            ' A series with no thickness list runs once with "0", which gives a splitter thickness
            ' of 0.
            For Each sThickness As String In If(SilencersDataProvider.GetValidThicknesses(sSerie), {"0"})
                Dim nSplThickness As Integer
                Integer.TryParse(sThickness, nSplThickness)
                Dim sProductType As String = String.Format("{0}{1}", sSerie, sThickness)

                For Each oDiameter As Object In SilencersDataProvider.GetValidDiameters(sSerie)
                    Dim dDiameter As Double = CDbl(oDiameter)
                    ' A DiameterMax of 0 or less means no limit. With diameters 0.2, 0.25 and
                    ' 0.315 and a maximum of 0.25, only the first two go on.
                    If currSelectionData.DiameterMax.Value > 0 AndAlso dDiameter > currSelectionData.DiameterMax.Value Then Continue For
                    ' Scaled by 1000 and rounded for the calculations and the order code, so 0.315
                    ' gives 315.
                    Dim nDiameter As Integer = CInt(dDiameter * 1000)

                    ' A diameter without a length list gives no rows.
                    For Each oLength As Object In If(SilencersDataProvider.GetValidLengths(sSerie, dDiameter), New Object() {})
                        Dim dLength As Double = CDbl(oLength)
                        If currSelectionData.CircularLengthMax.Value > 0 AndAlso dLength > currSelectionData.CircularLengthMax.Value Then Continue For
                        Dim nLength As Integer = CInt(dLength * 1000)

                        Dim dDe() As Double = SilencersCalculation.InsertionLoss(sProductType, nSplThickness, nDiameter, dLength)
                        ' The one scaled diameter fills each size argument, because the cross
                        ' section is round.
                        Dim dVel As Double = SilencersCalculation.AirVelocity(sSerie, currSelectionData.AirVolumeFlow.Value, nDiameter, 0, nDiameter, nDiameter)
                        Dim dDeltaP As Double = SilencersCalculation.AirPressureDrop(sSerie, currSelectionData.AirVolumeFlow.Value, nSplThickness, nDiameter, nDiameter, nDiameter, nLength)
                        Dim dLw() As Double = SilencersCalculation.SoundPowerLevel(sSerie, dVel, dDeltaP, nSplThickness, nDiameter, nDiameter, nDiameter)
                        ' The / here is floating division, so a thickness of 50 is passed as 0.05.
                        Dim dWeight As Double = SilencersCalculation.Weight(sProductType, nSplThickness / 1000, dDiameter, 0, dDiameter, dDiameter, dLength, False, False, False)
                        Dim sOrderCode As String = String.Format(Globalization.CultureInfo.InvariantCulture, "{0}/{1}x{2}", sProductType, nDiameter, nLength)

                        ' Every band must reach its requested value. A computed 12 at 500 Hz
                        ' against a requested 15 makes the row a near miss.
                        Dim bFits As Boolean = Enumerable.Range(0, 8).All(Function(n) dDe(n) >= dInDe(n))
                        ' Limits of 0 or less are not checked, and the sound power check uses only
                        ' the first entry of dLw.
                        If currSelectionData.AirPressureDrop.Value > 0 AndAlso dDeltaP > currSelectionData.AirPressureDrop.Value Then bFits = False
                        If currSelectionData.SoundPowerLevel.Value > 0 AndAlso dLw(0) > currSelectionData.SoundPowerLevel.Value Then bFits = False

                        Dim aResult As String() = AddResultToList(If(bFits, stlResults, stlWrongResults), sOrderCode, nSplThickness, 0, nDiameter, nDiameter, nLength, _
                                                                  dWeight, dDeltaP, dLw, dVel, dDe, sSerie)
                        ' A series is added once, and only for a fitting row for which
                        ' AddResultToList returned an array.
                        If bFits AndAlso aResult IsNot Nothing AndAlso Not wizardData.FilterData.AllowedProducts.Contains(sSerie) Then
                            wizardData.FilterData.AllowedProducts.Add(sSerie)
                        End If
                        ' Logged whether the row fits or not.
                        WriteLog(Log, currSelectionData, sProductType, nDiameter, nLength, dDe)
                    Next
                Next
            Next
        Next
    End Sub

End Module
