' Binds a lab-control item of the FMS series to the shared binding base. It keeps Series and
' CanHaveSilencer from the base, while every other selection, custom-option and range member
' answers a fixed empty, False, NaN or Nothing value. The constructor runs the base setup, shares
' the cladding, copies the model's silencer filter result and then adjusts order-code changes.
' Series data is fetched under "FMS" joined with Size. The result-list check always answers False,
' and of the overridden layout switches only the control component and module expansion options
' are marked relevant.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Data

Public Class FmsLabBindingData
    Inherits LabControlBindingDataBase

#Region "Construction/Initialization"

    ''' <summary>
    ''' Base setup comes first, cladding and silencer filter result next, and AdjustOrdercodeChanges
    ''' with True runs last, once both are assigned.
    ''' </summary>
    Public Sub New(model As LabControlData)
        MyBase.New(model)

        'get the current cladding instance and share it across relevant classes
        InitializeCladding()

        'to have always the values for pressure drop, velo and filter class ...
        CurrentSilencerFilterResult = _model.SilencerfilterResult

        AdjustOrdercodeChanges(True)
    End Sub

#End Region


#Region "Properties: Selection schema information"

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The setter discards the value and the getter always answers an empty string.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Size is fixed to an empty string, so the series-data key built from it never changes.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

#End Region


#Region "Properties: Single line Custom Options"

    ''' <summary>
    ''' All six custom option rows are hidden with empty titles.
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

#End Region


#Region "Methods: Private"

    ''' <summary>
    ''' The Size column of the result table is declared as String.
    ''' </summary>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' With Size always empty, the repository is asked for the bare key "FMS".
        _model.SetSeriesData(_model.SeriesDataRepository.Item("FMS" & Size))
    End Sub

    ''' <summary>
    ''' Nothing to do here
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' nothing to do (EMPTY CASE)
    End Sub

    ''' <summary>
    ''' Writes, resets or clears a volume-flow option based on its access state, three signature
    ''' keys and whether the value changed.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)

        ' InpValue is used unless it is NaN, in which case DataValue takes its place; both NaN
        ' leaves solution NaN.
        Dim solution As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim currentSignatureValueAsString As String = opt.CurrentSignature.GetValue(Of String)()
        ' An empty stored value maps to NaN. Double.Equals treats two NaNs as equal, so an empty
        ' option against a NaN solution is not a change.
        Dim currentSignatureValue As Double = If(currentSignatureValueAsString = String.Empty, Double.NaN, CDbl(currentSignatureValueAsString))

        ' All three keys are read from option 01 of part 01 and so hold the same signature key.
        Dim controlmode As String = GetOption("01", "01").CurrentSignature.SignaturKey
        Dim typ As String = GetOption("01", "01").CurrentSignature.SignaturKey
        Dim rmfsensor As String = GetOption("01", "01").CurrentSignature.SignaturKey

        ' condition1 and condition3 both mean the option is Editable; condition2 means the stored
        ' value differs from solution.
        Dim condition1 As Boolean = opt.AccessState = Enumeration.AccessState.Editable
        Dim condition2 As Boolean = currentSignatureValue.Equals(solution) = False
        Dim condition3 As Boolean = opt.AccessState = Enumeration.AccessState.Editable

        Dim empty As Boolean = False
        ' Only in control mode "Elab" can empty become True, and then only when typ is not "None"
        ' and the sensor key is neither "LabRmf" nor "ClrRmf".
        If controlmode = "Elab" Then
            empty = (typ <> "None") And (rmfsensor <> "LabRmf") And (rmfsensor <> "ClrRmf")
        End If

        ' The option takes its "None" signature and no value is written.
        If empty Then
            opt.SetCurrent(opt.GetSignature("None"))
            Return
        End If
        ' A differing value is written only when typ is "None", and the early return skips the
        ' clearing step.
        If condition1 Then
            If condition2 AndAlso typ = "None" Then
                opt.SetCurrentSignatureValue(solution, True)
                Return
            End If
        End If
        ' Any other typ empties both the value and the presentation of an editable option.
        If condition3 AndAlso typ <> "None" Then
            opt.SetCurrentSignatureValue(String.Empty, True)
            DirectCast(opt.CurrentSignature, OC.Signature).SetPresentation(String.Empty)
        End If

    End Sub

    ''' <summary>
    ''' No result row ever counts as an order-code match for this item.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' No control-mode option is exposed, and both range bounds of the third custom value are NaN.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As IOC.IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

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

#End Region


#Region "PrimaryView Layout Switches"

    ''' <summary>
    ''' Control component and module expansion options are relevant; volume flow, acoustic input and
    ''' data, and result list are not.
    ''' </summary>
    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return True
        End Get
    End Property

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

#End Region

End Class
