' Reads and writes a lab-control model's order-code options, addressed by two-digit part and
' option keys, for data binding. The constructor prepares cladding and the silencer filter result
' before AdjustOrdercodeChanges(True) runs, so that first adjustment sees both. The V1 to V6
' members take visibility and cleaned titles from part 08. SetRelevantOperatingValuesInternal
' pushes volume flows, from the input or else from the selected result row, into options 08/01 to
' 08/03 through SetVolumeFlowAsCurrentSignatureValue.
Imports System.runtime.CompilerServices
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Utility
Imports Tools

Partial Public Class TvjLabBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' _model is used right after MyBase.New without being assigned here, so the base constructor
    ''' supplies it. AdjustOrdercodeChanges runs last, after cladding and the filter result are set.
    ''' </summary>
    Public Sub New(model As LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    ''' <summary>
    ''' The getter joins the series alias, the presentation of option 01/01 and, when silencer data
    ''' exists, "+" and its series; with alias "TVJ", presentation "D" and no silencer it returns
    ''' "TVJD". The setter only checks for the "TVJD" prefix: such a value selects "D" and any other
    ''' selects "None".
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim serie As String = String.Empty
            serie = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation

            If Not _model.SilencerData Is Nothing Then
                With _model.SilencerData
                    serie &= String.Format("+{0}", .Series)
                End With
            End If
            Return serie
        End Get
        Set(value As String)
            Dim hasCladding = value.StartsWith("TVJD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(hasCladding, "D", "None"))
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
    ''' Requires option 08/01 not to be invisible, and either option 05/04 showing E0, E2, 2P or 3P
    ''' or option 05/05 showing RE, RS or PC.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Invisible AndAlso
                ({"E0", "E2", "2P", "3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation) OrElse
                {"RE", "RS", "PC"}.Contains(_ordercode.GetPart("05").GetOption("05").CurrentPresentation))
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' "{" is dropped, "}" becomes a backslash, and "_" and "." are dropped, so
            ' "{m3/h}_V1." becomes "m3/h\V1". The other title getters apply the same chain.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Invisible AndAlso
                {"3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation)
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    ''' <summary>
    ''' V3 ignores the access state of option 08/03.
    ''' </summary>
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return True 'wird auf alle fälle angezeigt
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' The key is "TVJ" plus Size, so size "200" looks up "TVJ200".
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository("TVJ" & Me.Size))
    End Sub

    ''' <summary>
    ''' Product sub-items get no operating values. The row picked by ResultRowIndex supplies
    ''' fallback flows from lsMinFrom and lsMinTo, used only where the matching input is NaN.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        If Not Me.IsProductSubItem Then

            Dim row = ResultRowIndex()
            Dim lsMin As Double = _resultTable.Rows(row)("lsMinFrom")
            Dim lsMax As Double = _resultTable.Rows(row)("lsMinTo")

            Dim oV1 = DirectCast(GetOption("08", "01"), OrderCodeOption)
            Dim oV2 = DirectCast(GetOption("08", "02"), OrderCodeOption)
            Dim oV3 = DirectCast(GetOption("08", "03"), OrderCodeOption)
            Dim oSzg = DirectCast(GetOption("07", "01"), OrderCodeOption)

            CType(_ordercode.GetPart("05").GetOption("03"), Core.Model.IOC.ISegmentView).ForceRules(True)

            ' Writes happen only while part 08 is Freely or PartlyFreely and option 07/01 does not
            ' end in "-RMF". V2 has no table fallback.
            If (_ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Freely Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.PartlyFreely) AndAlso Not oSzg.CurrentPresentation.EndsWith("-RMF") Then
                SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMin, lsMin, oV1)
                SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlow2, Double.NaN, oV2)
                SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMax, lsMax, oV3)
            End If

        End If

    End Sub

    ''' <summary>
    ''' currentValue is the input or, if that is NaN, the data value. The stored text becomes a
    ''' number, or NaN when empty. Double.Equals treats two NaNs as equal, so an empty option with a
    ''' NaN value is left alone. Example: input NaN, data 120, stored "100", option Freely, 05/05
    ''' key "None", method not "Elab": 120 differs from 100, so 120 is written.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)
        Dim currentValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim textValue As String = opt.CurrentSignature.GetValue(Of String)
        Dim dblValue As Double = If(textValue = String.Empty, Double.NaN, CDbl(textValue))
        'V1 V2 V3 geändert
        Dim ART_Method = GetOption("04", "01").CurrentSignature.SignaturKey
        'Luftvolumenstrom-Richtung geändert (bypass / full)
        Dim ART_BypassOrFull = GetOption("05", "05").CurrentSignature.SignaturKey
        'Gerätebezeichnung (Lab / Rmf)
        Dim ART_DeviceSegment = GetOption("07", "01").CurrentSignature.SignaturKey
        Dim isYellowToWrite As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Freely
        Dim valueIsNotGroupValue As Boolean = Not dblValue.Equals(currentValue)
        Dim isYellowToReset As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Freely
        Dim tvjDPresentationChangedAndPartlyFreely As Boolean = False

        ' This reset wins over both later branches. With method "Elab", a 05/05 key other than
        ' "None" and a device key other than LabRmf or ClrRmf, the option gets its "None"
        ' signature whatever its access state.
        If ART_Method = "Elab" Then
            tvjDPresentationChangedAndPartlyFreely = ART_BypassOrFull <> "None" And ART_DeviceSegment <> "LabRmf" And ART_DeviceSegment <> "ClrRmf"
        End If

        If tvjDPresentationChangedAndPartlyFreely Then
            opt.SetCurrent(opt.GetSignature("None"))
            Return
        End If

        If isYellowToWrite Then
            If valueIsNotGroupValue AndAlso ART_BypassOrFull = "None" Then
                opt.SetCurrentSignatureValue(currentValue, True)
                Return
            End If
        End If

        ' When 05/05 is not "None", a Freely option loses both its value and its presentation.
        If isYellowToReset AndAlso ART_BypassOrFull <> "None" Then
            opt.SetCurrentSignatureValue(String.Empty, True)
            CType(opt.CurrentSignature, Signature).SetPresentation(String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Stops at the first row whose Size equals Diameter and whose WithCladding equals HasCladding.
    ''' An empty table gives False.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim result As Boolean = False

        For rowCount = 0 To _resultTable.Rows.Count - 1
            Dim resultRow As DataRow = _resultTable.Rows(rowCount)

            Dim rowSize As String = resultRow("Size")
            Dim withCladding As Boolean = resultRow("WithCladding")

            If rowSize = _model.Diameter AndAlso withCladding = _model.HasCladding Then
                result = True
                Exit For
            End If
        Next

        Return result
    End Function

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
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

    ''' <summary>
    ''' False unless the control component is relevant and part 06 exists and is not invisible.
    ''' </summary>
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Dim result = False
            Dim part06 = _ordercode.GetPart("06")

            If IsControlComponentRelevant AndAlso Not part06 Is Nothing Then
                result = Not part06.AccessState = Core.Model.Enumeration.AccessState.Invisible
            End If

            Return result
        End Get
    End Property
End Class
