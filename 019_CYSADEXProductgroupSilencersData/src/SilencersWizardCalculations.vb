Imports Tools.Interchange
Imports Tools.Interchange.clsUnits
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Silencers.Lib.SilencersHeaders
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions

Partial Public Module SilencersWizardCalculations

#Region "Private Functions"

    ''' <summary>
    ''' Only series of type WithCasing that are wider than 4000 mm can be rejected. The ceiling term
    ''' counts the splitters of the larger half. For 5000 mm with 5 splitters: 5000/5*3 = 3000 &gt;
    ''' 2400, so True. For 4200 mm with 6 splitters: 700*3 = 2100 and 6 ≤ 16, so False. Zero
    ''' splitters does not throw, because "/" is floating-point division: Infinity*0 is NaN, and NaN
    ''' &gt; 2400 compares False.
    ''' </summary>
    Private Function IsSplittedAttenuatorTooBig(sSerie As String, nWidth As Integer, nSplitters As Integer) As Boolean
        IsSplittedAttenuatorTooBig = False

        ' No results with Width above selected maximum for silencers with splitters 
        ' with more than 16 elements or with more than five segments for the same row
        If SilencersDataProvider.GetTypeBySerie(sSerie) = AttenuatorType.WithCasing AndAlso nWidth > 4000 AndAlso
           (nWidth / nSplitters * CInt(Math.Ceiling(nSplitters / 2)) > 2400 Or nSplitters > 16) Then
            ' Seventeen or more splitters are rejected at any width above 4000 mm, even when the
            ' half-width term is small.
            IsSplittedAttenuatorTooBig = True
        End If
    End Function

    ''' <summary>
    ''' Builds one result row of display strings and inserts it under a key made from weight, series
    ''' and order code. It returns the new row, or Nothing when the key already exists.
    ''' AddSolutionToList uses that Nothing to decide whether to register the series as an allowed
    ''' product.
    ''' </summary>
    Private Function AddResultToList(stlResults As SortedList(Of String, String()), sOrderCode As String, nSplThickness As Integer,
                                     nSplitters As Integer, nWidth As Integer, nHeight As Integer, nLength As Integer, dWeight As Double,
                                     dDeltaP As Double, dLw() As Double, dVelSlot As Double, dDe() As Double, sSerie As String) As String()
        Dim aValues() As String
        Dim sKey As String

        ' The unit system comes from the unsaved settings, so displayed values follow the user's
        ' current choice even before it is saved.
        Dim sUnitSystem As String = ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut
        Dim Units As New clsUnits(sUnitSystem)

        ' The weight is zero-padded to five integer digits and two decimals, so string order of
        ' the keys follows ascending weight for weights below 100000. For example, 1234.5 becomes
        ' "01234.50" at the front of the key.
        Dim sFormat As String = "{0:00000.00}_{1}_{2}"
        sKey = String.Format(sFormat, dWeight, sSerie, sOrderCode, Globalization.CultureInfo.InvariantCulture)

        ' The lock makes the existence test and the insert one step, so concurrent callers that
        ' share a list cannot insert the same key twice.
        SyncLock stlResults
            ' With a duplicate key the first row stays and nothing is written.
            If Not stlResults.ContainsKey(sKey) Then
                ' The row has one slot per value of the header enumeration and is indexed by those
                ' enumeration values.
                ReDim aValues(System.Enum.GetValues(GetType(SilencersHeaders.eHeaders)).Length - 1)

                ' Update order code for splitter articles
                If SilencersDataProvider.GetCategoryBySerie(sSerie) = AttenuatorCategory.Splitter Then
                    ' Splitter order codes are re-rendered through SilencersOrderCode with the
                    ' series-name format. For width- or height-split articles the "-P" segment
                    ' becomes "-W".
                    Dim ocSilencer As New SilencersOrderCode(sOrderCode)
                    sOrderCode = ocSilencer.ToString(eFormatOptions.eUseSeriesName, False)
                    If ocSilencer.IsWidthOrHeightSplit Then
                        sOrderCode = sOrderCode.Replace("-P", "-W")
                    End If
                End If

                ' Integer sizes land in the String array through implicit conversion to their
                ' decimal text.
                aValues(SilencersHeaders.eHeaders.Ordercode) = sOrderCode
                aValues(SilencersHeaders.eHeaders.SplThickness) = nSplThickness
                aValues(SilencersHeaders.eHeaders.SplAmount) = nSplitters
                aValues(SilencersHeaders.eHeaders.NominalSize) = nWidth
                aValues(SilencersHeaders.eHeaders.Width) = nWidth
                aValues(SilencersHeaders.eHeaders.Height) = nHeight
                aValues(SilencersHeaders.eHeaders.Length) = nLength
                ' Weight, pressure drop, sound power and velocity are stored as unit-converted
                ' display text. FilterWrongResults later parses them back with CDbl.
                aValues(eHeaders.Weight) = Units.DisplayValue(dWeight, eUnit.mass)
                aValues(eHeaders.PressureDrop) = Units.DisplayValue(dDeltaP, eUnit.pressure)
                ' Only the first element of the sound-power array is shown.
                aValues(eHeaders.LWA) = Units.DisplayValue(dLw(0), eUnit.powerLevel)
                aValues(eHeaders.v_Slot) = Units.DisplayValue(dVelSlot, eUnit.velocity)
                ' Columns 11 to 18 take the eight band attenuations dDe(0) to dDe(7), so dDe must
                ' hold at least eight values.
                For iBand As Integer = 11 To 18
                    aValues(iBand) = Units.DisplayValue(dDe(iBand - 11), eUnit.attenuation)
                Next
                ' Both warning columns start empty.
                aValues(eHeaders.eWarnings) = ""
                aValues(eHeaders.eWarnings16) = ""
                ' Index records arrival order (the list count before this insert, so the first row
                ' gets "0"), not sort order. FillList later shifts it when rows are moved between
                ' lists.
                aValues(eHeaders.Index) = stlResults.Count.ToString()
                aValues(eHeaders.Serie) = sSerie
                ' The row carries its own key so that consumers can find it again in the list.
                aValues(eHeaders.[Key]) = sKey

                stlResults(aValues(eHeaders.[Key])) = aValues
                Return aValues
            End If
        End SyncLock

        Return Nothing
    End Function
    ''' <summary>
    ''' Computes pressure drop, slot velocity and sound power for one geometry, returned through the
    ''' ByRef arguments.
    ''' </summary>
    Private Sub CalculateAeroDynamicData(sSerie As String, dVolumeflow As Double, dSplThickness As Double, dSlotWidth As Double, nSplitters As Integer, _
                                         dWidth As Double, dHeight As Double, dLength As Double, ByRef dRetLwa() As Double, _
                                         ByRef dRetDeltaP As Double, ByRef dRetVelSlot As Double)
        ' Values above 10 are taken as millimetres and converted to metres, so 1200 becomes 1.2
        ' while 1.2 is left alone. Height and length are passed on unchanged.
        If dWidth > 10 Then dWidth /= 1000
        If dSplThickness > 10 Then dSplThickness /= 1000
        If dSlotWidth > 10 Then dSlotWidth /= 1000
        ' A zero slot width is derived from the width. For example, 1.2 m with 4 splitters of 0.1
        ' m gives 1.2/4 - 0.1 = 0.2 m.
        If dSlotWidth = 0 Then dSlotWidth = dWidth / nSplitters - dSplThickness

        ' The order matters: sound power needs both the slot velocity and the pressure drop
        ' computed before it.
        dRetDeltaP = SilencersCalculation.AirPressureDrop(sSerie, dVolumeflow, dSplThickness, dSlotWidth, dWidth, dHeight, dLength)
        dRetVelSlot = SilencersCalculation.AirVelocity(sSerie, dVolumeflow, dSlotWidth, nSplitters, dWidth, dHeight)
        dRetLwa = SilencersCalculation.SoundPowerLevel(sSerie, dRetVelSlot, dRetDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight)
    End Sub

    ''' <summary>
    ''' In the three splitter modes the specification is left out. A series followed by thickness
    ''' 100 yields the series text plus "100"; in other modes "-" and the specification are
    ''' appended.
    ''' </summary>
    Public Function BuildProductType(currSelectionData As SilencersSelectionData.ProductSelectionDataObject, sSerie As String, nThickness As Integer, sSpecification As String) As String
        If currSelectionData.UseSplitterWithoutCasing OrElse currSelectionData.UseSplitterWithCasing OrElse currSelectionData.UseSplitterSet Then
            Return String.Format("{0}{1}", sSerie, nThickness, Globalization.CultureInfo.InvariantCulture)
        Else
            Return String.Format("{0}{1}-{2}", sSerie, nThickness, sSpecification, Globalization.CultureInfo.InvariantCulture)
        End If
    End Function

    ''' <summary>
    ''' This is a range test only. A value between the smallest and largest listed slot widths
    ''' passes even if it is not itself in the list.
    ''' </summary>
    Private Function IsSlotWidthValid(nSlotWidth As Integer, sSerie As String, sThickness As String) As Boolean
        Return nSlotWidth >= GetMinSlotWidth(sSerie, sThickness) AndAlso nSlotWidth <= GetMaxSlotWidth(sSerie, sThickness)
    End Function

    ''' <summary>
    ''' Entries are strings converted with CInt. An empty list makes LINQ's Min throw
    ''' InvalidOperationException. Integer thicknesses passed in by callers convert implicitly to
    ''' the String parameter.
    ''' </summary>
    Private Function GetMinSlotWidth(sSerie As String, sThickness As String) As Integer
        Return SilencersDataProvider.GetValidSlotWidths(sSerie, sThickness).Min(Function(s) CInt(s))
    End Function

    Private Function GetMaxSlotWidth(sSerie As String, sThickness As String) As Integer
        Return SilencersDataProvider.GetValidSlotWidths(sSerie, sThickness).Max(Function(s) CInt(s))
    End Function

    ''' <summary>
    ''' A fixed 5 mm whatever the series or thickness. This matches the five-millimetre rounding in
    ''' CalculateSlotWidthByInsertionLoss.
    ''' </summary>
    Private Function GetStepSlotWidth(sSerie As String, sThickness As String) As Integer
        Return 5
    End Function
    ''' <summary>
    ''' With casing the limit is 16, the same count above which IsSplittedAttenuatorTooBig rejects
    ''' wide cased units. Otherwise the limit is 99.
    ''' </summary>
    Private Function GetMaxSplitters(currSelectionData As SilencersSelectionData.ProductSelectionDataObject) As Integer
        If currSelectionData.UseSplitterWithCasing Then
            Return 16
        Else
            Return 99
        End If
    End Function
    ''' <summary>
    ''' Lengths are in millimetres from metre inputs. The minimum drops to the maximum when that is
    ''' below 500 or the length is fixed: 0.4 m gives 400, and a fixed 1.5 m gives 1500, so length
    ''' loops run exactly once.
    ''' </summary>
    Private Function GetMinLength(currSelectionData As SilencersSelectionData.ProductSelectionDataObject, sSerie As String) As Integer
        Dim nMinLength As Integer = 500        'default value

        If CInt(currSelectionData.LengthMax.Value * 1000) < nMinLength Or currSelectionData.LengthIsFixed Then
            nMinLength = CInt(currSelectionData.LengthMax.Value * 1000)
        End If

        Return nMinLength
    End Function
    ''' <summary>
    ''' Unless the length is fixed, LengthMax is ignored here. Longer results are produced anyway
    ''' and later sent to the wrong-results list by CheckSizes.
    ''' </summary>
    Private Function GetMaxLength(currSelectionData As SilencersSelectionData.ProductSelectionDataObject, sSerie As String) As Integer
        If currSelectionData.LengthIsFixed Then
            Return CInt(currSelectionData.LengthMax.Value * 1000)
        ElseIf sSerie = "RKA" Then
            Return 2000
        Else
            Return 3000
        End If
    End Function
    ''' <summary>
    ''' Lengths step by 250 mm for every series.
    ''' </summary>
    Private Function GetStepLength(sSerie As String) As Integer
        Return 250
    End Function

    ''' <summary>
    ''' A free height starts at 300 mm, lowered to HeightMax when that is smaller: 0.25 m gives 250.
    ''' </summary>
    Private Function GetMinHeight(currSelectionData As SilencersSelectionData.ProductSelectionDataObject) As Integer
        Dim nHeight As Integer
        If currSelectionData.HeightIsFixed Then
            nHeight = CInt(currSelectionData.HeightMax.Value * 1000)
        Else
            nHeight = 300
            If nHeight > CInt(currSelectionData.HeightMax.Value * 1000) Then
                nHeight = CInt(currSelectionData.HeightMax.Value * 1000)
            End If
        End If
        Return nHeight
    End Function
    ''' <summary>
    ''' A free height may reach 5000 mm for RKA and 3600 mm otherwise. HeightMax is not applied
    ''' here.
    ''' </summary>
    Private Function GetMaxHeight(currSelectionData As SilencersSelectionData.ProductSelectionDataObject, sSerie As String) As Integer
        If currSelectionData.HeightIsFixed Then
            Return CInt(currSelectionData.HeightMax.Value * 1000)
        Else
            Select Case sSerie
                Case "RKA" : Return 5000
                Case Else : Return 3600
            End Select
        End If
    End Function

    ''' <summary>
    ''' One width step is one splitter plus one slot. Thickness 100 and slot 150 give 250 mm, so
    ''' widths stay whole multiples of this module.
    ''' </summary>
    Private Function GetStepWidth(nSplThickness As Integer, nSlotWidth As Integer) As Integer
        Return nSplThickness + nSlotWidth
    End Function
    ''' <summary>
    ''' A free width starts at a single module. A fixed width uses WidthMax in millimetres, so the
    ''' width loop in CalculateProductSizes has one pass.
    ''' </summary>
    Private Function GetMinWidth(currSelectionData As SilencersSelectionData.ProductSelectionDataObject, nSplThickness As Integer, nSlotWidth As Integer) As Integer
        If currSelectionData.WidthIsFixed Then
            Return CInt(currSelectionData.WidthMax.Value * 1000)
        Else
            Return nSplThickness + nSlotWidth
        End If
    End Function
    ''' <summary>
    ''' Finds the widest free width that is a whole number of modules and not too big. For a largest
    ''' catalogue width of 4800 and a 250 module: 19 modules give 4750. For a WithCasing series,
    ''' 4750, 4500 and 4250 fail on more than 16 splitters, and 4000 passes because it is not above
    ''' 4000.
    ''' </summary>
    Private Function GetMaxWidth(currSelectionData As SilencersSelectionData.ProductSelectionDataObject, _
                                  sSerie As String, nSplThickness As Integer, nSlotWidth As Integer) As Integer
        If currSelectionData.WidthIsFixed Then
            Return CInt(currSelectionData.WidthMax.Value * 1000)
        End If

        ' The catalogue widths come as strings and are converted with CInt before taking the
        ' maximum.
        Dim aWidths() As String = SilencersDataProvider.GetValidWidths(sSerie, nSplThickness)
        Dim nMaxWidth As Integer
        nMaxWidth = aWidths.Max(Function(s) CInt(s))

        ' Integer division rounds down to whole modules. A module wider than the largest catalogue
        ' width gives 0 splitters and a maximum width of 0.
        Dim nSplitters As Integer = nMaxWidth \ (nSplThickness + nSlotWidth)
        nMaxWidth = (nSplThickness + nSlotWidth) * nSplitters

        ' For series that are not WithCasing the condition is False at once, so only cased series
        ' are trimmed. Each pass removes one module and so one splitter.
        Do While IsSplittedAttenuatorTooBig(sSerie, nMaxWidth, nMaxWidth \ (nSplThickness + nSlotWidth))
            nMaxWidth -= (nSplThickness + nSlotWidth)
        Loop

        Return nMaxWidth

    End Function

    ''' <summary>
    ''' Keeps the order of wizardData.Products, so series are searched in that order.
    ''' </summary>
    Private Function GetSelectedProducts(wizardData As SilencersSelectionData) As String()
        Dim result As New List(Of String)
        For i As Integer = 0 To wizardData.Products.Length - 1
            If wizardData.FilterData.ProductIsSelected(wizardData.Products(i)) Then
                result.Add(wizardData.Products(i))
            End If
        Next i

        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Searches widths in module steps and, for each width, heights in 100 mm steps, stopping at
    ''' the first geometry whose pressure drop, sound power and slot velocity pass. That gives the
    ''' smallest passing width and the smallest passing height for it. Any nState other than 0 skips
    ''' the search, returns False and leaves the ByRef outputs untouched.
    ''' </summary>
    Private Function CalculateProductSizes(sSerie As String, currSelectionData As SilencersSelectionData.ProductSelectionDataObject, _
                                           nSplThickness As Integer, nSlotWidth As Integer, nLength As Integer, nState As Integer, _
                                           ByRef nRetWidth As Integer, ByRef nRetHeight As Integer, ByRef nRetSplitters As Integer) As Boolean


        Dim bArticleFound As Boolean = False
        Dim dRetDeltaP, dRetVelSlot, dLw(8) As Double
        Dim nStepHeight, nMinHeight, nMaxHeight, nStepWidth, nMaxWidth, nHeight, nWidth As Integer
        ' Initialize variables

        If nState = 0 Then
            ' Heights step by 100 mm; the width step is the splitter-plus-slot module.
            nStepHeight = 100
            nMinHeight = GetMinHeight(currSelectionData)
            nMaxHeight = GetMaxHeight(currSelectionData, sSerie)
            nStepWidth = GetStepWidth(nSplThickness, nSlotWidth)

            Dim nMinWidth As Integer = GetMinWidth(currSelectionData, nSplThickness, nSlotWidth)
            nMaxWidth = GetMaxWidth(currSelectionData, sSerie, nSplThickness, nSlotWidth)

            With currSelectionData
                ' The selection's limits are read once. CheckAeroDynamicValues compares against
                ' them after unit rounding.
                Dim dVolumeFlow As Double = .AirVolumeFlow.Value
                Dim dLwaMax As Double = .SoundPowerLevel.Value
                Dim dDeltaPMax As Double = .AirPressureDrop.Value
                Dim dVelSlotMax As Double = .AirVelocity.Value
                Dim nLoopMaxWidth As Integer = nMaxWidth

                ' Algorithm:
                '      - for all possible widths
                '          - for all possible heights
                '              - calculate Lw, deltaP, velSlot, de

                For nWidth = nMinWidth To nLoopMaxWidth Step nStepWidth
                    ' The ByRef outputs are updated on every pass, so after a failed search they
                    ' hold the last width and height tried, not zeros.
                    nRetWidth = nWidth
                    ' The splitter count is the width in modules, rounded by CInt. A free width
                    ' such as 750 with a 250 module gives 3. A fixed 1200 with 250 gives 4.8,
                    ' which rounds to 5.
                    nRetSplitters = CInt(nRetWidth / nStepWidth)
                    ' set max. height
                    Dim nLoopMaxHeight As Integer
                    ' Height is capped at one module above the current width, which keeps the
                    ' search near square sections. The cap is skipped when either dimension is
                    ' fixed or this is the last width step.
                    If currSelectionData.HeightIsFixed Or
                                                currSelectionData.WidthIsFixed Or
                                                nRetWidth + nStepWidth > nMaxWidth Then
                        nLoopMaxHeight = nMaxHeight
                    Else
                        nLoopMaxHeight = Math.Min(nRetWidth + nStepWidth, nMaxHeight)
                    End If
                    ' GetSteps puts the exact HeightMax into the height sequence when it falls
                    ' between steps, so a limit such as 850 mm is tried itself and not only 800.
                    For Each nHeight In GetSteps(nMinHeight, nLoopMaxHeight, nStepHeight, CInt(currSelectionData.HeightMax.Value * 1000))
                        nRetHeight = nHeight
                        ' calculate performance data
                        CalculateAeroDynamicData(sSerie, dVolumeFlow, nSplThickness, nSlotWidth, nRetSplitters, _
                                                 nRetWidth, nRetHeight, nLength, dLw, dRetDeltaP, dRetVelSlot)

                        ' check results
                        If CheckAeroDynamicValues(dVelSlotMax, dRetVelSlot, dLwaMax, dLw(0), dDeltaPMax, dRetDeltaP) Then
                            ' The first pass ends both loops, so later geometries are never
                            ' evaluated.
                            bArticleFound = True
                        End If

                        ' check state
                        If bArticleFound Then Exit For
                    Next
                    ' check state
                    If bArticleFound Then Exit For
                Next
            End With

            ' is splitted attenuator too big?
            If bArticleFound AndAlso IsSplittedAttenuatorTooBig(sSerie, nRetWidth, nRetSplitters) Then
                ' A size that passed aerodynamically is still refused when it exceeds the
                ' cased-splitter limits.
                bArticleFound = False
            End If
        End If

        ' False means either no geometry passed or the found one was too big. Callers distinguish
        ' the two only through the leftover output values.
        CalculateProductSizes = bArticleFound
    End Function

    ''' <summary>
    ''' Tries every slot width of the series and thickness in 5 mm steps. For each it runs the size
    ''' search and keeps the found geometries, then returns the one with the smallest width. The
    ''' ByRef outputs are all zero when none is found.
    ''' </summary>
    Private Function CalculateProductSizesAndSlotWidth(sSerie As String,
                                                       currSelectionData As SilencersSelectionData.ProductSelectionDataObject,
                                                       nSplThickness As Integer, ByRef nRetSlotWidth As Integer, nLength As Integer, nState As Integer, ByRef nRetWidth As Integer, ByRef nRetHeight As Integer, ByRef nRetSplitters As Integer) As Boolean

        Dim newResults As New List(Of Integer())
        Dim nMinSlotWidth As Integer
        ' The thickness Integer converts implicitly to the String parameter of the slot-width
        ' helpers.
        Dim nMaxSlotWidth As Integer = GetMaxSlotWidth(sSerie, nSplThickness)
        nMinSlotWidth = GetMinSlotWidth(sSerie, nSplThickness)
        Dim nStepSlotWidth As Integer = GetStepSlotWidth(sSerie, nSplThickness)

        ' The ByRef slot width doubles as the loop variable. It is overwritten after the loop with
        ' the chosen result or with 0.
        For nRetSlotWidth = nMinSlotWidth To nMaxSlotWidth Step nStepSlotWidth
            If CalculateProductSizes(sSerie, currSelectionData, nSplThickness, nRetSlotWidth, nLength, nState, nRetWidth, nRetHeight, nRetSplitters) Then
                ' Each entry is {slot width, width, height, splitters}; GetBestFitResult relies on
                ' that order.
                newResults.Add({nRetSlotWidth, nRetWidth, nRetHeight, nRetSplitters})
            End If
        Next

        If newResults.Count > 0 Then
            Dim result As Integer()
            result = GetBestFitResult(newResults)
            nRetSlotWidth = result(0)
            nRetWidth = result(1)
            nRetHeight = result(2)
            nRetSplitters = result(3)
        Else
            ' FillSplittersListFreeWidth reads a zero slot width as an invalid state.
            nRetSlotWidth = 0
            nRetWidth = 0
            nRetHeight = 0
            nRetSplitters = 0
        End If
        Return newResults.Count > 0
    End Function




    ''' <summary>
    ''' Picks the entry with the smallest width, index 1 of each array. On equal widths the earliest
    ''' entry wins because the test is strictly less. An empty list would make results(0) throw, so
    ''' callers check Count first.
    ''' </summary>
    Private Function GetBestFitResult(results As List(Of Integer())) As Integer()
        Dim bestFit, bestFitValue As Integer
        '
        ' Suche bester Treffer: Dieser soll...
        ' - Eine möglichst geringe Breite haben
        '
        bestFitValue = Integer.MaxValue
        For i As Integer = 0 To results.Count - 1
            If results(i)(1) < bestFitValue Then
                bestFit = i
                bestFitValue = results(i)(1)
            End If
        Next
        Return results(bestFit)
    End Function


    ''' <summary>
    ''' Builds an ascending step sequence and splices in the special value when it lies after nFrom
    ''' and at or before nTo. From 300 to 1000 by 100 with 450 gives 300, 400, 450, 500 … 1000. With
    ''' 500 it gives 300 … 1000 without a duplicate. Outside that range it is the plain sequence. An
    ''' nFrom above nTo yields an empty list.
    ''' </summary>
    Private Function GetSteps(nFrom As Integer, nTo As Integer, nStepWidth As Integer, nSpezialValue As Integer) As List(Of Integer)
        Dim retVal As New List(Of Integer)
        Dim max As Integer
        '
        ' Fügt der Schleife einen zusätzlichen Schritt hinzu, um eine Minimalbreite,
        ' bzw. Höhe etc. von 100mm hinzuzufügen
        '
        If nFrom < nSpezialValue AndAlso nSpezialValue <= nTo Then
            ' This runs up to the last step not beyond the special value; max ends on that step.
            For value As Integer = nFrom To nSpezialValue Step nStepWidth
                max = value
                retVal.Add(value)
            Next
            ' Besonderen Wert nur hinzufügen, wenn er noch nicht in der Liste existiert.
            If max < nSpezialValue Then retVal.Add(nSpezialValue)

            ' The sequence resumes one step after the last regular value, keeping the original
            ' step grid.
            For value As Integer = max + nStepWidth To nTo Step nStepWidth
                retVal.Add(value)
            Next
        Else
            ' normaler Schleifendurchlauf
            For value As Integer = nFrom To nTo Step nStepWidth
                retVal.Add(value)
            Next
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Bisects the slot width between the smallest and largest valid widths until the most
    ''' deficient required band matches its target. It returns 0 on a match (slot rounded down to 5
    ''' mm), 1 when the lower bound can go no lower, and -1 when the upper bound can go no higher.
    ''' dRetDe receives the computed attenuation.
    ''' </summary>
    Private Function CalculateSlotWidthByInsertionLoss(sProductType As String, nSplThickness As Integer, nMinSlotWidth As Integer, nLength As Integer, _
                                                       dInDe() As Double, ByRef dRetDe() As Double, ByRef nRetSlotWidth As Integer) As Integer
        ' Row 0 holds the target per band, row 1 the computed value per band, and row 2 the
        ' indices of bands with a positive target, packed from position 0 to nMaxBand.
        Dim aDeComp(2, 7) As Integer
        Dim nSmallestOffsetBand, nSmallestOffset, nBand2Check, nMaxBand As Integer
        Dim nState As Integer = -1
        Dim bContinue As Boolean = False
        ' Variables required for slotwidth iteration
        Dim sValidSlotWidths() As String = SilencersDataProvider.GetValidSlotWidths(sProductType.Substring(0, 3), nSplThickness)
        Dim nMaxSlotWidth As Integer = sValidSlotWidths.Max(Function(s) CInt(s))
        Dim nSmallestSlotWidth As Integer

        ' A non-positive minimum means no caller limit, and the smallest catalogue slot width is
        ' used. FillSplittersListFreeWidth always passes 0.
        If nMinSlotWidth <= 0 Then
            ' minimal sw < 5 is not allowed
            nSmallestSlotWidth = sValidSlotWidths.Min(Function(s) CInt(s))
            nMinSlotWidth = nSmallestSlotWidth
        Else
            nSmallestSlotWidth = nMinSlotWidth
        End If

        ' initialization of calculation
        For nBand = 0 To 7
            ' Targets are rounded to whole decibels, so comparisons below are integer comparisons.
            aDeComp(0, nBand) = CInt(dInDe(nBand))
        Next

        ' Bandauswahl
        nMaxBand = -1
        ' Only bands with a positive target take part. nMaxBand ends as the count of such bands
        ' minus one.
        For nBand2Check = 0 To 7
            If aDeComp(0, nBand2Check) > 0 Then
                nMaxBand += 1
                aDeComp(2, nMaxBand) = nBand2Check
            End If
        Next

        ' Eigenschaft innerhalb der Produktgruppe?
        If nMaxBand = -1 Then
            ' When no band is required, the widest slot is returned with state 1. dRetDe is then
            ' left as passed in and gets no practical conversion.
            nRetSlotWidth = nMaxSlotWidth
            Return 1
        End If

        ' Calculation of slotwidth
        Do
            'calculate middle of slotwidth
            nRetSlotWidth = (nSmallestSlotWidth + nMaxSlotWidth) / 2
            ' The midpoint of the bounds is a Double assigned to an Integer, so it rounds half to
            ' even: 100 and 105 give 102.
            dRetDe = SilencersCalculation.InsertionLossThoeretical(sProductType, nSplThickness, nRetSlotWidth, nLength)
            ' Differenzen berechnen
            For nBand = 0 To 7
                ' Computed attenuations are rounded to whole decibels like the targets.
                aDeComp(1, nBand) = CInt(dRetDe(nBand))
            Next

            ' Kleinsten Abstand suchen
            nSmallestOffset = aDeComp(0, aDeComp(2, 0))
            nSmallestOffsetBand = aDeComp(1, aDeComp(2, 0))
            ' Check other bands
            If nMaxBand > 0 Then
                For j As Integer = 1 To nMaxBand
                    ' A band replaces the current one when its shortfall (target minus computed)
                    ' is larger. For example, targets 20 and 30 with computed 25 and 28 give
                    ' shortfalls of -5 and 2, so the second band is chosen.
                    If (aDeComp(0, aDeComp(2, j)) - aDeComp(1, aDeComp(2, j))) > (nSmallestOffset - nSmallestOffsetBand) Then
                        nSmallestOffset = aDeComp(0, aDeComp(2, j))
                        nSmallestOffsetBand = aDeComp(1, aDeComp(2, j))
                    End If
                Next
            End If

            ' Vergleich Sollwert / Istwert
            Select Case nSmallestOffset
                ' An exact match ends the search. The slot is floored to a multiple of 5 (217
                ' becomes 215) and the attenuation is recalculated for that width.
                Case Is = nSmallestOffsetBand
                    ' Optimal
                    ' runden auf 5er-Schritte
                    nRetSlotWidth = Math.Floor(nRetSlotWidth / 5) * 5
                    ' Berechnung mit gerundetem Slot-Width
                    dRetDe = SilencersCalculation.InsertionLossThoeretical(sProductType, nSplThickness, nRetSlotWidth, nLength)

                    nState = 0
                    bContinue = True
                ' The computed value exceeds the target, so the lower bound moves up to the
                ' midpoint. When the midpoint already equals the lower bound the interval cannot
                ' shrink, and the search ends with state 1.
                Case Is < nSmallestOffsetBand
                    ' Slot Width zu klein <- range nach oben einschränken
                    If nRetSlotWidth = nSmallestSlotWidth Then
                        nState = 1          ' range to small (not exact )
                        bContinue = True
                    Else
                        nSmallestSlotWidth = nRetSlotWidth
                    End If
                ' The target exceeds the computed value, so the upper bound moves down to the
                ' midpoint. When the midpoint already equals the upper bound, the search ends with
                ' state -1.
                Case Is > nSmallestOffsetBand
                    ' Slot Width zu groß <- range nach unten einschränken
                    If nRetSlotWidth = nMaxSlotWidth Then
                        nState = -1         ' range to small
                        bContinue = True
                    Else
                        nMaxSlotWidth = nRetSlotWidth
                    End If
            End Select
        Loop While Not bContinue
        ' Every exit of the loop converts the theoretical values with InsertionLossPractical
        ' before returning.
        dRetDe = SilencersCalculation.InsertionLossPractical(dRetDe)
        Return nState
        '°--- Ende Slotwidth-Iteration ---° 
    End Function

    ''' <summary>
    ''' Steps lengths from the minimum to the maximum by 250 mm and returns True with the first
    ''' length whose insertion loss meets every required band. That is the shortest passing length.
    ''' On failure nRetLength keeps the last length tried, or stays unchanged when the loop has no
    ''' pass.
    ''' </summary>
    Private Function CalculateLength(sSerie As String, nSplThickness As Integer, sSpecification As String, nSlotWidth As Integer, wizardData As SilencersSelectionData, ByRef nRetLength As Integer) As Boolean

        CalculateLength = False
        Dim nRetLoopLength As Integer
        Dim dRetDe() As Double
        ' The product type depends on the splitter mode, which decides whether the specification
        ' is part of it.
        Dim sProductType As String = BuildProductType(wizardData.ProductSelectionData, sSerie, nSplThickness, sSpecification)

        Dim nMinLength As Integer = GetMinLength(wizardData.ProductSelectionData, sSerie)
        Dim nMaxLength As Integer = GetMaxLength(wizardData.ProductSelectionData, sSerie)
        Dim nStepLength As Integer = GetStepLength(sSerie)

        For nRetLoopLength = nMinLength To nMaxLength Step nStepLength
            nRetLength = nRetLoopLength
            ' Calculate InsertionLoss
            dRetDe = SilencersCalculation.InsertionLoss(sProductType, nSplThickness, nSlotWidth, nRetLength)
            ' Check values !
            If CheckInsertionLoss(wizardData.ProductSelectionData, dRetDe) Then
                ' Hurra, gefunden!
                CalculateLength = True
                ' Stopping here keeps nRetLength at the shortest passing length.
                Exit For
            End If
        Next
    End Function


    ''' <summary>
    ''' Combines the aerodynamic and insertion-loss checks; both always run. The aerodynamic values
    ''' default to 0, so a call with only dDe passes that part whenever the rounded limits are not
    ''' negative.
    ''' </summary>
    Private Function CheckResults(wizardData As SilencersSelectionData.ProductSelectionDataObject, dDe() As Double, _
                                  Optional dVelSlot As Double = 0, Optional dLwa As Double = 0, _
                                  Optional dDeltaP As Double = 0) As Boolean
        CheckResults = True

        If Not CheckAeroDynamicValues(wizardData, dVelSlot, dLwa, dDeltaP) Then
            CheckResults = False
        End If

        If Not CheckInsertionLoss(wizardData, dDe) Then
            CheckResults = False
        End If
    End Function


    ''' <summary>
    ''' Aerodynamic limits apply only when an air volume flow is given; otherwise the result is
    ''' True.
    ''' </summary>
    Private Function CheckAeroDynamicValues(wizardData As SilencersSelectionData.ProductSelectionDataObject, dVelSlot As Double, _
                                            dLwa As Double, dDeltaP As Double) As Boolean
        CheckAeroDynamicValues = True
        If wizardData.AirVolumeFlowIsGiven Then
            CheckAeroDynamicValues = CheckAeroDynamicValues(wizardData.AirVelocity.Value, dVelSlot, wizardData.SoundPowerLevel.Value, dLwa, wizardData.AirPressureDrop.Value, dDeltaP)
        End If
    End Function


    ''' <summary>
    ''' Each value and its limit are rounded to the unit system's precision before comparing. A
    ''' value that rounds equal to its limit passes, and any one of the three exceeding its limit
    ''' gives False.
    ''' </summary>
    Private Function CheckAeroDynamicValues(dVelSlotMax As Double, dVelSlot As Double, _
                                            dLwaMax As Double, dLwa As Double, dDeltaPMax As Double, dDeltaP As Double) As Boolean

        Dim sUnitSystem As String = ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut
        Dim Units As New clsUnits(sUnitSystem)

        ' initialization
        CheckAeroDynamicValues = True

        With Units
            If .Round(dDeltaP, eUnit.pressure) > .Round(dDeltaPMax, eUnit.pressure) Then
                CheckAeroDynamicValues = False
            End If
            If .Round(dLwa, eUnit.powerLevel) > .Round(dLwaMax, eUnit.powerLevel) Then
                CheckAeroDynamicValues = False
            End If
            If .Round(dVelSlot, eUnit.velocity) > .Round(dVelSlotMax, eUnit.velocity) Then
                CheckAeroDynamicValues = False
            End If
        End With
    End Function


    ''' <summary>
    ''' For every involved band the rounded requirement must not exceed the rounded computed value.
    ''' Bands not involved are ignored, but dDe must still hold eight entries.
    ''' </summary>
    Private Function CheckInsertionLoss(wizardData As SilencersSelectionData.ProductSelectionDataObject, dDe() As Double) As Boolean
        Dim sUnitSystem As String = ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut
        Dim Units As New clsUnits(sUnitSystem)

        ' initialization
        CheckInsertionLoss = True

        With Units
            If wizardData.InvolveAttenuationAt63Hz AndAlso .Round(wizardData.AttenuationAt63Hz.Value, eUnit.attenuation) > .Round(dDe(0), eUnit.attenuation) Then CheckInsertionLoss = False
            If wizardData.InvolveAttenuationAt125Hz AndAlso .Round(wizardData.AttenuationAt125Hz.Value, eUnit.attenuation) > .Round(dDe(1), eUnit.attenuation) Then CheckInsertionLoss = False
            If wizardData.InvolveAttenuationAt250Hz AndAlso .Round(wizardData.AttenuationAt250Hz.Value, eUnit.attenuation) > .Round(dDe(2), eUnit.attenuation) Then CheckInsertionLoss = False
            If wizardData.InvolveAttenuationAt500Hz AndAlso .Round(wizardData.AttenuationAt500Hz.Value, eUnit.attenuation) > .Round(dDe(3), eUnit.attenuation) Then CheckInsertionLoss = False
            If wizardData.InvolveAttenuationAt1kHz AndAlso .Round(wizardData.AttenuationAt1kHz.Value, eUnit.attenuation) > .Round(dDe(4), eUnit.attenuation) Then CheckInsertionLoss = False
            If wizardData.InvolveAttenuationAt2kHz AndAlso .Round(wizardData.AttenuationAt2kHz.Value, eUnit.attenuation) > .Round(dDe(5), eUnit.attenuation) Then CheckInsertionLoss = False
            If wizardData.InvolveAttenuationAt4kHz AndAlso .Round(wizardData.AttenuationAt4kHz.Value, eUnit.attenuation) > .Round(dDe(6), eUnit.attenuation) Then CheckInsertionLoss = False
            If wizardData.InvolveAttenuationAt8kHz AndAlso .Round(wizardData.AttenuationAt8kHz.Value, eUnit.attenuation) > .Round(dDe(7), eUnit.attenuation) Then CheckInsertionLoss = False
        End With

    End Function


    ''' <summary>
    ''' Compares millimetre sizes against metre limits converted with CInt(x*1000), so a WidthMax of
    ''' 1.2 means 1200. Fixed dimensions must match exactly and free ones must not exceed the
    ''' maximum. When width is not available, the width must be 0.
    ''' </summary>
    Private Function CheckSizes(wizardData As SilencersSelectionData.ProductSelectionDataObject, nWidth As Integer, nHeight As Integer, nlength As Integer) As Boolean
        ' initialization
        CheckSizes = True

        If Not wizardData.IsWidthAvailable Then
            If nWidth <> 0 Then CheckSizes = False
        Else
            ' The fixed case is tested first, so a fixed width is never also compared with the
            ' upper bound.
            If wizardData.WidthIsFixed AndAlso nWidth <> CInt(wizardData.WidthMax.Value * 1000) Then
                CheckSizes = False
            ElseIf nWidth > CInt(wizardData.WidthMax.Value * 1000) Then
                CheckSizes = False
            End If
        End If

        If wizardData.HeightIsFixed AndAlso nHeight <> CInt(wizardData.HeightMax.Value * 1000) Then
            CheckSizes = False
        ElseIf nHeight > CInt(wizardData.HeightMax.Value * 1000) Then
            CheckSizes = False
        End If

        If wizardData.LengthIsFixed AndAlso nlength <> CInt(wizardData.LengthMax.Value * 1000) Then
            CheckSizes = False
        ElseIf nlength > CInt(wizardData.LengthMax.Value * 1000) Then
            CheckSizes = False
        End If
    End Function


    Private Function CreateOrderCode(sProductType As String, nWidth As Integer, _
                                     nHeight As Integer, nLength As Integer, nSlotWidth As Integer, _
                                     nSplitters As Integer, bHasPerfPlate As Boolean, _
                                     bHasCounterFrame As Boolean, bHasAngleFrame As Boolean) As String

        ' The code is built as type-slot-splitters, a {0} placeholder, and /width x height x
        ' length. The placeholder later takes the position suffix.
        CreateOrderCode = sProductType.ToUpperInvariant.Trim & "-" & nSlotWidth & "-"
        CreateOrderCode &= nSplitters.ToString.Trim & "{0}"
        CreateOrderCode &= "/" & nWidth.ToString(Globalization.CultureInfo.InvariantCulture) & _
                            "x" & nHeight.ToString(Globalization.CultureInfo.InvariantCulture) & _
                            "x" & nLength.ToString(Globalization.CultureInfo.InvariantCulture)

        Dim sPosition As String = ""

        ' Letters W/P (angle frame or not) and G (counter frame) apply only when the product
        ' type's second character is "S". L or F (perforated plate or not) always applies.
        If CreateOrderCode.Substring(1, 1) = "S" Then
            If bHasAngleFrame Then
                sPosition = "W"
            Else
                sPosition = "P"
            End If
        End If

        If bHasPerfPlate Then
            sPosition &= "L"
        Else
            sPosition &= "F"
        End If

        ' "And" evaluates both operands, which is harmless here because the second one only reads
        ' a substring.
        If (bHasCounterFrame And (CreateOrderCode.Substring(1, 1) = "S")) Then
            sPosition &= "G"
        End If

        ' For a type whose second character is "S", with angle frame and perforated plate and no
        ' counter frame, the suffix is "-WL", giving for example TYPE-150-4-WL/1200x900x1500.
        If sPosition.Length > 0 Then sPosition = "-" & sPosition
        ' no position code for Round
        If CreateOrderCode.Substring(0, 1) = "R" Then sPosition = ""

        ' The position suffix replaces the {0} placeholder; for types starting with "R" it is
        ' empty.
        CreateOrderCode = String.Format(CreateOrderCode, sPosition)

    End Function

    ''' <summary>
    ''' Writes one diagnostic line per candidate. It builds a prefix with the dimensions and a
    ''' placeholder for the status text, then appends the checked values until the first failing
    ''' check. That check's message is written; if none fails, "OK" is written with order code and
    ''' weight.
    ''' </summary>
    Private Sub WriteLog(log As IO.StreamWriter, currSelectionData As SilencersSelectionData.ProductSelectionDataObject, _
                         sProductType As String, nRetSlotWidth As Integer, nRetLength As Integer, dRetDe() As Double, _
                         Optional nRetSplitters As Integer = -1, Optional nRetWidth As Integer = -1, Optional nRetHeight As Integer = -1, _
                         Optional nMinSlotWidth As Integer = -1, Optional nState As Integer = -1, Optional dRetLw As Double = Double.NaN, _
                         Optional dRetDeltaP As Double = Double.NaN, Optional dRetVelSlot As Double = Double.NaN, _
                         Optional sRetOrderCode As String = "", Optional dRetWeight As Double = Double.NaN, Optional bCalcCorrect As Boolean = True)

        ' Without a log writer nothing is built or written.
        If log Is Nothing Then Exit Sub

        Dim sFormat As String = String.Empty
        Dim sText As String = String.Empty

        With currSelectionData
            If .UseCircular Then
                ' Circular products print width and length only.
                sFormat &= String.Format("{0,-5}/{1,4}x{2,4};", sProductType, nRetWidth, nRetLength)
                sFormat &= " {0,-50}; "
            Else
                ' Without a splitter count, the letters N, W and H stand in the splitter, width
                ' and height columns.
                If nRetSplitters = -1 Then
                    sFormat &= String.Format("{0,-5}-{1,3}-{2,2}/{3,4}x{4,4}x{5,4};", sProductType, nRetSlotWidth, "N", "W", "H", nRetLength)
                Else
                    sFormat &= String.Format("{0,-5}-{1,3}-{2,2}/{3,4}x{4,4}x{5,4};", sProductType, nRetSlotWidth, nRetSplitters, nRetWidth, nRetHeight, nRetLength)
                End If
                sFormat &= " {0,-50}; "
            End If

            ' Check de
            Dim sEmpty As String = ""
            ' These comparisons use unrounded values, unlike CheckInsertionLoss, so a band that
            ' passed there can still be listed here.
            If .InvolveAttenuationAt63Hz AndAlso .AttenuationAt63Hz.Value > dRetDe(0) Then sEmpty &= "63Hz, "
            If .InvolveAttenuationAt125Hz AndAlso .AttenuationAt125Hz.Value > dRetDe(1) Then sEmpty &= "125Hz, "
            If .InvolveAttenuationAt250Hz AndAlso .AttenuationAt250Hz.Value > dRetDe(2) Then sEmpty &= "250Hz, "
            If .InvolveAttenuationAt500Hz AndAlso .AttenuationAt500Hz.Value > dRetDe(3) Then sEmpty &= "500Hz, "
            If .InvolveAttenuationAt1kHz AndAlso .AttenuationAt1kHz.Value > dRetDe(4) Then sEmpty &= "1kHz, "
            If .InvolveAttenuationAt2kHz AndAlso .AttenuationAt2kHz.Value > dRetDe(5) Then sEmpty &= "2kHz, "
            If .InvolveAttenuationAt4kHz AndAlso .AttenuationAt4kHz.Value > dRetDe(6) Then sEmpty &= "4Hz, "
            If .InvolveAttenuationAt8kHz AndAlso .AttenuationAt8kHz.Value > dRetDe(7) Then sEmpty &= "8Hz, "

            ' The first failure jumps straight to the write, so later values are not added to the
            ' line.
            If Not String.IsNullOrEmpty(sEmpty) Then
                sText = String.Format(sFormat, "insertion loss for " & sEmpty.TrimEnd(","c, " "c) & " too low")
                GoTo WriteLog
            Else
                ' The minimum slot width and state are formatted with a decimal pattern although
                ' both are integers.
                sFormat &= String.Format("minSW={0,6:##0.0}, state={1,6:##0.0};", nMinSlotWidth, nState)
            End If

            ' Unsupplied optional values are NaN. NaN compared with > is False, so those checks
            ' pass and the value prints as NaN.
            If dRetLw > .SoundPowerLevel.Value Then
                sText = String.Format(sFormat, "Sound power level too high")
                GoTo WriteLog
            Else
                sFormat &= String.Format(" LWA={0,6:##0.0};", dRetLw)
            End If

            If dRetDeltaP > .AirPressureDrop.Value Then
                sText = String.Format(sFormat, "Air pressure drop too high")
                GoTo WriteLog
            Else
                sFormat &= String.Format(" dP={0,6:##0.0};", dRetDeltaP)
            End If

            If dRetVelSlot > .AirVelocity.Value Then
                sText = String.Format(sFormat, "Air velocity too high")
                GoTo WriteLog
            Else
                sFormat &= String.Format(" v(s)={0,6:##0.0};", dRetVelSlot)
            End If

            ' Callers can force an error line through bCalcCorrect even when every limit passed.
            If Not bCalcCorrect Then
                sText = String.Format(sFormat, "Error in calculation")
                GoTo WriteLog
            End If


            ' Order code and weight are added only on the success path.
            sFormat &= String.Format("{0,-12};", sRetOrderCode)
            sFormat &= String.Format(" w={0,6:##0.0};", dRetWeight)
        End With

        ' The accumulated format receives "OK" as its status text.
        sText = String.Format(sFormat, "OK")

WriteLog:
        ' The lock serialises lines from concurrent callers. A writer whose base stream is gone is
        ' skipped without an exception.
        SyncLock log
            If Not log.BaseStream Is Nothing Then log.WriteLine(sText)
        End SyncLock
    End Sub

#End Region ' Private Functions

#Region "Public Functions"

    ''' <summary>
    ''' Fills the result list with the silencers matching the given selection data
    ''' </summary>
    ''' <param name="wizardData">All necessary data to run this calculation</param>
    ''' <param name="stlResults">This List will be filled up with the results</param>
    ''' <param name="dResultTable">This datatable will be filled up with the results</param>
    ''' <returns>True when no fitting article was found and the list holds the unfitting results instead</returns>
    Public Function FillList(wizardData As SilencersSelectionData, ByRef stlResults As SortedList(Of String, String()),
                             Optional ByRef dResultTable As DataTable = Nothing, Optional ByRef sLogFile As String = "") As Boolean
        ' Rows that fail the size checks collect here and are offered only when no row passes.
        Dim dWrongResults As New SortedList(Of String, String())
        ' The caller's list is emptied first, so results never mix with a previous run.
        stlResults.Clear()

        ' A fresh log is started (no append). It is Nothing outside in-house mode on a first run,
        ' in which case WriteLog writes nothing.
        Dim Log As IO.StreamWriter = OpenLogFile(wizardData.ProductSelectionData, False, sLogFile)
        Dim doIt As Boolean = True

        ' Suche mit Splitter
        If wizardData.ProductSelectionData.UseSplitter Then
            ' The search works on a clone so that ReduceRequirements can lower the demands without
            ' touching the caller's selection.
            Dim wizardDataClone As SilencersSelectionData = wizardData.CloneDataContract
            Do
                ' The width state picks the strategy: no width, a free width searched in modules,
                ' or a fixed width split by splitter count.
                If Not wizardDataClone.ProductSelectionData.IsWidthAvailable Then
                    FillSplittersListWithoutWidth(wizardDataClone, stlResults, dWrongResults, Log)
                Else
                    If Not wizardDataClone.ProductSelectionData.WidthIsFixed Then
                        FillSplittersListFreeWidth(wizardDataClone, stlResults, dWrongResults, Log)
                    Else
                        FillSplittersListFixedWidth(wizardDataClone, stlResults, dWrongResults, Log)
                    End If
                End If

                ' set indexes correctly
                If stlResults.Count = 0 Then
                    ' The True return that signals substitute rows is set only on this branch.
                    ' When fitting rows exist, FillList returns False.
                    FillList = dWrongResults.Count > 0
                    Dim nCurrCount As Integer = stlResults.Count
                    For Each sKey As String In dWrongResults.Keys
                        Dim sValues() As String = dWrongResults(sKey)
                        ' Moved rows get their Index shifted by the current count. That count is 0
                        ' on this branch, so the indices are kept as they are.
                        sValues(SilencersHeaders.eHeaders.Index) = (CInt(sValues(SilencersHeaders.eHeaders.Index)) + nCurrCount).ToString()
                        stlResults.Add(sKey, sValues)
                    Next
                End If

                ' Relaxation happens only when both lists were empty. Once substitute rows are
                ' copied in, stlResults is non-empty and the loop stops.
                doIt = False
                '000 erst stlResult nach Berücksichtigung von Se und Ef prüfen und nur dann ausgeben, wenn es Treffer gibt
                If stlResults.Count = 0 Then
                    ' ReduceRequirements returns False when nothing is left to relax, which ends
                    ' the loop with an empty list.
                    doIt = ReduceRequirements(wizardDataClone)
                End If
            Loop While stlResults.Count <= 0 AndAlso doIt

            ' AddSolutionToList registered series on the clone's filter data, so they are copied
            ' back to the caller's allowed products.
            wizardData.FilterData.AllowedProducts.AddRange(wizardDataClone.FilterData.AllowedProducts)
        Else  ' Suche mit center riser
            ' Non-splitter selections go to the circular search instead.
            FillCircularList(wizardData, stlResults, dWrongResults, Log)

            ' Wenn keine passenden Ergebnisse zurückgeliefert wurden, unpassende präsentieren
            FillList = stlResults.Count = 0
            If FillList Then
                ' The ByRef list is replaced by the wrong-results list instance itself rather than
                ' copied into.
                stlResults = dWrongResults
            End If
        End If

        ' The log is closed after each run; OpenLogFile closes its writer again before reopening,
        ' which is harmless.
        If Log IsNot Nothing Then Log.Close()
    End Function

    ''' <summary>
    ''' Reduces requirements for silencer calculation, if no article is found and the user confirms this
    ''' </summary>
    ''' <param name="wizardData"></param>
    ''' <returns>True when a value has been changed. False if no more value is to change.</returns>
    Private Function ReduceRequirements(wizardData As SilencersSelectionData) As Boolean
        ' Each call loosens the requirements by one step. Every involved band above 1 dB loses 1
        ' dB, a pressure drop between 0 and 200 grows by a tenth (80 becomes 88), and sound power
        ' rises by 3 dB while below its maximum. Each rule stops at its bound, so repeated calls
        ' eventually return False.
        ReduceRequirements = False

        ' reduce demands by 1 dB
        If wizardData.ProductSelectionData.InvolveAttenuationAt63Hz AndAlso (wizardData.ProductSelectionData.AttenuationAt63Hz.Value > 1) Then
            ' The band is lowered through its Value property, while the check reads
            ' AttenuationAt63Hz.Value.
            wizardData.ProductSelectionData.AttenuationAt63HzValue -= 1
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.InvolveAttenuationAt125Hz AndAlso (wizardData.ProductSelectionData.AttenuationAt125Hz.Value > 1) Then
            wizardData.ProductSelectionData.AttenuationAt125HzValue -= 1
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.InvolveAttenuationAt250Hz AndAlso (wizardData.ProductSelectionData.AttenuationAt250Hz.Value > 1) Then
            wizardData.ProductSelectionData.AttenuationAt250HzValue -= 1
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.InvolveAttenuationAt500Hz AndAlso (wizardData.ProductSelectionData.AttenuationAt500Hz.Value > 1) Then
            wizardData.ProductSelectionData.AttenuationAt500HzValue -= 1
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.InvolveAttenuationAt1kHz AndAlso (wizardData.ProductSelectionData.AttenuationAt1kHz.Value > 1) Then
            wizardData.ProductSelectionData.AttenuationAt1kHzValue -= 1
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.InvolveAttenuationAt2kHz AndAlso (wizardData.ProductSelectionData.AttenuationAt2kHz.Value > 1) Then
            wizardData.ProductSelectionData.AttenuationAt2kHzValue -= 1
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.InvolveAttenuationAt4kHz AndAlso (wizardData.ProductSelectionData.AttenuationAt4kHz.Value > 1) Then
            wizardData.ProductSelectionData.AttenuationAt4kHzValue -= 1
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.InvolveAttenuationAt8kHz AndAlso (wizardData.ProductSelectionData.AttenuationAt8kHz.Value > 1) Then
            wizardData.ProductSelectionData.AttenuationAt8kHzValue -= 1
            ReduceRequirements = True
        End If

        ' increase demands
        If wizardData.ProductSelectionData.AirPressureDrop.Value > 0 AndAlso wizardData.ProductSelectionData.AirPressureDrop.Value < 200 Then
            ' Growth is relative, so pressure drop goes 80, 88, 96.8 and so on until it reaches
            ' 200.
            wizardData.ProductSelectionData.AirPressureDropValue += (wizardData.ProductSelectionData.AirPressureDrop.Value / 10)
            ReduceRequirements = True
        End If

        If wizardData.ProductSelectionData.SoundPowerLevel.Value < wizardData.ProductSelectionData.SoundPowerLevel.MaxValue Then
            ' Sound power may end up to 3 dB above MaxValue, because the test is made before the
            ' increase.
            wizardData.ProductSelectionData.SoundPowerLevelValue += 3
            ReduceRequirements = True
        End If

    End Function

    ''' <summary>
    ''' Counts broken ordercodes in the given results list
    ''' </summary>
    ''' <param name="stlResults"></param>
    ''' <returns></returns>
    Private Function CountInvalidOrdercodes(ByRef stlResults As SortedList(Of String, String())) As Integer
        ' Counts rows that are too big for a cased splitter, plus rows whose series, width or
        ' splitter text cannot be read or converted. Any exception counts as one invalid row.
        CountInvalidOrdercodes = 0
        For Each key As String In stlResults.Keys
            Try
                Dim sSerie As String = stlResults(key)(SilencersHeaders.eHeaders.Serie)
                Dim nMinLength As Integer = CInt(stlResults(key)(SilencersHeaders.eHeaders.Width))
                Dim nSplitters As Integer = CInt(stlResults(key)(SilencersHeaders.eHeaders.SplAmount))
                If IsSplittedAttenuatorTooBig(sSerie, nMinLength, nSplitters) Then CountInvalidOrdercodes += 1
            Catch ex As Exception
                ' A conversion or lookup failure is counted, not rethrown.
                CountInvalidOrdercodes += 1
            End Try
        Next
    End Function

    ''' <summary>
    ''' Free-width search. For every selected series, thickness and specification, it walks lengths
    ''' from longest to shortest, derives a slot width, and sizes width and height. Rows within the
    ''' size limits go to stlResults; others go to stlWrongResults.
    ''' </summary>
    Public Sub FillSplittersListFreeWidth(wizardData As SilencersSelectionData, stlResults As SortedList(Of String, String()), _
                                          stlWrongResults As SortedList(Of String, String()), Log As IO.StreamWriter)
        Dim nState As Integer = 0
        Dim dRetDe(7), dInDe(7) As Double
        ' Defaults are applied to this clone of the selection. Logging still reports against
        ' wizardData.ProductSelectionData.
        Dim currSelectionData As SilencersSelectionData.ProductSelectionDataObject = wizardData.ProductSelectionData.CloneDataContract
        Dim bDeFlag As Boolean
        With currSelectionData
            Dim bAVIsGiven As Boolean = False
            ' Without an air volume flow there is nothing to size, so no rows are produced.
            If .AirVolumeFlow.Value = 0 Then Exit Sub

            If .AirPressureDrop.Value > 0 Then bAVIsGiven = True
            If .SoundPowerLevel.Value > 0 Then bAVIsGiven = True
            If .AirVelocity.Value > 0 Then bAVIsGiven = True
            ' With no aerodynamic limit at all, a pressure drop limit of 80 is assumed, so the
            ' size search still has a criterion.
            If Not bAVIsGiven Then .AirPressureDrop.Value = 80
            ' Band targets are rounded to whole decibels; bands not involved count as 0, which
            ' later excludes them from the bisection.
            dInDe(0) = If(.InvolveAttenuationAt63Hz, CInt(.AttenuationAt63Hz.Value), 0)
            dInDe(1) = If(.InvolveAttenuationAt125Hz, CInt(.AttenuationAt125Hz.Value), 0)
            dInDe(2) = If(.InvolveAttenuationAt250Hz, CInt(.AttenuationAt250Hz.Value), 0)
            dInDe(3) = If(.InvolveAttenuationAt500Hz, CInt(.AttenuationAt500Hz.Value), 0)
            dInDe(4) = If(.InvolveAttenuationAt1kHz, CInt(.AttenuationAt1kHz.Value), 0)
            dInDe(5) = If(.InvolveAttenuationAt2kHz, CInt(.AttenuationAt2kHz.Value), 0)
            dInDe(6) = If(.InvolveAttenuationAt4kHz, CInt(.AttenuationAt4kHz.Value), 0)
            dInDe(7) = If(.InvolveAttenuationAt8kHz, CInt(.AttenuationAt8kHz.Value), 0)

            bDeFlag = False
            ' One positive band is enough to select the insertion-loss path.
            For nBand As Integer = 0 To 7
                If dInDe(nBand) > 0 Then
                    bDeFlag = True
                    Exit For ' we have at least one value
                End If
            Next
            '°-----------------------------------------------------------°
            ' If no delta state is set -> set stdDe of 250Hz to 30
            If Not bDeFlag Then
                ' This default is written after dInDe and bDeFlag are set, so it does not switch
                ' the search to the insertion-loss path.
                .AttenuationAt250Hz.Value = 30
            End If
            '°-----------------------------------------------------------°
        End With
        '
        ' Berechnung der "Free Width" bei den Splittern (also links und rechts vom Zentral-Richser
        '
        ' Selected Products
        Dim ProductsToCheck As String() = GetSelectedProducts(wizardData)
        '
        ' Schleife über alle Selektierten Produkte. Zudem Swap der Products und der Productgroup
        '
        For iSerie As Integer = 0 To ProductsToCheck.Length - 1
            Dim sSerie As String = ProductsToCheck(iSerie)

            ' Attenuators with casing which is not Round are only calculated with splitters
            If IsSplitterAttenuatorToCalculate(sSerie, wizardData) Then
                '
                ' Schleife über alle Thickness
                '
                Dim sThicknesses As String() = SilencersDataProvider.GetValidThicknesses(sSerie)
                For iThickness As Integer = 0 To sThicknesses.Length - 1
                    Dim sThickness As String = sThicknesses(iThickness)

                    Dim nSplThickness As Integer = CInt(sThickness)

                    '
                    ' Schleife über alle Specifications
                    '
                    Dim sSpecifications As String() = SilencersDataProvider.GetValidSpecifications(sSerie)
                    For iSpecification As Integer = 0 To sSpecifications.Length - 1
                        Dim sSpecification As String = sSpecifications(iSpecification)

                        Dim sProductType As String = BuildProductType(currSelectionData, sSerie, nSplThickness, sSpecification)
                        ' Schleife über alle Längen
                        '
                        Dim nStepLength As Integer = 250	'default value for steplength
                        Dim nMinLength As Integer = GetMinLength(currSelectionData, sSerie)
                        Dim nMaxLength As Integer = GetMaxLength(currSelectionData, sSerie)

                        ' Lengths run downward, so every length from the maximum to the minimum is
                        ' tried and each passing one can add a row.
                        For nLoopLength As Integer = nMaxLength To nMinLength Step -1 * nStepLength


                                '
                                ' Initialisierung der Berechnungsdaten
                                '
                                Dim nRetSlotWidth As Integer = 0
                                ' -1 marks an invalid slot width until a branch sets something
                                ' else.
                                Dim nDeltaState As Integer = -1

                                Dim nRetSplitters, nRetWidth, nRetHeight As Integer
                                Dim bCalcFound As Boolean = False

                                ' We calculate by Deltas only
                                If bDeFlag Then
                                    '
                                    ' Aktueller Slotwidth ist sinnvoll?
                                    ' Deltastate = 0; Slotwidth ist sinnvoll
                                    ' Deltastate = 1; Slotwidth = zu klein
                                    ' Deltastate = -1; Slotwidth = zu groß
                                    '
                                    nDeltaState = CalculateSlotWidthByInsertionLoss(sProductType, nSplThickness, 0, nLoopLength, dInDe, dRetDe, nRetSlotWidth)

                                    'Hacked: State 1 allowed on exact value
                                    If nDeltaState = 1 And nLoopLength = nMinLength Then nDeltaState = 0

                                    '
                                    ' Calculate product dimensions
                                    '
                                    If nDeltaState = 0 Then
                                        '
                                        ' Calculate Height and Width of the silencer
                                        '
                                        bCalcFound = CalculateProductSizes(sSerie, currSelectionData, nSplThickness, nRetSlotWidth, nLoopLength, nState, _
                                                                           nRetWidth, nRetHeight, nRetSplitters)
                                    Else
                                        '
                                        ' nSlotwidth is not valid
                                        '
                                        bCalcFound = False
                                    End If


                                Else  ' Calculate it by the given aeroDyn data. We have to calculate also the SlotWidth
                                    ' Without band targets, the slot width comes from the
                                    ' aerodynamic search, which prefers the smallest width among
                                    ' all slot widths.
                                    bCalcFound = CalculateProductSizesAndSlotWidth(sSerie, currSelectionData, nSplThickness, nRetSlotWidth, nLoopLength, nState, _
                                                               nRetWidth, nRetHeight, nRetSplitters)

                                    ' That search returns a slot width of 0 when it finds nothing,
                                    ' so a positive width is treated as a valid state.
                                    If nRetSlotWidth > 0 Then
                                        nDeltaState = 0
                                    Else
                                        nDeltaState = -1
                                    End If
                                End If

                                ' Rows are produced only for a valid slot width. Within that, size
                                ' failures and aerodynamic failures are routed differently.
                                If nDeltaState = 0 Then
                                    '
                                    ' Write Info to the user. 
                                    ' Is silenser complete wrong or only the orderedSlotWidth-Ausgabe 
                                    ' not fitting?
                                    '
                                    If bCalcFound Then
                                        '
                                        ' Check size contraints
                                        '
                                        If CheckSizes(currSelectionData, nRetWidth, nRetHeight, nLoopLength) Then
                                            ' The row is stored with the current loop length. The
                                            ' log line shows the insertion loss from the
                                            ' bisection, which is zeros on the aerodynamic path.
                                            AddSolutionToList(stlResults, wizardData, sSerie, nSplThickness, sSpecification, nRetSlotWidth, _
                                                            nRetSplitters, nRetWidth, nRetHeight, nLoopLength)
                                            WriteLog(Log, wizardData.ProductSelectionData, sProductType, nRetSlotWidth, nLoopLength, dRetDe)
                                        Else
                                            ' The aerodynamics passed but a dimension breaks a
                                            ' fixed or maximum size, so the row is kept only as a
                                            ' substitute.
                                            AddSolutionToList(stlWrongResults, wizardData, sSerie, nSplThickness, sSpecification, nRetSlotWidth, _
                                                nRetSplitters, nRetWidth, nRetHeight, nLoopLength)
                                            WriteLog(Log, wizardData.ProductSelectionData, sProductType, nRetSlotWidth, nLoopLength, dRetDe)
                                        End If
                                    Else
                                        ' Store results to output even if inserionloss or slot air velocity is too high
                                        If nRetSplitters > 0 AndAlso nRetHeight > 0 AndAlso nRetWidth > 0 AndAlso nLoopLength > 0 Then
                                            ' Rows that failed aerodynamically are kept as
                                            ' substitutes only when every dimension is positive,
                                            ' so a search that produced no geometry adds nothing.
                                            AddSolutionToList(stlWrongResults, wizardData, sSerie, nSplThickness,
                                                              sSpecification, nRetSlotWidth, nRetSplitters, nRetWidth,
                                                              nRetHeight, nLoopLength)
                                        End If
                                        WriteLog(Log, wizardData.ProductSelectionData, sProductType, nRetSlotWidth, nLoopLength, dRetDe)
                                    End If
                                End If
                        Next
                    Next  ' specifications
                Next   ' tickness
            End If 'CALC DUE TO SERIES
        Next  ' serie to calculate
    End Sub


    ''' <summary>
    ''' Fixed-width search. The width is split into 1 to N splitters; each resulting slot width that
    ''' is in range gets the shortest length meeting the insertion loss, and then a height from the
    ''' size search. The fixed breadth and the loop's splitter count go into the row.
    ''' </summary>
    Public Sub FillSplittersListFixedWidth(wizardData As SilencersSelectionData, stlResults As SortedList(Of String, String()), _
                                            stlWrongResults As SortedList(Of String, String()), Log As IO.StreamWriter)
        ' Vorbelegen der Arrays, da sie immer von 0...7 indiziert werden auch wenn der Suchbereich eingeschränkt ist.
        Dim dDe(7) As Double

        Dim sSerie As String
        Dim nSplThickness As Integer
        Dim sSpecification As String
        Dim ProductsToCheck As String() = GetSelectedProducts(wizardData)

        Dim nMaxSplitters As Integer
        ' The fixed width in millimetres, used for slot derivation, size checks and the stored
        ' row.
        Dim nBreadth As Integer = CInt(wizardData.ProductSelectionData.WidthMax.Value * 1000)
        Dim nSplitters As Integer
        ' Schleife über alle zu testenden Produkte: Swap des Products und der Productgroup
        '
        For iSerie As Integer = 0 To ProductsToCheck.Length - 1
            sSerie = ProductsToCheck(iSerie)
            ' Attenuators with casing which is not Round are only calculated with splitters
            If IsSplitterAttenuatorToCalculate(sSerie, wizardData) Then

                '
                ' Schleife über alle Thickness
                '
                Dim sThicknesses As String() = SilencersDataProvider.GetValidThicknesses(sSerie)
                For iThickness As Integer = 0 To sThicknesses.Length - 1
                    Dim sThickness As String = sThicknesses(iThickness)
                    nSplThickness = CInt(sThickness)

                    '
                    ' Schleife über alle Specifications
                    '
                    Dim sSpecifications As String() = SilencersDataProvider.GetValidSpecifications(sSerie)

                    For iSpecification As Integer = 0 To sSpecifications.Length - 1
                        sSpecification = sSpecifications(iSpecification)

                        ' For each splitter count the slot width is the breadth divided by the
                        ' count minus one thickness, rounded by CInt. With 1200 mm and thickness
                        ' 100: 1 gives 1100, 2 gives 500, 4 gives 200 and 6 gives 100.
                        ' Out-of-range results are skipped.
                        nMaxSplitters = GetMaxSplitters(wizardData.ProductSelectionData)

                        '
                        ' Schleife über alle Anzahl der Splitters
                        '
                        For nSplitters = 1 To nMaxSplitters
                            '
                            ' Slotwidth berechnen bei vorgegebener Breite
                            '
                            Dim nRetSlotWidth As Integer = CInt(nBreadth / nSplitters - nSplThickness)
                            '
                            ' Schleife über alle Längen
                            '
                            Dim nLength As Integer
                            ' nur Produkte berechnen, welche innerhalb der Lengthgrenzen liegen(Wichtig für 100 WasserRKA)
                            ' Wenn das Längencheck passt, dann nVorLage des SlotWidth über die zulässigen Slotwidthwerte 
                            ' des Produktes überprüfen. Da auch die Slotwidth nicht in JEDEM Bereich zwischen min und Max gibt

                            If IsSlotWidthValid(nRetSlotWidth, sSerie, sThickness) Then
                                '
                                ' Berechnung noch pro Thickness und pro Specification (Splitter und Rand)
                                ' Länge berechnen: "Da gibts keine Korrektur"
                                If (CalculateLength(sSerie, nSplThickness, sSpecification, nRetSlotWidth, wizardData, nLength)) Then

                                    ' Build producttype for output.
                                    Dim sProductType As String = BuildProductType(wizardData.ProductSelectionData, sSerie, nSplThickness, sSpecification)

                                    ' The size search overwrites these outputs. Only the height is
                                    ' used afterwards; the splitter count and width in the row
                                    ' come from the fixed-width loop.
                                    Dim nMinSplitters As Integer = 0
                                    Dim nMinWidth As Integer = 0
                                    Dim nMinHeight As Integer

                                    ' With a fixed width this searches heights for the single
                                    ' fixed-width module count, at the length found by
                                    ' CalculateLength.
                                    If CalculateProductSizes(sSerie, wizardData.ProductSelectionData, nSplThickness, nRetSlotWidth, nLength, 0, _
                                                             nMinWidth, nMinHeight, nMinSplitters) Then
                                        '
                                        ' Max. Width bestimmen
                                        '
                                        If CheckSizes(wizardData.ProductSelectionData, nBreadth, nMinHeight, nLength) Then
                                            ' The log receives an all-zero attenuation array here,
                                            ' so any involved band is reported as too low even for
                                            ' accepted rows.
                                            AddSolutionToList(stlResults, wizardData, sSerie, nSplThickness, sSpecification, nRetSlotWidth, _
                                                            nSplitters, nBreadth, nMinHeight, nLength)
                                            WriteLog(Log, wizardData.ProductSelectionData, sProductType, nRetSlotWidth, nLength, dDe)
                                        Else
                                            AddSolutionToList(stlWrongResults, wizardData, sSerie, nSplThickness, sSpecification, nRetSlotWidth, _
                                                            nSplitters, nBreadth, nMinHeight, nLength)
                                            WriteLog(Log, wizardData.ProductSelectionData, sProductType, nRetSlotWidth, nLength, dDe)
                                        End If
                                    Else
                                        ' When the size search fails, the height passed on is the
                                        ' last one tried.
                                        AddSolutionToList(stlWrongResults, wizardData, sSerie, nSplThickness, sSpecification, nRetSlotWidth, _
                                                        nSplitters, nBreadth, nMinHeight, nLength)
                                        WriteLog(Log, wizardData.ProductSelectionData, sProductType, nRetSlotWidth, nLength, dDe)
                                    End If

                                End If
                            End If
                        Next   ' every possible amount of splitters
                    Next  ' specifications
                Next   ' tickness
            End If 'CALC DUE TO SERIES
        Next  ' serie to calculate
    End Sub


    ''' <summary>
    ''' Without a width there is no geometry to size. One row per series, thickness and
    ''' specification is added, using the maximum height and length.
    ''' </summary>
    Public Sub FillSplittersListWithoutWidth(wizardData As SilencersSelectionData, stlResults As SortedList(Of String, String()), _
                                             stlWrongResults As SortedList(Of String, String()), Log As IO.StreamWriter)
        Dim nMinSlotWidth As Integer = 0
        Dim nHeight As Integer = CInt(wizardData.ProductSelectionData.HeightMax.Value * 1000)
        Dim nLength As Integer = CInt(wizardData.ProductSelectionData.LengthMax.Value * 1000)
        Dim nSplitters As Integer = 0
        Dim nSplThickness As Integer = 1
        Dim sSerie As String
        Dim ProductsToCheck As String() = GetSelectedProducts(wizardData)

        For iSerie As Integer = 0 To ProductsToCheck.Length - 1
            sSerie = ProductsToCheck(iSerie)

            ' Attenuators with casing which is not Round are only calculated with splitters
            If IsSplitterAttenuatorToCalculate(sSerie, wizardData) Then
                Dim sThicknesses As String() = SilencersDataProvider.GetValidThicknesses(sSerie)
                For iThickness As Integer = 0 To sThicknesses.Length - 1
                    Dim nThickness As Integer = CInt(sThicknesses(iThickness))

                    ' Schleife über alle Specifications
                    Dim sSpecifications As String() = SilencersDataProvider.GetValidSpecifications(sSerie)
                    For iSpecification As Integer = 0 To sSpecifications.Length - 1
                        Dim sSpecification As String = sSpecifications(iSpecification)
                        Dim sProductType As String = BuildProductType(wizardData.ProductSelectionData, sSerie, nThickness, sSpecification)

                        ' Arguments land by position: slot width 0, splitter count 1 and width 0.
                        ' Width 0 means AddSolutionToList skips the insertion-loss and aerodynamic
                        ' calculation, so the row, if the velocity check lets it through, has zero
                        ' attenuation and aerodynamic values.
                        AddSolutionToList(stlResults, wizardData, sSerie, nThickness, sSpecification, nSplitters, nSplThickness, nMinSlotWidth, nHeight, nLength)
                        ' An all-zero attenuation array is logged, and the splitter variable (0)
                        ' fills the slot-width position.
                        WriteLog(Log, wizardData.ProductSelectionData, sProductType, nSplitters, nLength, New Double(7) {})
                    Next  ' specifications
                Next ' thickness
            End If
        Next  '  Next Serie
    End Sub

    ''' <summary>
    ''' Turns one geometry into a stored row. It computes insertion loss and aerodynamics when a
    ''' width is known, then order code and weight, and registers the series as allowed when the row
    ''' is new.
    ''' </summary>
    Private Sub AddSolutionToList(stlResults As SortedList(Of String, String()), wizardData As SilencersSelectionData, sSerie As String, _
                                  nSplThickness As Integer, sSpecification As String, nSlotWidth As Integer, nSplitters As Integer, _
                                  nWidth As Integer, nHeight As Integer, nLength As Integer)

        ' The sound-power array has nine elements, but only element 0 is displayed. dDe stays all
        ' zeros unless a width is given.
        Dim dRetDeltaP, dRetVelSlot, dLw(8) As Double
        Dim dDe(7) As Double

        ' Geometries with a slot velocity above 20 are dropped entirely; they enter neither list.
        If SilencersCalculation.AirVelocity(sSerie, wizardData.ProductSelectionData.AirVolumeFlow.Value, nSlotWidth, nSplitters, nWidth, nHeight) > 20 Then Exit Sub

        ' Produktname bauen
        Dim sProductType As String = BuildProductType(wizardData.ProductSelectionData, sSerie, nSplThickness, sSpecification)

        ' Wenn Breite gegeben, sind alle Maße bekannt, also Insertion Loss berechnen
        If nWidth > 0 Then
            ' Berechnung der Prallprofile (Inserition Loss)
            dDe = SilencersCalculation.InsertionLoss(sProductType, nSplThickness, nSlotWidth, nLength)
            ' Width, thickness and slot in millimetres are converted to metres inside
            ' CalculateAeroDynamicData.
            CalculateAeroDynamicData(sSerie, wizardData.ProductSelectionData.AirVolumeFlow.Value, nSplThickness, nSlotWidth, nSplitters, _
                                    nWidth, nHeight, nLength, dLw, dRetDeltaP, dRetVelSlot)

        End If

        ' ordercode erzeugen
        Dim bPerfPlate As Boolean
        ' A counter frame is never requested, so order codes never get the "G" letter from here.
        Dim bBlindFlange As Boolean = False
        bPerfPlate = wizardData.ProductSelectionData.WithPerfPlate
        Dim bAngleFrame As Boolean = wizardData.ProductSelectionData.WithAngleFrame

        Dim sRetOrderCode As String = CreateOrderCode(sProductType, nWidth, nHeight, nLength, nSlotWidth, nSplitters, _
                                                       bPerfPlate, bBlindFlange, bAngleFrame)
        ' Weight is calculated in metres, so every dimension is divided by 1000 first.
        Dim dWeight As Double = SilencersCalculation.Weight(sProductType, nSplThickness / 1000, nSlotWidth / 1000, nSplitters, _
                                                    nWidth / 1000, nHeight / 1000, nLength / 1000, bPerfPlate, bBlindFlange, bAngleFrame)

        ' The weight becomes the leading part of the key, so lighter variants sort first.
        Dim aResult As String() = AddResultToList(stlResults, sRetOrderCode, nSplThickness, nSplitters, nWidth, nHeight, nLength, _
                                                    dWeight, dRetDeltaP, dLw, dRetVelSlot, dDe, sSerie)

        ' A duplicate key returns Nothing and skips registration; the series is usually already
        ' registered by the first row.
        If aResult IsNot Nothing Then
            If Not wizardData.FilterData.AllowedProducts.Contains(sSerie) Then wizardData.FilterData.AllowedProducts.Add(sSerie)
        End If

    End Sub


    ''' <summary>
    ''' Filter results by number of selections in combination with the multi selection capability
    ''' </summary>
    ''' <param name="filterData">Current filter information</param>
    ''' <param name="sRow">Current row which will be filtered</param>
    ''' <param name="counterForSeries">Current selection state</param>
    ''' <returns>True: include row. False: skip row</returns>
    Public Function Filter(filterData As SilencersSelectionData.FilterDataObject, _
                           sRow As String(), _
                           ByRef counterForSeries As Dictionary(Of String, Integer)) As Boolean
        ' Keeps at most NumberOfSelections rows per series, counting rows in the order they are
        ' passed in. counterForSeries must persist across the rows of one pass and be reset by the
        ' caller between passes.
        Dim sSerie As String
        Filter = False

        With filterData
            sSerie = sRow(SilencersHeaders.eHeaders.Serie)
            ' Removing and re-adding the entry increments the stored count; a new series starts at
            ' 1.
            Dim nCounterSerie = 1
            If counterForSeries.ContainsKey(sSerie) Then
                nCounterSerie = counterForSeries(sSerie) + 1
                counterForSeries.Remove(sSerie)
            End If
            ' sortedlist wird immer von oben nach unten aufgefüllt. Einmal A-Reihe, dann RQ-Reihe
            counterForSeries.Add(sSerie, nCounterSerie)

            ' A non-numeric NumberOfSelections keeps every row. With "3", the fourth row of a
            ' series is rejected.
            If Not VBLang.IsNumeric(.NumberOfSelections) OrElse nCounterSerie <= CInt(.NumberOfSelections) Then
                Filter = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Picks substitute rows from the wrong-results list by loosening limits on a clone of the
    ''' selection until more than five rows pass or all of them do. The aerodynamic and
    ''' insertion-loss criteria are handled separately, and rows passing both go into stlResults.
    ''' </summary>
    Private Sub FilterWrongResults(wizardData As SilencersSelectionData.ProductSelectionDataObject, _
                                   stlResults As SortedList(Of String, String()), _
                                   stlWrongResults As SortedList(Of String, String()), Log As IO.StreamWriter)
        ' Limits are loosened on a clone, so the caller's selection data keeps its values.
        Dim wizardDataClone As SilencersSelectionData.ProductSelectionDataObject = wizardData.CloneDataContract
        With wizardDataClone
            Dim kvp As KeyValuePair(Of String, String())
            Dim correctRedWrongResults As New SortedList(Of String, String())
            Dim correctInsertionLossWrongResults As New SortedList(Of String, String())
            Dim passes As Boolean

            ' The aerodynamic pass runs only when an air volume flow is given; otherwise
            ' correctRedWrongResults stays empty and does not restrict the merge.
            If .AirVolumeFlowIsGiven Then
                Do
                    For Each kvp In stlWrongResults
                        passes = True
                        If .AirVelocity.Value < CDbl(kvp.Value(eHeaders.v_Slot)) Then passes = False
                        ' A sound power shown with "<" counts as 0 and always passes. The other
                        ' columns are parsed from display text with CDbl.
                        If .SoundPowerLevel.Value < If(kvp.Value(eHeaders.LWA).Contains("<"), 0, CDbl(kvp.Value(eHeaders.LWA))) Then passes = False
                        If .AirPressureDrop.Value < CDbl(kvp.Value(eHeaders.PressureDrop)) Then passes = False
                        If passes AndAlso Not correctRedWrongResults.ContainsKey(kvp.Key) Then correctRedWrongResults.Add(kvp.Key, kvp.Value)
                    Next
                    ' Each round adds 1 to velocity, 5 to sound power and 10 to pressure drop.
                    ' Rows that passed in an earlier round stay in the list.
                    If correctRedWrongResults.Count <= 5 Then
                        .AirVelocity.Value += 1
                        .SoundPowerLevel.Value += 5
                        .AirPressureDrop.Value += 10
                    End If
                Loop While correctRedWrongResults.Count <= 5 AndAlso stlWrongResults.Count <> correctRedWrongResults.Count
            End If

            Dim dDe() As Double
            Do
                For Each kvp In stlWrongResults
                    ' The eight band columns are parsed back from the display text into the array
                    ' layout that CheckInsertionLoss expects.
                    dDe = {CDbl(kvp.Value(eHeaders.dB63Hz)),
                           CDbl(kvp.Value(eHeaders.dB125Hz)),
                           CDbl(kvp.Value(eHeaders.dB250Hz)),
                           CDbl(kvp.Value(eHeaders.dB500Hz)),
                           CDbl(kvp.Value(eHeaders.dB1kHz)),
                           CDbl(kvp.Value(eHeaders.dB2kHz)),
                           CDbl(kvp.Value(eHeaders.dB4kHz)),
                           CDbl(kvp.Value(eHeaders.dB8kHz))}
                    ' Only dDe is passed, so the aerodynamic part of CheckResults compares zeros
                    ' against the loosened limits.
                    passes = CheckResults(wizardDataClone, dDe)
                    If passes AndAlso Not correctInsertionLossWrongResults.ContainsKey(kvp.Key) Then correctInsertionLossWrongResults.Add(kvp.Key, kvp.Value)
                Next
                ' Every band is lowered by 1 dB per round, including bands not involved; those
                ' bands are ignored by the check anyway.
                If correctInsertionLossWrongResults.Count <= 5 Then
                    .AttenuationAt63Hz.Value -= 1
                    .AttenuationAt125Hz.Value -= 1
                    .AttenuationAt250Hz.Value -= 1
                    .AttenuationAt500Hz.Value -= 1
                    .AttenuationAt1kHz.Value -= 1
                    .AttenuationAt2kHz.Value -= 1
                    .AttenuationAt4kHz.Value -= 1
                    .AttenuationAt8kHz.Value -= 1
                End If
            Loop While correctInsertionLossWrongResults.Count <= 5 AndAlso stlWrongResults.Count <> correctInsertionLossWrongResults.Count

            ' A row is accepted when it passed insertion loss and, if the aerodynamic pass
            ' collected anything, also passed that.
            For Each kvp In correctInsertionLossWrongResults
                If correctRedWrongResults.Count = 0 OrElse correctRedWrongResults.ContainsKey(kvp.Key) Then
                    If Not stlResults.ContainsKey(kvp.Key) Then stlResults.Add(kvp.Key, kvp.Value)
                End If
            Next
            ' When the two sets do not overlap, the search recurses with the relaxed clone and
            ' only the insertion-loss survivors as input.
            If stlResults.Count = 0 AndAlso correctInsertionLossWrongResults.Count > 0 Then
                FilterWrongResults(wizardDataClone, stlResults, correctInsertionLossWrongResults, Log)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Creates one column per header position, named after the enumeration value. Sizes, bands and
    ''' Index are Integer columns. Order codes, texts, prices and the unit-formatted performance
    ''' values are String columns. A header not listed in any case gets no column.
    ''' </summary>
    Public Function InitializeDataTable() As DataTable
        InitializeDataTable = New DataTable()
        ' Positions run from 0 to the value count minus one, so this assumes the header values are
        ' numbered contiguously from 0.
        For idx As Integer = 0 To System.Enum.GetValues(GetType(SilencersHeaders.eHeaders)).Length - 1
            Select Case idx
                Case eHeaders.SplThickness, eHeaders.SplAmount, eHeaders.NominalSize, eHeaders.Width, eHeaders.Height, eHeaders.Length,
                     eHeaders.dB63Hz, eHeaders.dB125Hz, eHeaders.dB250Hz, eHeaders.dB500Hz, eHeaders.dB1kHz, eHeaders.dB2kHz, eHeaders.dB4kHz, eHeaders.dB8kHz, eHeaders.Index
                    InitializeDataTable.Columns.Add(GetColumnName(idx), GetType(Integer))
                Case eHeaders.Ordercode, eHeaders.eOrdercodeRight, eHeaders.eWarnings, eHeaders.eWarnings16, eHeaders.Serie, eHeaders.[Key], eHeaders.eDeterminationDe, eHeaders.eGroup, eHeaders.eType, _
                     eHeaders.TotalPrice, eHeaders.Pricestate, eHeaders.PriceKey, eHeaders.SerieAlias, eHeaders.OrdercodeState, eHeaders.IOC
                    InitializeDataTable.Columns.Add(GetColumnName(idx), GetType(String))
                ' Weight and the performance values are String columns because the rows carry them
                ' as unit-formatted display text.
                Case eHeaders.Weight, eHeaders.PressureDrop, eHeaders.LWA, eHeaders.v_Slot
                    InitializeDataTable.Columns.Add(GetColumnName(idx), GetType(String))
            End Select
        Next idx
    End Function

    ''' <summary>
    ''' Determines whether the given silencer can be calculated in the current context
    ''' </summary>
    ''' <param name="sSerie"></param>
    ''' <param name="wizardData"></param>
    ''' <returns></returns>
    Private Function IsSplitterAttenuatorToCalculate(sSerie As String, wizardData As SilencersSelectionData) As Boolean
        ' Decides from the splitter-mode flags whether a series takes part. Select Case True picks
        ' the first set flag in the order with casing, without casing, set, then resonance only.
        ' Non-splitter series, and the case where no flag is set, give False.
        With wizardData
            If SilencersDataProvider.GetCategoryBySerie(sSerie) = AttenuatorCategory.Splitter Then
                Select Case True
                    'Casing Type Checkboxes are used to determine calculation type
                    Case .ProductSelectionData.UseSplitterWithCasing
                        ' Each casing mode accepts only series of its own attenuator type, and
                        ' excludes RKA.
                        Return SilencersDataProvider.GetTypeBySerie(sSerie) = AttenuatorType.WithCasing AndAlso sSerie <> "RKA"
                    Case .ProductSelectionData.UseSplitterWithoutCasing
                        Return SilencersDataProvider.GetTypeBySerie(sSerie) = AttenuatorType.WithoutCasing AndAlso sSerie <> "RKA"
                    Case .ProductSelectionData.UseSplitterSet
                        Return SilencersDataProvider.GetTypeBySerie(sSerie) = AttenuatorType.FinStabilized AndAlso sSerie <> "RKA"
                    Case .ProductSelectionData.UseResonanceAttenuatorsOnly
                        ' The resonance-only mode accepts RKA and nothing else.
                        Return sSerie = "RKA"
                End Select
            Else
                ' Series outside the splitter category are never searched by the splitter
                ' routines.
                Return False
            End If
        End With
    End Function


#Region " LOG-File "

    ''' <summary>
    ''' Column names are the enumeration member names. The integer overload serves loop indices.
    ''' </summary>
    Public Function GetColumnName(iColumn As SilencersHeaders.eHeaders) As String
        Return GetColumnName(CInt(iColumn))
    End Function

    ''' <summary>
    ''' A number with no matching member is returned as its digits.
    ''' </summary>
    Public Function GetColumnName(iColumn As Integer) As String
        Return CType(iColumn, SilencersHeaders.eHeaders).ToString
    End Function

    ''' <summary>
    ''' Module-level writer shared by all runs. OpenLogFile closes and replaces it, and FillList
    ''' closes the instance it receives.
    ''' </summary>
    Private q As IO.StreamWriter

    ''' <summary>
    ''' Opens the diagnostic log and writes a header with the start time and the selection limits.
    ''' The file is opened only in in-house mode. sLogFile receives the path in every case, relative
    ''' when the file is not opened.
    ''' </summary>
    Private Function OpenLogFile(wizardData As SilencersSelectionData.ProductSelectionDataObject, bAppend As Boolean, Optional ByRef sLogFile As String = "") As IO.StreamWriter
        ' Any previous writer is closed first, so two runs never write to the same writer.
        If q IsNot Nothing Then q.Close()
        ' A missing session name becomes empty text, so the file name is still well formed.
        Dim SesNa As String = System.Environment.GetEnvironmentVariable("SESSIONNAME")
        If SesNa Is Nothing Then SesNa = ""
        sLogFile = "zalnero\%1_LOG.TXT".Replace("%1", SesNa)

        ' Outside in-house mode the previous writer, closed above, stays in place. With no base
        ' stream left, the header is skipped and WriteLog writes nothing to it.
        If ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsGlobalData).IsInHouseMode Then
            sLogFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), sLogFile)
            Try
                If bAppend Then q = IO.File.AppendText(sLogFile) Else q = IO.File.CreateText(sLogFile)
            Catch ex As Exception
                ' A missing folder is created and the file recreated, which always starts a new
                ' file even when appending was requested. Any other error is rethrown.
                Select Case True
                    Case TypeOf ex Is IO.DirectoryNotFoundException
                        IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "zalnero"))
                        q = IO.File.CreateText(sLogFile)
                    Case Else
                        Throw ex
                End Select
            End Try
        End If
        ' ##### Kopfzeilen
        If Not q Is Nothing AndAlso Not q.BaseStream Is Nothing Then
            ' The header is written under the same lock that WriteLog uses.
            SyncLock q
                q.WriteLine(System.Environment.NewLine & "Attenuation wizard started at %1".Replace("%1", DateTime.Now.ToLocalTime.ToString))

                With wizardData
                    ' Splitters report width, height and length in metres; other categories report
                    ' diameter and length.
                    If .Category = AttenuatorCategory.Splitter Then
                        q.WriteLine(String.Format("Input: Size<={0}x{1}x{2}m; V={3}l/s; v={4}m/s; LWA={5}dB(A); dp={6}Pa", .WidthMax.Value, .HeightMax.Value, .LengthMax.Value, .AirVolumeFlow.Value, .AirVelocity.Value, .SoundPowerLevel.Value, .AirPressureDrop.Value))
                    Else
                        q.WriteLine(String.Format("Input: Size<={0}x{1}mm; V={2}m3/h; v={3}m/s; LWA={4}dB(A); dp={5}Pa", .DiameterMax.Value, .CircularLengthMax.Value, .AirVolumeFlow.Value, .AirVelocity.Value, .SoundPowerLevel.Value, .AirPressureDrop.Value))
                    End If

                    ' A missing or non-positive air volume flow is flagged in the header.
                    If Not .AirVolumeFlowIsGiven OrElse .AirVolumeFlow.Value <= 0 Then q.WriteLine("NO AERODYNAMIC CALCULATION")
                End With
            End SyncLock
        End If

        ' The returned writer may be Nothing on a first run outside in-house mode; WriteLog and
        ' FillList both handle that.
        Return q
    End Function

#End Region ' LOG-File

#End Region ' Public Functions

End Module
