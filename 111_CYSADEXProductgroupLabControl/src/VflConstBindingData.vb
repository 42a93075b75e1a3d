' Binds the model's order code to the lab control form for a series without a control component,
' filter group or radiated noise inputs and outputs. Size and the six volume flow fields V1 to V6
' map to order code options. The series text is the order code's series alias and cannot be
' changed through the form. The constructor initialises cladding, takes over the model's silencer
' filter result and then adjusts order code changes. Series data is picked by size, and the V1 and
' V3 ranges come from all series data entries or, if there are none, from order code option
' ranges.
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class VflConstBindingData : Inherits LabControlBindingDataBase
#Region "Constructors"

    Public Sub New(model As LabControlData)
        MyBase.New(model)
        ' The order is cladding initialisation, then copying the silencer filter result, then
        ' AdjustOrdercodeChanges(True).
        InitializeCladding()

        ' The silencer filter result is taken from the model before the order code is adjusted.
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

#End Region

#Region "ControlComponent"

    ''' <summary>
    ''' The control component is never relevant for this series.
    ''' </summary>
    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Cladding & Silencer"

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            ' The text is the order code's series alias alone; no silencer part is appended, and
            ' values written to the setter are discarded.
            result = _model.NewOrdercode.SerieAlias

            Return result
        End Get
        Set(value As String)
            'do nothing
        End Set
    End Property

#End Region
#Region "Series - Size"

    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Size maps to part 02 option 01 in both directions and feeds the series data key and the
    ''' silencer row check.
    ''' </summary>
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
            ' Visible unless option 01 of part 08 has access state r; the other five fields repeat
            ' this with options 02 to 06.
            Return Not _ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.r
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Strips "{", "_" and "." and turns "}" into "\"; e.g. "{V}_1." becomes "V\1".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.r
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("03").AccessState = Core.Model.Enumeration.AccessState.r
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.r
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("05").AccessState = Core.Model.Enumeration.AccessState.r
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("06").AccessState = Core.Model.Enumeration.AccessState.r
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    ''' <summary>
    ''' The base class receives Integer as the size column type.
    ''' </summary>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' Builds the key from "VFL" and the size, e.g. "VFL200" for size "200"; the repository
        ' must contain that key.
        _model.SetSeriesData(_model.SeriesDataRepository("VFL" & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Relevant operating values are handled by ResultRowIndex alone.
        ResultRowIndex()
    End Sub

#End Region

#Region "V1 - VfcControlMode"

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' This series has no control mode option, so the result is Nothing.
            Return Nothing
        End Get
    End Property

#End Region

#Region "V2 - "

#End Region

#Region "V3 - VflBelowV1Max"

    ''' <summary>
    ''' Each read recalculates the range from the repository through the helpers below.
    ''' </summary>
    Public Overrides ReadOnly Property V1RangeMin As Double
        Get
            Return SetV1RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMax As Double
        Get
            Return SetV1RangeMax()
        End Get
    End Property


    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            Return SetV3RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return SetV3RangeMax()
        End Get
    End Property
#End Region
#Region "Hilfsmethoden"
    ''' <summary>
    ''' Largest VolumeFlowMaxMax of every entry, divided by 3.6: a value of 360 gives 100. With no
    ''' entries the undivided maximum of part 08 option 03 applies.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        Else
            Return GetOption("08", "03").Range.Max
        End If
    End Function
    ''' <summary>
    ''' Smallest VolumeFlowMinMax divided by 3.6, or the minimum of part 08 option 03 if the
    ''' repository is empty.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        Else
            Return GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' V1 uses the smallest VolumeFlowMinMin and the largest VolumeFlowMaxMin, each divided by 3.6,
    ''' falling back to part 08 option 01 when there are no entries.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        Else
            Return GetOption("08", "01").Range.Min
        End If
    End Function
    Private Function SetV1RangeMax() As Double

        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        Else
            Return GetOption("08", "01").Range.Max
        End If
    End Function


#End Region

#Region "ControlActor"

    ''' <summary>
    ''' The filter group is hidden, and radiated noise input and output are never relevant for this
    ''' series.
    ''' </summary>
    Public Overrides ReadOnly Property IsGrpFilterVisible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRadiatedNoiseInputRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRadiatedNoiseOutputRelevant As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "SilencerFilterTab"

    ''' <summary>
    '''Check ob SeriesBase und Size mit dem erkannten Silencer übereinstimmt.
    ''' </summary>
    Public Overrides Function IsValidResult(ByVal dataRow As DataRow) As Boolean
        ' Rows are accepted unconditionally when the binding is not for a product sub item.
        If Not IsProductSubItem Then Return True
        ' Part 0's signature presentation must equal the row's SeriesBase, and Size must equal the
        ' row's Size after trimming. Only the row side is trimmed, so row " 200 " matches size
        ' "200".
        Return (_model.NewOrdercode.GetPart(0).CurrentSignature.Presentation = dataRow.Item("SeriesBase").ToString()) AndAlso (Size = dataRow.Item("Size").ToString.Trim)
    End Function

#End Region

End Class
