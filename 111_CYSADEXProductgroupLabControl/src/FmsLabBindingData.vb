' Supplies FMS lab-control binding data in which most selection fields are inert. The constructor
' primes cladding and the silencer filter from the model and replays earlier ordercode changes.
' Size and SerieCladdingAndSilencer read empty and ignore writes, and all six volume-flow inputs
' report hidden. Series data comes from the repository entry keyed FMS. Control components and
' module expansion options are reported relevant, and the result list never reports an ordercode
' match. A private helper holds the rules for copying a volume-flow value into an ordercode option
' depending on a controller key.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model

Public Class FmsLabBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' The base constructor runs first since cladding, the silencer filter result and the ordercode
    ''' replay all read _model.
    ''' </summary>
    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)

        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        'handle old ordercode changes which will not call ordercode changed event
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Always empty, so written sizes are lost and SetSeriesData always uses the bare FMS key.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property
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

    ''' <summary>
    ''' The key is "FMS" followed by Size, which is always empty here.
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository(String.Concat("FMS", Size)))
    End Sub
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
    End Sub
    ''' <summary>
    ''' Picks one of three outcomes for opt: reset it to its None signature, write the volume flow,
    ''' or clear an editable field. The value to write is InpValue, or DataValue when InpValue is
    ''' NaN.
    ''' </summary>
    Private Overloads Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)

        Dim sdValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim CurrentValue As String = opt.CurrentSignature.GetValue(Of String)
        ' An empty current value counts as NaN; any other text is converted with CType and so
        ' follows the current culture's number format.
        Dim dCurrentValue As Double = If(CurrentValue = String.Empty, Double.NaN, CType(CurrentValue, Double))

        Dim HasFM1 = GetOption("01", "01").CurrentSignature.SignaturKey
        Dim HasControllerNone = GetOption("01", "01").CurrentSignature.SignaturKey
        Dim HasControllerRmf = GetOption("01", "01").CurrentSignature.SignaturKey

        Dim IsEditable As Boolean = opt.AccessState = AccessState.Optional
        ' Double.Equals treats two NaN values as equal, so an empty option with no input and no
        ' data counts as unchanged.
        Dim NotEqualValue As Boolean = Not dCurrentValue.Equals(sdValue)

        'Problemstellung 1: FM 1 hat keinen Regler und hat ein option zum verändern der daten
        'Lösung so wie der wert im FM3 (dann muss der wert auch gleich bleiben) per default
        '       So wie gewählt im FM3 und im Regler (ist gewählt, soll bleiben)

        Dim HasFM1AutoCopy As Boolean = False

        ' When the key read above is Elab, the comparisons against None, LabRmf and ClrRmf also
        ' hold, so auto-copy is set. Any other key leaves it False.
        If HasFM1 = "Elab" Then HasFM1AutoCopy = HasControllerNone <> "None" And HasControllerRmf <> "LabRmf" And HasControllerRmf <> "ClrRmf"

        ' Auto-copy takes precedence: the option is reset to its None signature and sdValue is not
        ' written.
        If HasFM1AutoCopy Then
            opt.SetCurrent(opt.GetSignature("None")) 'Regler dann wieder zurücksetzen
        ElseIf IsEditable AndAlso NotEqualValue AndAlso HasControllerNone = "None" Then
            opt.SetCurrentSignatureValue(sdValue, True)
        ElseIf opt.AccessState = AccessState.Optional Then
            'Wenn es das Feld gibt muss es also editierbar sein!
            'Lösung: Das eingeschaltete Feld muss editierbar sein darum wird es auf default gesetzt, usw.
            If HasControllerNone <> "None" Then
                ' For any other key on an Optional field, both the stored value and its
                ' presentation are cleared. DirectCast throws InvalidCastException if
                ' CurrentSignature is not an OC.Signature.
                opt.SetCurrentSignatureValue(String.Empty, True)
                DirectCast(opt.CurrentSignature, OC.Signature).SetPresentation(String.Empty)
            End If
        End If

    End Sub

#Region "Volumeflowcontroller"
    ''' <summary>
    ''' Like the Dummy variant, there is no control-mode option, and the V3 range limits are NaN.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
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

    ''' <summary>
    ''' Always False, so no result row ever counts as matching the ordercode for this variant.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        'Alle ergebniszeilen durchlaufen und nach größe und lw mit Bestellcode Überprüfen
        'Ergebnis kann nur true sein wenn auch mit und ohne kasten vorhanden ist

        'Fms hat nur eine ergebniszeile mit D1 und D2 
        Return False
    End Function

    ''' <summary>
    ''' Unlike the Dummy variant, module expansion options are reported relevant alongside control
    ''' components; the volume-flow, acoustic and result-list sections are not.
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

End Class
