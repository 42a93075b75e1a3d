' Binds the order-code model of a second product to the lab-control UI; the visibility of the flow
' columns and the flow write-back depend on other order-code options. V1 and V2 visibility follows
' the presentations of options 05/04 and 05/05, while V4 to V6 follow their own access state.
' SetRelevantOperatingValuesInternal forces rules on option 05/03 and then passes user or table
' flows to SetVolumeFlowAsCurrentSignatureValue. That method writes, clears or resets each part 08
' option depending on the signature keys of options 04/01, 05/05 and 07/01.
' ResultListContainsOrdercodeMatch decides whether any result row fits the model's diameter and
' cladding.
Imports System.Data
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC

Public Class TvtLabBindingData
    Inherits LabControlBindingDataBase

    'Ctor
    Public Sub New(ByVal model As LabControlData)
        MyBase.new(model)
        ' AdjustOrdercodeChanges(True) stays last so that validation runs on the cladding and
        ' filter result set here.
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult

        ' validate after database values were set
        Me.AdjustOrdercodeChanges(True)
    End Sub
    'Modelbindung
#Region "Filter-Dropdowns"
    Public Overrides Property SerieCladdingAndSilencer() As String
        Get
            Dim serie As String = String.Empty
            serie = _model.NewOrdercode.SerieAlias & _
                    _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If (_model.SilencerData IsNot Nothing) Then
                With _model.SilencerData
                    ' Only the silencer series is appended here, e.g. '+S', without order code or
                    ' length.
                    serie &= String.Format("+{0}", .Series)
                End With
            End If
            Return serie
        End Get
        Set(value As String)
            ' A value starting with TVTD selects cladding D; every other value, including one
            ' starting with TVR, selects None.
            Dim WithCladding As Boolean = value.StartsWith("TVTD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(WithCladding, "D", "None"))
        End Set
    End Property
#End Region

#Region "Größe"
    Protected Overrides ReadOnly Property SizeColumnType As System.Type
        Get
            ' Sizes are typed as strings here, which matches ResultListContainsOrdercodeMatch
            ' reading the Size column with CStr.
            Return GetType(String)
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

#End Region

#Region "Anschlüsse optional"
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Dim result As Boolean = False
            Dim option01 As OrderCodeOption = _ordercode.GetPart("08").GetOption("01")
            ' A hidden option 08/01 is never shown. Otherwise it needs 05/04 to be E0, E2, 2P or
            ' 3P, or failing that 05/05 to be RE, RS or PC.
            If (option01.AccessState <> Core.Model.Enumeration.AccessState.Hidden) Then
                With Me._ordercode
                    If New String() {"E0", "E2", "2P", "3P"}.Contains(.GetPart("05").GetOption("04").CurrentPresentation) Then
                        ' Index 08: Hauptkanal
                        ' Index 05: Typische (E0, E2)
                        ' Index 05: Liegendeinbau (2P, 3P)
                        result = True
                    ElseIf New String() {"RE", "RS", "PC"}.Contains(.GetPart("05").GetOption("05").CurrentPresentation) Then
                        ' Index 08: Hauptkanal
                        result = True
                    End If
                End With
            End If
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Dim result As Boolean = False
            Dim option02 As OrderCodeOption = _ordercode.GetPart("08").GetOption("02")
            If (option02.AccessState <> Core.Model.Enumeration.AccessState.Hidden) Then
                With Me._ordercode
                    ' V2 also requires 05/04 to be exactly 3P; option 05/05 is not consulted.
                    If New String() {"3P"}.Contains(.GetPart("05").GetOption("04").CurrentPresentation) Then
                        ' Index 08: Nebenkanal
                        ' Index 05: Liegendeinbau
                        result = True
                    End If
                End With
            End If
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            ' V3 is shown even when option 08/03 is hidden.
            Return True ' immer anzeigen
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Dim result As Boolean = False
            Dim option04 As OrderCodeOption = _ordercode.GetPart("08").GetOption("04")
            ' V4 to V6 depend only on their own option not being Hidden, so both Free and Rules
            ' show the column.
            If (option04.AccessState <> Core.Model.Enumeration.AccessState.Hidden) Then
                result = True
            End If
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Dim result As Boolean = False
            Dim option05 As OrderCodeOption = _ordercode.GetPart("08").GetOption("05")
            If (option05.AccessState <> Core.Model.Enumeration.AccessState.Hidden) Then
                result = True
            End If
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Dim result As Boolean = False
            Dim option06 As OrderCodeOption = _ordercode.GetPart("08").GetOption("06")
            If (option06.AccessState <> Core.Model.Enumeration.AccessState.Hidden) Then
                result = True
            End If
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property


#End Region

#Region "Daten aus der Datenbank DuctData"
    Protected Overrides Sub SetSeriesData()
        ' The series key is the prefix TVT plus the size string, e.g. size 250 gives TVT250.
        _model.SetSeriesData(_model.SeriesDataRepository(String.Concat("TVT", Size)))
    End Sub

#End Region

#Region "Datenübertragung wobei typische Werte und Liegendeinbau unterschieden werden"
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Sub-items skip the whole write-back, including the ForceRules call below.
        If (Not Me.IsProductSubItem) Then
            ' Both table values come from the row at ResultRowIndex; the upper fallback is read
            ' from column lsMinTo and feeds option 08/03.
            Dim rowIndex As Integer = Me.ResultRowIndex()

            ' Minimaler Volumenstrom in m3/h:
            Dim minVolumeFlow As Double = CType(_resultTable.Rows(rowIndex)("lsMinFrom"), Double)
            ' Maximaler Volumenstrom in m3/h:
            Dim maxVolumeFlow As Double = CType(_resultTable.Rows(rowIndex)("lsMinTo"), Double)
            ' Bestellcodegruppe 08, Option 01:
            Dim option08_01 As OrderCodeOption = Me.GetOption("08", "01") ' lsMinFrom
            ' Bestellcodegruppe 08, Option 02:
            Dim option08_02 As OrderCodeOption = Me.GetOption("08", "02") ' lsMinTo
            ' Bestellcodegruppe 08, Option 03:
            Dim option08_03 As OrderCodeOption = Me.GetOption("08", "03") ' lsMaxTo
            'Bestellcodegruppe 07, Option 01:
            Dim option07_01 As OrderCodeOption = Me.GetOption("07", "01") ' Ausstattung

            ' This runs before the part 08 check, so option 05/03 is switched to forced rules on
            ' every call; the cast throws if the option is not an ISegmentView.
            DirectCast(Me._ordercode.GetPart("05").GetOption("03"), ISegmentView).ForceRules(True)
            ' Hauptkanalvolumen wird von außen festgenagelt, deshalb immer beschreiben!
            ' Wenn uns keine Rahmenmaße vorgegeben sind oder die Optionsgruppe des
            ' Bestellcodes, welcher die Volumenströme enthält, noch angezeigt wird
            ' (= Bearbeitung im Eigenschaftsfenster möglich), dann immer die aus der
            ' Datenbank gefilterten Volumermengen erneut in die Bestellcodegruppen
            ' gegeben:
            If (Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Free) _
                Or (Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Rules) Then
                ' Option 08_01 nur überschreiben, wenn sie nicht für RMF verwendet wird!
                ' (VolumeFlowMin kommt aus dem RMF!)
                ' sonst Maßfehler, da Maximaler Volumenstrom
                ' (lsMinTo) und minimaler Volumenstrom (VolumeFlowMin) aus Tabelle um 1 m3/h auseinander
                ' laufen können
                If Not option07_01.CurrentPresentation.EndsWith("-RMF") Then
                    SetVolumeFlowAsCurrentSignatureValue(inpValue:=Me.VolumeFlowMin,
                                                         DataValue:=minVolumeFlow, opt:=option08_01)
                End If
                ' Option 02 gets only the user's second flow. If VolumeFlow2 is NaN, an empty
                ' signature stays untouched, but a numeric one on a Free option with 05/05 key
                ' None is overwritten with NaN.
                SetVolumeFlowAsCurrentSignatureValue(inpValue:=Me.VolumeFlow2,
                                                         DataValue:=Double.NaN, opt:=option08_02)
                SetVolumeFlowAsCurrentSignatureValue(inpValue:=Me.VolumeFlowMax,
                                                   DataValue:=maxVolumeFlow, opt:=option08_03)

            End If
        End If
    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal inpValue As Double,
                                                     ByVal DataValue As Double,
                                                     ByRef opt As Core.Model.OC.OrderCodeOption)

        ' No rounding happens here: the chosen value is compared and written exactly, so 250.4
        ' differs from a stored 250.
        Dim val As Double = If(Double.IsNaN(inpValue), DataValue, inpValue)
        Dim cursigval As String = opt.CurrentSignature.GetValue(Of String)()
        ' Non-numeric signature text makes CDbl throw, and empty text becomes NaN. Because
        ' NaN.Equals(NaN) is True, two NaNs count as unchanged.
        Dim cur As Double = If(cursigval = String.Empty, Double.NaN, CDbl(cursigval))

        ' ElabData berücksichtigen
        ' Wenn Volumenstrom durch ElabData festgelegt, dann wird Volumenstrom des Elabs verwendet
        ' daher nur überschreiben, falls 'None' als ElabData fest steht und nicht 'LabRmf', 'ClrRmf' als Datenquelle fest steht

        Dim elabDataStatus As String = Me.GetOption("04", "01").CurrentSignature.SignaturKey
        Dim labCradleSilencer As String = Me.GetOption("05", "05").CurrentSignature.SignaturKey
        Dim amSg7 As String = Me.GetOption("07", "01").CurrentSignature.SignaturKey

        Dim Unclear = (opt.AccessState = Core.Model.Enumeration.AccessState.Free)
        Dim IsDifferent As Boolean = Not cur.Equals(val)
        ' IsSet and Unclear test the same condition, so both blocks below apply to a Free option.
        ' With 05/05 key None the value is written when changed; with any other key the value and
        ' presentation are cleared.
        Dim IsSet As Boolean = (opt.AccessState = Core.Model.Enumeration.AccessState.Free)

        Dim doDeleteElabDataEntry As Boolean = False ' Boolean für Custom-SignatureState. Wird zum Kennzeichnen von Signaturwerten gebraucht, die _durch Elab übernommen_ wurden.


        ' Bedingungen zum löschen der ElabData-Einträge
        If elabDataStatus = "Elab" Then
            ' The reset happens only if 04/01 is Elab, 05/05 is not None and 07/01 is neither
            ' LabRmf nor ClrRmf. For example, Elab with 07/01 LabRmf keeps the option and goes to
            ' the else branch.
            doDeleteElabDataEntry = labCradleSilencer <> "None" And amSg7 <> "LabRmf" And amSg7 <> "ClrRmf"
        End If

        ' doDeleteElabDataEntry = True, falls Volumenstrom von Elab gesetzt wurde, jedoch Bedingungen nicht erfüllt
        ' Falls keine Elabdaten mehr gesetzt, SingatureRuleState von ElabDaten und Datenquelle löschen, sodass von Benutzer editierbar
        If doDeleteElabDataEntry Then
            ' The whole current signature is replaced by the option's None signature, not just its
            ' value, whatever the access state.
            opt.SetCurrent(opt.GetSignature("None"))
        Else ' Falls Elabdaten erfüllen: Volumenstrom festsetzen
            If Unclear Then
                If IsDifferent AndAlso labCradleSilencer = "None" Then
                    opt.SetCurrentSignatureValue(val, True)
                End If
            End If
            If IsSet Then
                If labCradleSilencer <> "None" Then
                    ' Both the stored value and the displayed presentation are cleared; the cast
                    ' assumes CurrentSignature is a Signature and throws otherwise.
                    opt.SetCurrentSignatureValue(String.Empty, True)
                    DirectCast(opt.CurrentSignature, Core.Model.OC.Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Die Baureihe kann nur gesetzt werden, wenn der Bestellcode gefunden wurde. Deshalb
    ''' muss die überschriebene Funktion des Basis-LabControls angepasst werden.
    ''' </summary>
    ''' <returns>
    ''' Gibt True zurück, wenn ein Bestellcode gefunden wurde
    ''' </returns>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim result As Boolean = False
        Dim resultRow As DataRow
        ' A linear scan stops at the first row whose Size and WithCladding both match. An empty
        ' table gives False, and a DBNull in either column makes CStr or CBool throw.
        For r As Integer = 0 To _resultTable.Rows.Count - 1
            resultRow = _resultTable.Rows(r)
            Dim Size As String = CStr(resultRow.Item("Size"))
            Dim WithCladding As Boolean = CBool(resultRow.Item("WithCladding"))
            If (Size = _model.Diameter) AndAlso (WithCladding = _model.HasCladding) Then
                result = True
                Exit For
            End If
        Next
        Return result
    End Function

#End Region

#Region "Volumenstrom"
    ''' <summary>
    ''' Das Regelglied ist für den TVT nicht relevant. Deshalb muss das ControlModeOption hier Nothing sein.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            ' V3 limits come straight from option 08/03's range, without repository lookup or 3.6
            ' scaling.
            Return Me.GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return Me.GetOption("08", "03").Range.Max
        End Get
    End Property
#End Region

#Region "Modulentnahmerahmen"
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Dim result As Boolean = False
            ' Part 06 is fetched up front, and AndAlso skips the null check when
            ' IsControlComponentRelevant is False. The result is True only when both conditions
            ' hold and the part is not Hidden.
            Dim part_06 As IOC.IOrderCodePart = Me._ordercode.GetPart("06")
            If (IsControlComponentRelevant) AndAlso (part_06 IsNot Nothing) Then
                result = (part_06.AccessState <> Core.Model.Enumeration.AccessState.Hidden)
            End If
            Return result
        End Get
    End Property
#End Region
End Class
