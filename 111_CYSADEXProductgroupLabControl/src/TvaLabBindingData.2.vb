' Binds one product series' order code to a lab-control screen. Getters and setters read and write
' fixed parts and options of the order code, for example the series and reheater in part 01, the
' size in part 02, and the V1–V6 values in part 08. The series data is looked up with a key made
' from "TVA" and the size. After a search, the volume flows are pushed into the V1–V3 options,
' taken from user input or, when that input is NaN, from the selected result row. The shared state
' is the base-class fields _model, _ordercode and _resultTable.
Imports System.Linq
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Utilities.Tools.Extensions
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Functions
Imports CYSADEX.Productgroup.Common.Constants

''' <summary>
''' Binding logic for TVA lab control.
''' </summary>
Public Class TvaLabBindingData
    Inherits LabControlBindingDataBase
#Region "Construction"
    ''' <summary>
    ''' AdjustOrdercodeChanges(True) runs last, so it runs with the cladding already initialised and
    ''' the silencer filter result already copied from the model.
    ''' </summary>
    Public Sub New(model As LabControlData)
        MyBase.New(model)

        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult

        AdjustOrdercodeChanges(True)
    End Sub
#End Region

#Region "Binding properties"
    ''' <summary>
    '''  Silencer model.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim _SerieCladding = String.Empty
            ' The display text is the series alias followed by the presentation of part 01/01. For
            ' example, alias "TVA" with presentation "D" gives "TVAD", and "+<series>" is appended
            ' only when silencer data exists.
            _SerieCladding = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If (_model.SilencerData IsNot Nothing) Then
                With _model.SilencerData
                    _SerieCladding &= String.Format("+{0}", .Series)
                End With
            End If


            Return _SerieCladding
        End Get
        Set(value As String)
            ' change lab reheater if the serie is changed
            Dim isD As Boolean = value.StartsWith("TVAD")
            ' Only the "TVAD" prefix matters here. "TVAD+X" selects "D", any other text selects
            ' "None", and the silencer suffix produced by the getter is ignored.
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(isD, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            ' This series is never flanged at both ends.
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

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' V1 is shown only when option 08/01 is not hidden and either 05/04 is one of E0, E2,
            ' 2P, 3P or 05/05 is one of RE, RS, PC. For example, 05/04 = "3P" with 08/01 editable
            ' shows V1.
            Return (
                 _ordercode.GetPart("08").GetOption("01").AccessState <> Enumeration.AccessState.Hidden) AndAlso
                   (New String() {"E0", "E2", "2P", "3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation) OrElse
                   New String() {"RE", "RS", "PC"}.Contains(_ordercode.GetPart("05").GetOption("05").CurrentPresentation))
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Cleans the title by removing "{", "_" and "." and turning "}" into a backslash.
            ' Traced step by step, "{V_1}" becomes "V1\". The V2–V6 titles use the same chain.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            ' V2 is narrower than V1: besides not being hidden, it needs 05/04 to be exactly "3P".
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Enumeration.AccessState.Hidden AndAlso
                  New String() {"3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation)
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            ' V3 is shown regardless of its access state, unlike V4–V6.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            ' V4–V6 depend only on whether their own part 08 option is hidden.
            Return Not (_ordercode.GetPart("08").GetOption("04").AccessState = Enumeration.AccessState.Hidden)
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return Not (_ordercode.GetPart("08").GetOption("05").AccessState = Enumeration.AccessState.Hidden)
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return Not (_ordercode.GetPart("08").GetOption("06").AccessState = Enumeration.AccessState.Hidden)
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
    ''' Column type of size for TVA product in the data tables.
    ''' </summary>
    ''' <value>Column type of size for TVA product in the data tables.</value>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' A string size column means sizes in the data tables are matched as text.
            Return GetType(String)
        End Get
    End Property

#End Region


#Region "Private Methods"
    Protected Overrides Sub SetSeriesData()
        ' Builds the repository key from the current size, so size "200" looks up "TVA200". Size
        ' must be set before this runs.
        _model.SetSeriesData(_model.SeriesDataRepository("TVA" & Size))
    End Sub
    ''' <summary>
    ''' Setzt die relevanten Betriebsdaten.
    ''' </summary>
    ''' <remarks>Diese Methode ist ab dem Projekt TVL Security wichtig, 
    ''' da der Volumenstrom aus den Infos der Ergebnisliste ermittelt werden muss!!!!</remarks>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' Products do not receive relevant operating values 
        If Me.IsProductSubItem Then Exit Sub

        ' ermittle die Index des ersten Ergebnis
        Dim intRowIndex As Integer = Me.ResultRowIndex
        ' These two result-row values are the fallbacks for V1 and V3 when the user's min or max
        ' volume flow is NaN.
        Dim dblMinFrom As Double = _resultTable.Rows(intRowIndex)("lsMinFrom")
        Dim dblMinTo As Double = _resultTable.Rows(intRowIndex)("lsMinTo")

        Dim optV1 As OrderCodeOption = DirectCast(GetOption("08", "01"), OrderCodeOption)
        Dim optV2 As OrderCodeOption = DirectCast(GetOption("08", "02"), OrderCodeOption)
        Dim optV3 As OrderCodeOption = DirectCast(GetOption("08", "03"), OrderCodeOption)
        Dim optWT As OrderCodeOption = DirectCast(GetOption("07", "01"), OrderCodeOption)

        ' The rules of 05/03 are forced before part 08's access state is read, and they run even
        ' when part 08 turns out not to be writable.
        CType(_ordercode.GetPart("05").GetOption("03"), ISegmentView).ForceRules(True)
        ' Nur in leerer Matrix nach der Suche wird der Luftstrom übertragen, also nur in diesen Fällen.
        If _ordercode.GetPart("08").AccessState = Enumeration.AccessState.Editable _
            Or _ordercode.GetPart("08").AccessState = Enumeration.AccessState.Changeable Then
            ' Die beiden Transporte des Luftstromes sind nur mit der RMF Verstärkung gekoppelt.
            ' Wenn also die vorherige Einstellung mit Filter nicht mehr aktuell ist, darf nicht
            ' der Luftstrom anhand der Filtereinstellung bestimmt weneden, sondern die Matrixeinstellung
            ' ist für den Transport maßgebend.
            If Not optWT.CurrentPresentation.EndsWith("-RMF") Then
                ' V1 falls back to lsMinFrom and V3 to lsMinTo. V2 has NaN as its fallback, so it
                ' stays NaN when VolumeFlow2 is not entered. None of the three is written when
                ' 07/01's presentation ends in "-RMF".
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, dblMinFrom, optV1)
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, optV2)
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, dblMinTo, optV3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Decides per option whether to set, clear or reset its value. An "Elab" configuration with a
    ''' silencer and an RMF state other than LabRmf or ClrRmf forces the "None" signature. Otherwise
    ''' an editable option receives the new value, and a readable option is cleared only when a
    ''' silencer is present. The opt argument is never reassigned.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)


        ' With InpValue NaN and DataValue 120 the result is 120. With InpValue 90 the result is 90
        ' whatever DataValue is.
        Dim lsMin As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim CurrentValue = opt.CurrentSignature.GetValue(Of String)()
        ' An empty stored value becomes NaN; any other stored text is converted to Double
        ' implicitly.
        Dim lsOld As Double = If(CurrentValue = String.Empty, Double.NaN, CurrentValue)

        ' kann man wahrscheinlich weglassen
        Dim strElab As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim strSilencerState As String = GetOption("05", "05").CurrentSignature.SignaturKey
        Dim strRmfState As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim blnVormaßEditierbar As Boolean = (opt.AccessState = Enumeration.AccessState.Editable)
        ' Double.Equals treats NaN as equal to NaN, so an empty old value and a NaN new value
        ' count as unchanged and nothing is written.
        Dim blnHatSichGeändert As Boolean = (Not lsOld.Equals(lsMin))
        Dim blnVormaßGesperrt As Boolean = (opt.AccessState = Enumeration.AccessState.Readable)
        Dim blnErzwingeNichts As Boolean = False

        If strElab = "Elab" Then
            ' (ES GIBT EINEN FEHLER IN OPTION V3, WENN DER KUNDE LÄNGE AENDERT, der Schalldämpfer entfällt,
            ' aber dann noch FILTER und V3-CLR wählt: Die Direktsuche macht alles richtig, aber der Anzeigefehler bleibt)
            If strSilencerState <> "None" And strRmfState <> "LabRmf" And strRmfState <> "ClrRmf" Then blnErzwingeNichts = True
        End If

        ' Forcing "None" takes precedence over both branches below.
        If blnErzwingeNichts Then
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            ' Editable and Readable exclude each other, so at most one block writes. Options in
            ' the Changeable or Hidden state are left untouched.
            If blnVormaßEditierbar Then
                If blnHatSichGeändert Then
                    If strSilencerState = "None" Then opt.SetCurrentSignatureValue(lsMin, True)  ' Wert setzen und in das Signatur.UserSetting geschrieben
                End If
            End If
            If blnVormaßGesperrt Then
                If strSilencerState <> "None" Then
                    ' Both the value and its presentation are cleared, so the screen shows no
                    ' stale number.
                    opt.SetCurrentSignatureValue(String.Empty, True) ' Wert löschen, in das Signatur.UserSetting geschrieben
                    DirectCast(opt.CurrentSignature, Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            ' This series exposes no control mode option.
            Return Nothing
        End Get
    End Property
    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            ' The V3 range limits are read straight from option 08/03.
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
            ' The result is True only when control components are relevant, part 06 exists, and
            ' part 06 is not hidden; otherwise it stays False.
            Dim result As Boolean = False
            Dim currentPart = _ordercode.GetPart("06")
            If IsControlComponentRelevant AndAlso currentPart IsNot Nothing Then
                result = Not currentPart.AccessState = Enumeration.AccessState.Hidden
            End If

            Return result
        End Get
    End Property
#End Region


End Class
