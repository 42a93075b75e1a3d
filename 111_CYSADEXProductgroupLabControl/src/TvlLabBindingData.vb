Imports System.Linq
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Utilities.Tools.Extensions
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Functions
Imports CYSADEX.Productgroup.Common.Constants

Public Class VmlkLabBindingData
    Inherits LabControlBindingDataBase

    Public Sub New(model As LabControlData)
        MyBase.New(model)

        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            ' Reads option 01/02, where the TVZ class reads 01/01.
            result = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation
            If (_model.SilencerData IsNot Nothing) Then
                With _model.SilencerData
                    ' Only the order code text before the first "/" is used, with every
                    ' occurrence of Series removed. Example: Series "XY", OrderCode "XY12/3"
                    ' and Length 500 append "+XY 12/x500".
                    result &= String.Format("+{0} {1}/x{2}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If
            Return result
        End Get
        Set(value As String)
            ' Do nothing. Binding property.
        End Set
    End Property

    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    ''' <summary>
    ''' Only relevant if V1 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' Hidden for "FH-F" on 05/01 or "F" on 05/04. It does not look at the access state
            ' of 08/01. A Nothing presentation throws.
            Return Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") AndAlso
           Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F")
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    ''' <summary>
    ''' Only relevant if V2 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            ' Needs 08/02 not hidden, plus "FH-3P" on 05/01 or "3P" on 05/04. These are the
            ' cases in which SetRelevantOperatingValuesInternal derives V2.
            Return (
                  _ordercode.GetPart("08").GetOption("02").AccessState <> Enumeration.AccessState.Hidden) AndAlso
                   (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") OrElse
                   _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Only relevant if V3 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            ' V3 is shown regardless of its access state.
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    ''' <summary>
    ''' Only relevant if V4 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("04").AccessState <> Enumeration.AccessState.Hidden)
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Only relevant if V5 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("05").AccessState <> Enumeration.AccessState.Hidden)
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Only relevant if V6 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("06").AccessState <> Enumeration.AccessState.Hidden)
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    ''' <summary>
    ''' Column type of size for VMLK product in the data tables.
    ''' </summary>
    ''' <value>Column type of size for VMLK product in the data tables.</value>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property
    Protected Overrides Sub SetSeriesData()
        ' Example: size "250" gives the key "VMLK250".
        _model.SetSeriesData(_model.SeriesDataRepository("VMLK" & [Size]))
    End Sub
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' Products do not receive relevant operating values 
        If IsProductSubItem Then Exit Sub
        Dim intRowIndex As Integer = ResultRowIndex
        ' ResultRowIndex must address an existing row with numeric lsMinFrom and lsMinTo. A
        ' missing row or DBNull throws.
        Dim dblMinFrom As Double = _resultTable.Rows(intRowIndex)("lsMinFrom")
        Dim dblMinTo As Double = _resultTable.Rows(intRowIndex)("lsMinTo")

        Dim optV1 As OrderCodeOption = DirectCast(GetOption("08", "01"), OrderCodeOption)
        Dim optV2 As OrderCodeOption = DirectCast(GetOption("08", "02"), OrderCodeOption)
        Dim optV3 As OrderCodeOption = DirectCast(GetOption("08", "03"), OrderCodeOption)


        ' The cast throws if option 05/03 is not an ISegmentView.
        CType(_ordercode.GetPart("05").GetOption("03"), ISegmentView).ForceRules(True)
        ' Nur in leerer Matrix nach der Suche wird der Luftstrom übertragen, also nur in diesen Fällen.
        If _ordercode.GetPart("08").AccessState = Enumeration.AccessState.Editable _
            Or _ordercode.GetPart("08").AccessState = Enumeration.AccessState.Changeable Then

            ' No "-RMF" check on 07/01 guards these writes. V1 to V3 are written whenever part
            ' 08 is Editable or Changeable.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, dblMinFrom, optV1)

            ' Die Isolierung wird jetzt hier festgelegt für alle Isoliertypen, sowie für die gesperrten V2.

            Dim strMode As String = GetOption("05", "01").CurrentSignature.SignaturKey
            Dim strV2Mode As String = GetOption("05", "04").CurrentSignature.SignaturKey
            ' --- V2 ---
            ' Auslegerichtung wird immer in Optionsdaten festgelegt.
            ' Wenn vom User unsichtbar gesetzt, wird es nur in Signatur geschrieben, aber nicht in Userdaten.
            ' Die Optionsdaten (Signatur User Data) bekommen (immer) nur der vom User eingestellte Wert.
            ' Darum muss man immer den Vormaßbedingungen ermitteln, egal ob User oder nicht
            ' Es gibt nie sowohl als auch, Also wenn Filter vom user, hat der Schalldämpfer kein Vormaß
            ' Externe
            ' Filter: Vormaß in Userdaten festgelegt, Die Signatur User Data immer mit Wert gefütt, Die Rechte der Signaturen dürfen nicht gesperrt oder ausgeblendet werden.
            ' Vormaß V2 = Freigerechnet
            If (strMode = "FH-3P" OrElse strV2Mode = "3P") Then
                'Die Vx mit den Daten kann je nach Auslegerichtung einige Werte überschreiben.
                Dim lsMin, lsMax, lsOff As Double
                ' This branch covers "FH-3P" on 05/01 or "3P" on 05/04, the same presentations
                ' V2Visible checks. An entered VolumeFlow2 is used as is. Only a NaN
                ' VolumeFlow2 makes V2 derived from min and max.
                If Double.IsNaN(VolumeFlow2) Then
                    lsMin = If(Double.IsNaN(VolumeFlowMin), dblMinFrom, VolumeFlowMin)
                    lsMax = If(Double.IsNaN(VolumeFlowMax), dblMinTo, VolumeFlowMax)
                    ' V2 is set to the midpoint of min and max, rounded down by Int after
                    ' adding 0.5. Entered VolumeFlowMin and VolumeFlowMax take precedence over
                    ' the result row. Example: min 100, max 300 gives 100 + Int(200.5 / 2) =
                    ' 200; max 302 gives 100 + Int(202.5 / 2) = 201.
                    lsOff = lsMin + Int((0.5 + lsMax - lsMin) / 2)
                Else
                    lsOff = VolumeFlow2
                End If
                ' lsOff is passed as the input, so the NaN data value is used only if lsOff
                ' itself is NaN.
                SetVolumeFlowAsCurrentSignatureValue(lsOff, Double.NaN, optV2)
            Else
                ' Outside the 3P cases, V2 gets only an entered VolumeFlow2 and has no
                ' result-list fallback.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, optV2)
            End If

            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, dblMinTo, optV3)
        End If
    End Sub
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)


        ' The entered value wins unless it is NaN. Example: input NaN with data 120 gives 120.
        Dim lsMin As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim CurrentValue = opt.CurrentSignature.GetValue(Of String)()
        ' An empty current value counts as NaN. Other text is converted to Double and throws
        ' if it is not a number.
        Dim lsOld As Double = If(CurrentValue = String.Empty, Double.NaN, CurrentValue)

        ' kann man wahrscheinlich weglassen
        Dim strElab As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim strSilencerState As String = GetOption("05", "05").CurrentSignature.SignaturKey
        Dim strRmfState As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim blnVormaßEditierbar As Boolean = (opt.AccessState = Enumeration.AccessState.Editable)
        ' Double.Equals treats NaN as equal to NaN. An empty old value with a NaN input is
        ' therefore unchanged, and nothing is written.
        Dim blnHatSichGeändert As Boolean = (Not lsOld.Equals(lsMin))
        Dim blnVormaßGesperrt As Boolean = (opt.AccessState = Enumeration.AccessState.Readable)
        Dim blnErzwingeNichts As Boolean = False

        ' Forcing "None" overrides both branches below. It applies only with "Elab" on 04/01,
        ' a silencer state other than "None", and an RMF state other than "LabRmf" or
        ' "ClrRmf".
        If strElab = "Elab" Then
            ' (ES GIBT EINEN FEHLER IN OPTION V3, WENN DER KUNDE LÄNGE AENDERT, der Schalldämpfer entfällt,
            ' aber dann noch FILTER und V3-CLR wählt: Die Direktsuche macht alles richtig, aber der Anzeigefehler bleibt)
            If strSilencerState <> "None" And strRmfState <> "LabRmf" And strRmfState <> "ClrRmf" Then blnErzwingeNichts = True
        End If

        If blnErzwingeNichts Then
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            ' Editable and Readable exclude each other, so at most one branch runs. A
            ' Changeable option is not touched.
            If blnVormaßEditierbar Then
                If blnHatSichGeändert Then
                    ' An editable value is written only without a silencer. With one, the old
                    ' content stays.
                    If strSilencerState = "None" Then opt.SetCurrentSignatureValue(lsMin, True)  ' Wert setzen und in das Signatur.UserSetting geschrieben
                End If
            End If
            If blnVormaßGesperrt Then
                ' With a silencer, a read-only value and its presentation are both cleared.
                If strSilencerState <> "None" Then
                    opt.SetCurrentSignatureValue(String.Empty, True) ' Wert löschen, in das Signatur.UserSetting geschrieben
                    DirectCast(opt.CurrentSignature, Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim blnNodeFound As Boolean


        ' Die Ergebnis Knoten, welche zum ordercode passen
        For Each resultNode As DataRow In _resultTable.Rows
            ' "Size" and "WithCladding" must not be DBNull, or the conversion throws.
            Dim resultSize As String = resultNode("Size")

            Dim blnResultWithCladding As Boolean = resultNode("WithCladding")

            ' Matches on the size signature key and the cladding flag. The loop stops at the
            ' first match, and an empty table gives False.
            If resultSize = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso
                blnResultWithCladding = _model.HasCladding Then
                blnNodeFound = True
                Exit For
            End If
        Next

        Return blnNodeFound
    End Function

    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return GetOption("08", "03").Range.Max
        End Get
    End Property
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Dim result As Boolean = False
            Dim currentPart = _ordercode.GetPart("06")
            ' False when the control component is not relevant, or when part 06 is missing or
            ' hidden.
            If IsControlComponentRelevant AndAlso currentPart IsNot Nothing Then
                result = Not currentPart.AccessState = Enumeration.AccessState.Hidden
            End If

            Return result
        End Get
    End Property
    ''' <summary>
    ''' This series has no acoustic input, acoustic data or filter group, and its split
    ''' container stays collapsed.
    ''' </summary>
    Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
        Get

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsSplitContainerControl1Collapsed As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsGrpFilterVisible As Boolean
        Get
            Return False
        End Get
    End Property


End Class
''' <summary>
''' TAM binding: size, series text, V inputs, volume flows and the result list are all switched
''' off.
''' </summary>
Public Class TamLabBindingData
    Inherits LabControlBindingDataBase

    Public Sub New(model As LabControlData)
        MyBase.New(model)


        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult

        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The series text is always empty, and writes are dropped.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Size always reads empty, and writes are dropped.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' All V inputs are hidden with empty titles, in line with IsVolumeFlowRelevant being
    ''' False.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return String.Empty
        End Get
    End Property


    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' Size has no value here, so nothing follows the "TAM" prefix in the key.
        _model.SetSeriesData(_model.SeriesDataRepository("TAM" & [Size]))
    End Sub

    ''' <summary>
    ''' No operating values are written for TAM.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)

        Dim lsMin As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim CurrentValue = opt.CurrentSignature.GetValue(Of String)()
        Dim lsOld As Double = If(CurrentValue = String.Empty, Double.NaN, CurrentValue)

        ' kann man wahrscheinlich weglassen
        Dim strElab As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim strSilencerState As String = GetOption("05", "02").CurrentSignature.SignaturKey
        Dim strRmfState As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim blnVormaßEditierbar As Boolean = (opt.AccessState = Enumeration.AccessState.Editable)
        Dim blnHatSichGeändert As Boolean = (Not lsOld.Equals(lsMin))
        Dim blnVormaßGesperrt As Boolean = (opt.AccessState = Enumeration.AccessState.Readable)
        Dim blnErzwingeNichts As Boolean = False

        If strElab = "Elab" Then
            ' (ES GIBT EINEN FEHLER IN OPTION V3, WENN DER KUNDE LÄNGE AENDERT, der Schalldämpfer entfällt,
            ' aber dann noch FILTER und V3-CLR wählt: Die Direktsuche macht alles richtig, aber der Anzeigefehler bleibt)
            If strSilencerState <> "None" And strRmfState <> "LabRmf" And strRmfState <> "ClrRmf" Then blnErzwingeNichts = True
        End If

        If blnErzwingeNichts Then
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            If blnVormaßEditierbar Then
                If blnHatSichGeändert Then
                    If strSilencerState = "None" Then opt.SetCurrentSignatureValue(lsMin, True)  ' Wert setzen und in das Signatur.UserSetting geschrieben
                End If
            End If
            If blnVormaßGesperrt Then
                If strSilencerState <> "None" Then
                    opt.SetCurrentSignatureValue(String.Empty, True) ' Wert löschen, in das Signatur.UserSetting geschrieben
                    DirectCast(opt.CurrentSignature, Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always False, in line with IsResultListRelevant being False.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' NaN marks that no V3 range exists. Every comparison with NaN is False.
    ''' </summary>
    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Always True, without checking part 06, unlike the other series.
    ''' </summary>
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeFlowRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsResultListRelevant As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
        Get
            Return False
        End Get
    End Property

End Class

''' <summary>
''' Binding logic for TVZ lab control.
''' </summary>
Public Class TvzLabBindingData
    Inherits LabControlBindingDataBase
#Region "Construction"
    Public Sub New(model As LabControlData)
        MyBase.New(model)

        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult

        ' Kept last so it runs with cladding and the silencer filter result already set.
        AdjustOrdercodeChanges(True)
    End Sub
#End Region

#Region "Binding properties"
    ''' <summary>
    '''  Silencer model.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty

            ' Example: alias "TVZ", presentation "D" and series "XY" give "TVZD+XY", which the
            ' setter maps back to "D".
            result = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If (_model.SilencerData IsNot Nothing) Then
                With _model.SilencerData
                    result &= String.Format("+{0}", .Series)
                End With
            End If
            Return result
        End Get
        Set(value As String)
            ' change lab reheater if the serie is changed
            Dim isD As Boolean = value.StartsWith("TVZD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(isD, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    ''' <summary>
    ''' Only relevant if V1 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' Needs 08/01 not hidden, and either 05/04 or 05/05 showing a listed presentation.
            ' Matching is exact.
            Return (
                 _ordercode.GetPart("08").GetOption("01").AccessState <> Enumeration.AccessState.Hidden) AndAlso
                   (New String() {"E0", "E2", "2P", "3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation) OrElse
                   New String() {"RE", "RS", "PC"}.Contains(_ordercode.GetPart("05").GetOption("05").CurrentPresentation))
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Only relevant if V2 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            ' Shown only for "3P" on 05/04, while 08/02 is not hidden.
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Enumeration.AccessState.Hidden AndAlso
                  New String() {"3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation)
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Only relevant if V3 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            ' V3 is shown even when its option is hidden.
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    ''' <summary>
    ''' Only relevant if V4 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("04").AccessState <> Enumeration.AccessState.Hidden)
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Only relevant if V5 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("05").AccessState <> Enumeration.AccessState.Hidden)
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Only relevant if V6 index option is relevant
    ''' </summary>
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("06").AccessState <> Enumeration.AccessState.Hidden)
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Column type of size for TVZ product in the data tables.
    ''' </summary>
    ''' <value>Column type of size for TVZ product in the data tables.</value>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

#End Region


#Region "Private Methods"
    Protected Overrides Sub SetSeriesData()
        ' Example: size "250" gives the key "TVZ250".
        _model.SetSeriesData(_model.SeriesDataRepository("TVZ" & [Size]))
    End Sub
    ''' <summary>
    ''' Setzt die relevanten Betriebsdaten.
    ''' </summary>
    ''' <remarks>Diese Methode ist ab dem Projekt TVL Security wichtig, 
    ''' da der Volumenstrom aus den Infos der Ergebnisliste ermittelt werden muss!!!!</remarks>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' Products do not receive relevant operating values 
        If IsProductSubItem Then Exit Sub

        ' ermittle die Index des ersten Ergebnis
        Dim intRowIndex As Integer = ResultRowIndex()
        ' ResultRowIndex must address an existing row with numeric lsMinFrom and lsMinTo.
        ' DBNull throws.
        Dim dblMinFrom As Double = _resultTable.Rows(intRowIndex)("lsMinFrom")
        Dim dblMinTo As Double = _resultTable.Rows(intRowIndex)("lsMinTo")

        Dim optV1 As OrderCodeOption = DirectCast(GetOption("08", "01"), OrderCodeOption)
        Dim optV2 As OrderCodeOption = DirectCast(GetOption("08", "02"), OrderCodeOption)
        Dim optV3 As OrderCodeOption = DirectCast(GetOption("08", "03"), OrderCodeOption)
        Dim optWT As OrderCodeOption = DirectCast(GetOption("07", "01"), OrderCodeOption)

        ' The cast throws if option 05/03 is not an ISegmentView.
        CType(_ordercode.GetPart("05").GetOption("03"), ISegmentView).ForceRules(True)
        ' Nur in leerer Matrix nach der Suche wird der Luftstrom übertragen, also nur in diesen Fällen.
        If _ordercode.GetPart("08").AccessState = Enumeration.AccessState.Editable _
            Or _ordercode.GetPart("08").AccessState = Enumeration.AccessState.Changeable Then
            ' Die beiden Transporte des Luftstromes sind nur mit der RMF Verstärkung gekoppelt.
            ' Wenn also die vorherige Einstellung mit Filter nicht mehr aktuell ist, darf nicht
            ' der Luftstrom anhand der Filtereinstellung bestimmt weneden, sondern die Matrixeinstellung
            ' ist für den Transport maßgebend.
            If Not optWT.CurrentPresentation.EndsWith("-RMF") Then
                ' Reached only when the 07/01 presentation does not end with "-RMF". Otherwise
                ' V1 to V3 keep their values.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, dblMinFrom, optV1)
                ' V2 has no result-list fallback, so VolumeFlow2 is its only source of a
                ' number.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, optV2)
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, dblMinTo, optV3)
            End If
        End If
    End Sub
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)

        Dim lsMin As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim CurrentValue = opt.CurrentSignature.GetValue(Of String)()
        ' An empty current value counts as NaN. Other text is converted to Double and throws
        ' if it is not a number.
        Dim lsOld As Double = If(CurrentValue = String.Empty, Double.NaN, CurrentValue)

        ' kann man wahrscheinlich weglassen
        Dim strElab As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim strSilencerState As String = GetOption("05", "05").CurrentSignature.SignaturKey
        Dim strRmfState As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim blnVormaßEditierbar As Boolean = (opt.AccessState = Enumeration.AccessState.Editable)
        ' NaN equals NaN under Double.Equals, so empty stays unchanged for a NaN input.
        Dim blnHatSichGeändert As Boolean = (Not lsOld.Equals(lsMin))
        Dim blnVormaßGesperrt As Boolean = (opt.AccessState = Enumeration.AccessState.Readable)
        Dim blnErzwingeNichts As Boolean = False

        ' Forcing "None" applies only with "Elab" on 04/01, a silencer, and an RMF state other
        ' than "LabRmf" or "ClrRmf".
        If strElab = "Elab" Then
            ' (ES GIBT EINEN FEHLER IN OPTION V3, WENN DER KUNDE LÄNGE AENDERT, der Schalldämpfer entfällt,
            ' aber dann noch FILTER und V3-CLR wählt: Die Direktsuche macht alles richtig, aber der Anzeigefehler bleibt)
            If strSilencerState <> "None" And strRmfState <> "LabRmf" And strRmfState <> "ClrRmf" Then blnErzwingeNichts = True
        End If

        If blnErzwingeNichts Then
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            ' Editable and Readable exclude each other. A Changeable option is not touched.
            If blnVormaßEditierbar Then
                If blnHatSichGeändert Then
                    If strSilencerState = "None" Then opt.SetCurrentSignatureValue(lsMin, True)  ' Wert setzen und in das Signatur.UserSetting geschrieben
                End If
            End If
            If blnVormaßGesperrt Then
                If strSilencerState <> "None" Then
                    opt.SetCurrentSignatureValue(String.Empty, True) ' Wert löschen, in das Signatur.UserSetting geschrieben
                    DirectCast(opt.CurrentSignature, Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim blnNodeFound As Boolean


        ' Die Ergebnis Knoten, welche zum ordercode passen
        For resultCursor As Integer = 0 To _resultTable.Rows.Count - 1
            Dim resultNode As DataRow = _resultTable.Rows(resultCursor)
            Dim resultSize As String = resultNode("Size")

            Dim blnResultWithCladding As Boolean = resultNode("WithCladding")

            ' Matches on _model.Diameter rather than the size signature key. The loop stops at
            ' the first match, and an empty table gives False.
            If resultSize = _model.Diameter AndAlso
                blnResultWithCladding = _model.HasCladding Then
                blnNodeFound = True
                Exit For
            End If
        Next

        Return blnNodeFound
    End Function

    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return GetOption("08", "03").Range.Max
        End Get
    End Property

    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Dim result As Boolean = False
            Dim currentPart = _ordercode.GetPart("06")
            ' False when the control component is not relevant, or when part 06 is missing or
            ' hidden.
            If IsControlComponentRelevant AndAlso currentPart IsNot Nothing Then
                result = Not currentPart.AccessState = Enumeration.AccessState.Hidden
            End If

            Return result
        End Get
    End Property

#End Region

End Class
