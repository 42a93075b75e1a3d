' Restricts the choices of a filter order code from a dependency table. For series "1239" only,
' Execute finds the rows matching the current filter class, frame profile, depth and pleat depth.
' Each signature of width, height, protection grid, seal, handle and test method is then marked
' selectable only if its key appears in the first row's semicolon-separated list. Between the
' height and protection-grid steps, DealRanges derives the width range from the rows and then the
' height range from the adapted width, so height depends on width being handled first. Where a
' current signature is left unselectable, the helpers move it to a nearby selectable one. Each
' processed option is recorded on one shared change-info object that is appended to the returned
' list.
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CommonServiceLocator

Namespace Model.Constrain.ActionClasses
    ''' <summary>
    ''' Constraint action run through ActionBase.Execute; it declares only constants, and all
    ''' helpers are Shared and act only on the options passed to them.
    ''' </summary>
    Public Class OrderCodeDependenciesAction
        Inherits ActionBase

#Region "Const"

        ''' <summary>
        ''' GetPart and GetOption compare part and option keys as plain strings. Execute uses these
        ''' constants for some lookups and literal keys such as "01" and "02" for others, so
        ''' changing a constant affects only the lookups that use it.
        ''' </summary>
        Private Const PART_01 As String = "01"
        ' Stammdaten
        Private Const PART_02 As String = "02"
        ' Abmessungen
        Private Const PART_03 As String = "03"
        ' Material
        Private Const PART_05 As String = "05"
        ' Dichtung
        Private Const PART_06 As String = "06"
        ' Handle
        Private Const PART_07 As String = "07"
        ' Pruefung

        Private Const OPTION_01 As String = "01"
        ' Breite
        Private Const OPTION_02 As String = "02"
        ' Hoehe
        Private Const OPTION_03 As String = "03"
        Private Const OPTION_04 As String = "04"

#End Region

        ''' <summary>
        ''' Returns an empty list when the series is not "1239" or no dependency row matches.
        ''' Otherwise it returns six entries that all refer to the same OCChangeInfo instance, so
        ''' ChangedOption ends as the test-method option while ChangedSegmentViews collects all six
        ''' options.
        ''' </summary>
        Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)

            Dim orderCodeChangeInfoList As New List(Of OrdercodeChangeInfo)

            Dim gridType As String = GetSeries(Me, oc)
            Dim selectableSignatures As New List(Of String)
            selectableSignatures = GetActionElements(Me, "param", True)
            Dim currentOption As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)

            ' Any other series leaves every option untouched and reports no change.
            If gridType <> "1239" Then Return orderCodeChangeInfoList

            ' get settings from DB
            Dim repOrderCodeDependencies As IFilterOrderCodeDependenciesRepository = ServiceLocator.Current.GetInstance(Of IFilterOrderCodeDependenciesRepository)()
            Dim filter_class As String = oc.GetPart("01").GetOption("01").CurrentPresentation
            ' ePM classes are matched in the table with the element type appended, e.g. class
            ' "ePM1" with element type "A" is looked up as "ePM1-A".
            If filter_class.StartsWith("ePM") Then
                Dim elementType As String = oc.GetPart("01").GetOption("02").CurrentPresentation
                filter_class = $"{filter_class}-{elementType}"
            End If
            ' Depth and pleat depth stay presentation strings here; the comparison below converts
            ' them to numbers, so "300" and "300.0" match the same row.
            Dim frame_profile As String = oc.GetPart("01").GetOption("03").CurrentPresentation
            Dim depth As String = oc.GetPart("02").GetOption("03").CurrentPresentation
            Dim pleat_depth As String = oc.GetPart("02").GetOption(OPTION_04).CurrentPresentation

            Dim width As IOrderCodeOption = oc.GetPart("02").GetOption("01")
            Dim height As IOrderCodeOption = oc.GetPart("02").GetOption("02")
            Dim protectionGrid As IOrderCodeOption = oc.GetPart("03").GetOption("01")
            Dim seal As IOrderCodeOption = oc.GetPart(PART_05).GetOption("01")
            Dim handle As IOrderCodeOption = oc.GetPart(PART_06).GetOption("01")
            Dim testMethod As IOrderCodeOption = oc.GetPart(PART_07).GetOption("01")
            ' The matching rows keep the order in which GetAll yields them, and that order decides
            ' which rows DealRanges treats as first and last.
            Dim orderCodeData As List(Of FilterOrderCodeDependenciesLegacy) = repOrderCodeDependencies.GetAll().Where(Function(x) x.Filter_class = filter_class AndAlso x.Frame_profile = frame_profile AndAlso Convert.ToDouble(x.Depth) = depth AndAlso Convert.ToDouble(x.Pleat_depth) = pleat_depth).ToList()
            If orderCodeData.Count = 0 Then
                Return orderCodeChangeInfoList
            End If
            ' Selectable lists and minimum sizes come from the first row, and maximum width and
            ' height come from the last row, so the bounds depend on row order, which is not
            ' sorted here.
            Dim firstDataRow As FilterOrderCodeDependenciesLegacy = orderCodeData.FirstOrDefault()
            Dim LastDataRow As FilterOrderCodeDependenciesLegacy = orderCodeData.LastOrDefault()

            ' width
            Dim selectableOptionsSignatures As List(Of String) = If(firstDataRow IsNot Nothing, firstDataRow.Width_selectable.Split(";"c).ToList(), Nothing)
            ' Rewrites the state of every width signature: keys listed in the row become
            ' Selectable and all others UnSelectable, so any earlier state is overwritten.
            SetOptionsSignaturesState(width, selectableOptionsSignatures)
            ' AddChangeInfoForOcOption mutates and returns the object it was given, so reassigning
            ' OCChangeInfo keeps one instance throughout.
            OCChangeInfo = AddChangeInfoForOcOption(OCChangeInfo, orderCodeChangeInfoList, width)

            ' height
            selectableOptionsSignatures = If(firstDataRow IsNot Nothing, firstDataRow.Height_selectable.Split(";"c).ToList(), Nothing)
            SetOptionsSignaturesState(height, selectableOptionsSignatures)
            OCChangeInfo = AddChangeInfoForOcOption(OCChangeInfo, orderCodeChangeInfoList, height)

            ' deal with range
            DealRanges(width, height, firstDataRow, LastDataRow, orderCodeData)

            ' protection grid
            selectableOptionsSignatures = If(firstDataRow IsNot Nothing, firstDataRow.Protection_grid.Split(";"c).ToList(), Nothing)
            SetOptionsSignaturesState(protectionGrid, selectableOptionsSignatures)
            OCChangeInfo = AddChangeInfoForOcOption(OCChangeInfo, orderCodeChangeInfoList, protectionGrid)
            ' Runs after the state update, so a current grid choice that the row disallows is
            ' replaced. Width and height get this fallback inside DealRanges instead.
            SetSelectableSignatureIfCurrentIsUnSelectable(protectionGrid)

            ' seal
            selectableOptionsSignatures = If(firstDataRow IsNot Nothing, firstDataRow.Seal.Split(";"c).ToList(), Nothing)
            SetOptionsSignaturesState(seal, selectableOptionsSignatures)
            OCChangeInfo = AddChangeInfoForOcOption(OCChangeInfo, orderCodeChangeInfoList, seal)
            SetSelectableSignatureIfCurrentIsUnSelectable(seal)

            ' handle
            selectableOptionsSignatures = If(firstDataRow IsNot Nothing, firstDataRow.Handle.Split(";"c).ToList(), Nothing)
            SetOptionsSignaturesState(handle, selectableOptionsSignatures)
            OCChangeInfo = AddChangeInfoForOcOption(OCChangeInfo, orderCodeChangeInfoList, handle)
            SetSelectableSignatureIfCurrentIsUnSelectable(handle)

            ' testMethod
            selectableOptionsSignatures = If(firstDataRow IsNot Nothing, firstDataRow.Test_method.Split(";"c).ToList(), Nothing)
            SetOptionsSignaturesState(testMethod, selectableOptionsSignatures)
            OCChangeInfo = AddChangeInfoForOcOption(OCChangeInfo, orderCodeChangeInfoList, testMethod)
            SetSelectableSignatureIfCurrentIsUnSelectable(testMethod)

            Return orderCodeChangeInfoList
        End Function

        ''' <summary>
        ''' When the first row has a single fixed width, the width range is the span of all listed
        ''' width values and is passed as hidden (False). Otherwise it runs from the first row's
        ''' Width_min to the last row's Width_max and is visible (True). The same flag goes to
        ''' SetHeightRange, and the current width is adapted before the height is computed from it.
        ''' </summary>
        Private Shared Sub DealRanges(widthOption As IOrderCodeOption, heightOption As IOrderCodeOption, firstDataRow As FilterOrderCodeDependenciesLegacy, lastDataRow As FilterOrderCodeDependenciesLegacy, orderCodeData As List(Of FilterOrderCodeDependenciesLegacy))
            If firstDataRow.Width_min = firstDataRow.Width_max Then ' single width value
                ' E.g. rows listing "592;762" and "900" give a hidden range from 592 to 900.
                Dim selectableWidth = GetWidthSelectableMinMax(orderCodeData)
                Dim widthRange As New Model.OC.Range(selectableWidth.Item1, selectableWidth.Item2, widthOption.Range.StepWidth, widthOption.Range.ZeroAllowed, False)
                widthOption.SetRange(widthRange)
                ' Disables width signatures below the new minimum and moves or clamps the current
                ' width before SetHeightRange reads it.
                AdaptWidthSignaturesAndValue(widthOption)
                Call SetHeightRange(widthOption, heightOption, firstDataRow, lastDataRow, False)
            Else
                ' E.g. first-row Width_min 300 and last-row Width_max 1200 give a visible range
                ' from 300 to 1200, keeping the option's step width and zero setting.
                Dim widthRange As New Model.OC.Range(Convert.ToDouble(firstDataRow.Width_min), Convert.ToDouble(lastDataRow.Width_max), widthOption.Range.StepWidth, widthOption.Range.ZeroAllowed, True)
                widthOption.SetRange(widthRange)
                AdaptWidthSignaturesAndValue(widthOption)
                Call SetHeightRange(widthOption, heightOption, firstDataRow, lastDataRow, True)
            End If
        End Sub

        ''' <summary>
        ''' Derives the height range from the current width and the first row's frame profile:
        ''' heights below the width are excluded, and widths above 592 or exactly 762 on some
        ''' profiles get special handling.
        ''' </summary>
        Private Shared Sub SetHeightRange(widthOption As IOrderCodeOption, heightOption As IOrderCodeOption, firstDataRow As FilterOrderCodeDependenciesLegacy, lastDataRow As FilterOrderCodeDependenciesLegacy, visibility As Boolean)
            ' A non-numeric width parses to 0, so no height is excluded for being below it and the
            ' minimum falls back to Height_min.
            Dim intValue_width = SafeParseInt(widthOption.CurrentPresentation)
            Dim currentMinHeight = SafeParseInt(heightOption.Range.Min)
            Dim currentMaxHeight = SafeParseInt(heightOption.Range.Max)

            If intValue_width > 592 AndAlso {"GAL", "STA"}.Contains(firstDataRow.Frame_profile) Then
                ' Requires a height signature keyed "762" that is a Model.OC.Signature. Only the
                ' width-762 branch below rewrites every height state afterwards.
                CType(heightOption.GetSignature("762"), Model.OC.Signature).SetState(Enumeration.AccessStateSignature.UnSelectable)
            End If

            ' On these profiles, width 762 pins height to 610: only the "610" signature stays
            ' selectable, and min and max are both 610.
            If intValue_width = 762 AndAlso {"GAL", "MDF", "STA"}.Contains(firstDataRow.Frame_profile) Then
                currentMinHeight = 610
                currentMaxHeight = 610
                Dim selectableSignatures = New List(Of String) From {"610"}
                SetSignaturesState(selectableSignatures, heightOption.GetSignatures())
            Else
                ' Both branches set the minimum to the larger of the width and the first row's
                ' Height_min, and the maximum to the last row's Height_max. E.g. width 800,
                ' Height_min 600 and Height_max 1200 give 800 to 1200, and height keys below 800
                ' become unselectable.
                If currentMinHeight < intValue_width Then
                    currentMinHeight = CType(Math.Max(CDec(intValue_width), firstDataRow.Height_min), Integer)
                    currentMaxHeight = CType(lastDataRow.Height_max, Integer)
                    AdaptHeightSignaturesToWidthValue(intValue_width, heightOption)
                Else
                    currentMinHeight = CType(Math.Max(CDec(intValue_width), firstDataRow.Height_min), Integer)
                    currentMaxHeight = CType(lastDataRow.Height_max, Integer)
                    AdaptHeightSignaturesToWidthValue(intValue_width, heightOption)
                End If
            End If
            ' Keeps the range from inverting, e.g. width 1300 with Height_max 1200 gives 1200 to
            ' 1200.
            If currentMinHeight > currentMaxHeight Then
                currentMinHeight = currentMaxHeight
            End If
            ' When the height option's existing range is hidden, its bounds are replaced by
            ' selectable keys. That visibility is the one in place before SetRange below, not the
            ' visibility argument.
            EvaluatetRangeDueToAvailableSignatures(heightOption, currentMinHeight, currentMaxHeight)
            Dim heightRange As New Model.OC.Range(currentMinHeight, currentMaxHeight, heightOption.Range.StepWidth, heightOption.Range.ZeroAllowed, visibility)
            heightOption.SetRange(heightRange)
        End Sub

        ''' <summary>
        ''' Takes the first and last selectable signatures in set order, not their numeric minimum
        ''' and maximum, so the result depends on the set's ordering. Non-numeric keys count as 0,
        ''' and when no signature is selectable both bounds become 0.
        ''' </summary>
        Private Shared Sub EvaluatetRangeDueToAvailableSignatures(currentOption As IOrderCodeOption, ByRef currentRangeMin As Integer, ByRef currentRangeMax As Integer)
            If currentOption.Range.IsVisible = False Then
                Dim signatureList = currentOption.GetSignatures().Where(Function(x) x.State = Enumeration.AccessStateSignature.Selectable).Select(Function(x) SafeParseInt(x.SignaturKey)).ToList()
                If signatureList.Count = 0 Then
                    currentRangeMin = 0
                    currentRangeMax = 0
                    Exit Sub
                End If
                currentRangeMin = Double.Parse(signatureList.First())
                currentRangeMax = Double.Parse(signatureList.Last())
            End If
        End Sub

        ''' <summary>
        ''' Uses the width range's Min as the threshold, so it must run after the new range is set.
        ''' </summary>
        Private Shared Sub AdaptWidthSignaturesAndValue(ByRef currentWidthtOption As IOrderCodeOption)
            Dim selectableSignatures = currentWidthtOption.GetSignatures().Where(Function(x) x.State = Enumeration.AccessStateSignature.Selectable)
            AdaptSignaturesAndValue(currentWidthtOption, selectableSignatures, currentWidthtOption.Range.Min)
        End Sub

        Private Shared Sub AdaptHeightSignaturesToWidthValue(widthValue As Integer, ByRef currentHeightOption As IOrderCodeOption)
            Dim selectableSignatures = currentHeightOption.GetSignatures().Where(Function(x) x.State = Enumeration.AccessStateSignature.Selectable)
            AdaptSignaturesAndValue(currentHeightOption, selectableSignatures, widthValue)
        End Sub

        ''' <summary>
        ''' Disables only keys that are positive and below the threshold; keys that parse to 0 are
        ''' left alone. E.g. threshold 600 disables "500" but not "610".
        ''' </summary>
        Private Shared Sub AdaptSignaturesAndValue(currentOption As IOrderCodeOption, selectableSignatures As IEnumerable(Of ISignature), minValueToCompare As Integer)
            For Each signature As ISignature In selectableSignatures
                Dim signaturValue As Integer = SafeParseInt(signature.SignaturKey)
                If signaturValue > 0 AndAlso signaturValue < minValueToCompare Then
                    CType(signature, Model.OC.Signature).SetState(Enumeration.AccessStateSignature.UnSelectable)
                End If
            Next
            ' A dynamic current value on a visible range is raised to the range minimum instead of
            ' switching signatures, e.g. 250 with Min 300 becomes 300. Otherwise the current
            ' signature is replaced if it was just disabled.
            If currentOption.CurrentSignature.IsDynamic And currentOption.Range.IsVisible Then
                Dim value As Integer = currentOption.CurrentSignature.GetValue(Of Integer)
                Dim min As Double = currentOption.Range.Min
                If value < min Then
                    currentOption.SetCurrentSignatureValue(min, True)
                End If
            Else
                SetSelectableSignatureIfCurrentIsUnSelectable(currentOption)
            End If
        End Sub

        ''' <summary>
        ''' Chooses the selectable signature with the largest numeric key below the current value,
        ''' or else the first selectable one in set order; if nothing is selectable, the current
        ''' signature stays. E.g. current 762 with selectable 500, 610 and 900 picks 610.
        ''' </summary>
        Private Shared Sub SetSelectableSignatureIfCurrentIsUnSelectable(currentOption As IOrderCodeOption)
            If currentOption.CurrentSignature.State = Enumeration.AccessStateSignature.UnSelectable Then
                ' A non-numeric current value parses to 0, which skips the lower-key search and
                ' goes straight to the first-selectable fallback.
                Dim tempSignatureValue As Integer = SafeParseInt(currentOption.CurrentSignature.GetValue(Of Object)())
                Dim lowerSignature As ISignature = Nothing

                If tempSignatureValue > 0 Then
                    Dim listOfSignaturesWithIntegerValue = currentOption.GetSignatures().Where(Function(x) x.State = Enumeration.AccessStateSignature.Selectable).Select(
                    Function(x) New With {Key .Signature = x, Key .Value = SafeParseInt(x.SignaturKey)})
                    Dim lisOfSignaturesLessThenValueToCompare = listOfSignaturesWithIntegerValue.Where(Function(x) x.Value < tempSignatureValue)
                    Dim sortedListOfDmatchingSignatures = lisOfSignaturesLessThenValueToCompare.OrderByDescending(Function(x) x.Value).ToList()

                    If sortedListOfDmatchingSignatures.Any Then
                        lowerSignature = sortedListOfDmatchingSignatures.First().Signature
                    End If
                End If

                If lowerSignature Is Nothing Then
                    lowerSignature = currentOption.GetSignatures().Where(
                    Function(x) x.State = Enumeration.AccessStateSignature.Selectable).FirstOrDefault()
                End If

                If lowerSignature IsNot Nothing Then
                    currentOption.SetCurrent(lowerSignature)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns 0 for null, empty, non-integer or out-of-range text, and callers treat 0 as
        ''' having no numeric value.
        ''' </summary>
        Private Shared Function SafeParseInt(value As String) As Integer
            Dim intValue As Integer = 0
            Integer.TryParse(value, intValue)
            Return intValue
        End Function

        ''' <summary>
        ''' Clears InfoText, points ChangedOption at this option and appends the option to
        ''' ChangedSegmentViews, then adds the same object to the list again, giving one list entry
        ''' per call.
        ''' </summary>
        Private Shared Function AddChangeInfoForOcOption(OCChangeInfo As OrdercodeChangeInfo, ordercodeChangeInfoList As List(Of OrdercodeChangeInfo), ocOption As IOrderCodeOption) As OrdercodeChangeInfo
            OCChangeInfo.InfoText = String.Empty
            OCChangeInfo.ChangedOption = ocOption
            OCChangeInfo.ChangedSegmentViews.Add(ocOption)
            ordercodeChangeInfoList.Add(OCChangeInfo)
            Return OCChangeInfo
        End Function

        Private Shared Sub SetOptionsSignaturesState(currentOption As IOrderCodeOption, selectableOptionsSignatures As List(Of String))
            Dim allOptionsSignatures = currentOption.GetSignatures()
            SetSignaturesState(selectableOptionsSignatures, allOptionsSignatures)
        End Sub

        ''' <summary>
        ''' Keys must match the split entries exactly, with case sensitivity and no trimming. A
        ''' Nothing list makes the null-conditional yield Nothing, which If treats as False, so
        ''' every signature becomes unselectable.
        ''' </summary>
        Private Shared Sub SetSignaturesState(selectableSignatures As List(Of String), availableSignatures As ISignatureSet)
            For Each signature As ISignature In availableSignatures
                If selectableSignatures?.Contains(signature.SignaturKey) Then
                    CType(signature, Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Selectable)
                Else
                    CType(signature, Model.OC.Signature).SetState(Enumeration.AccessStateSignature.UnSelectable)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Collects the integer entries of Width_selectable from every matching row, skipping empty
        ''' lists and unparsable entries. E.g. "592;762" and "900;x" give 592 to 900, and if no
        ''' entry parses the result is (0, 0).
        ''' </summary>
        Private Shared Function GetWidthSelectableMinMax(orderCodeData As List(Of FilterOrderCodeDependenciesLegacy)) As (Integer, Integer)
            Dim listSelectables As New List(Of Integer)
            Dim min As Integer
            Dim max As Integer

            For Each row In orderCodeData
                If Not String.IsNullOrEmpty(row.Width_selectable) Then
                    Dim widthSelectables As String() = row.Width_selectable.Split(";"c)
                    For Each width As String In widthSelectables
                        Dim intValue As Integer
                        If Integer.TryParse(width, intValue) Then
                            listSelectables.Add(intValue)
                        End If
                    Next
                End If
            Next

            min = If(listSelectables.Count > 0, listSelectables.Min(), 0)
            max = If(listSelectables.Count > 0, listSelectables.Max(), 0)

            Return (min, max)
        End Function
    End Class
End Namespace
