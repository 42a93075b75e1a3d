' Binds one product's order-code model to the lab-control UI and pushes volume flows from a
' filtered result table back into the order code. It reads and writes options by part and option
' number, for example part 02 option 01 for the size and part 08 options 01 to 03 for the minimum,
' middle and maximum flow. SetRelevantOperatingValuesInternal picks a value for each option from
' user input or the current result row. It passes that value to
' SetVolumeFlowAsCurrentSignatureValue, which writes only into free options whose value changes.
' The range properties derive their limits from the series data repository and fall back to the
' option ranges when it is empty.
Imports System.Data
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC

Public Class TvrVariBindingData
    Inherits LabControlBindingDataBase
    Public Sub New(ByVal model As LabControlData)
        MyBase.new(model)
        ' Cladding and the silencer filter result are set before AdjustOrdercodeChanges(True) is
        ' called, so the validation sees them.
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
            ' The label is the series alias plus the current presentation of option 01/01. With
            ' silencer data it gets '+Series code/xLength', where code is the order code up to the
            ' first '/' with the series text removed; e.g. series S, order code S200/50 and length
            ' 1000 give '+S 200/x1000'.
            serie = _model.NewOrdercode.SerieAlias & _
                    _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If (_model.SilencerData IsNot Nothing) Then
                With _model.SilencerData
                    serie &= String.Format("+{0} {1}/x{2}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If
            Return serie
        End Get
        Set(value As String)
            ' Only the leading text is inspected: a value starting with TVRD selects cladding D
            ' and anything else selects None; a Nothing value throws on StartsWith.
            Dim WithCladding As Boolean = value.StartsWith("TVRD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(WithCladding, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            ' Case-sensitive exact match of option 01/03's presentation against BK;
            ' IsFlangedAtBothEnds checks the same option for FL, so at most one of the two is
            ' true.
            Return (String.Compare("BK", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation, False) = 0)
        End Get
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return (String.Compare("FL", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation, False) = 0)
        End Get
    End Property

#End Region

#Region "Größe"
    Protected Overrides ReadOnly Property SizeColumnType As System.Type
        Get
            ' Sizes are declared numeric here, while Size itself still passes the presentation
            ' string through unchanged.
            Return GetType(Integer)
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
    ''' <summary>
    ''' All six flow columns are shown no matter what access state their options have.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return True ' immer anzeigen
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Titles of part 08 options are cleaned for display: opening braces, underscores and
            ' dots are dropped and a closing brace becomes a backslash, e.g. '{V}_min.' becomes
            ' 'V\min'. V2 to V6 apply the same transform to options 02 to 06.
            Return (_ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return True ' immer anzeigen
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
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
            Return True ' immer anzeigen
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return True ' immer anzeigen
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return True ' immer anzeigen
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
        ' The series is looked up by the product prefix joined to the current size, e.g. size 200
        ' gives key TVR200, and that entry is handed to the model.
        _model.SetSeriesData(_model.SeriesDataRepository(String.Concat("TVR", Size)))
    End Sub

#End Region

#Region "Datenübertragung"
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' The row chosen by ResultRowIndex supplies the table fallbacks; both cells are cast
        ' straight to Double, so a DBNull cell throws.
        Dim rowIndex As Integer = Me.ResultRowIndex()

        ' Minimaler Volumenstrom in m3/h:
        Dim minVolumeFlow As Double = CType(_resultTable.Rows(rowIndex)("lsMinFrom"), Double)
        ' Maximaler Volumenstrom in m3/h:
        Dim maxVolumeFlow As Double = CType(_resultTable.Rows(rowIndex)("lsMaxTo"), Double)
        ' Bestellcodegruppe 08, Option 01:
        Dim option08_01 As OrderCodeOption = Me.GetOption("08", "01")
        ' Bestellcodegruppe 08, Option 02:
        Dim option08_02 As OrderCodeOption = Me.GetOption("08", "02")
        ' Bestellcodegruppe 08, Option 03:
        Dim option08_03 As OrderCodeOption = Me.GetOption("08", "03")

        ' Nothing is written unless part 08 is Free or under Rules, and even then the helper
        ' writes an option only when that option itself is Free.
        If (Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Free) _
            Or (Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Rules) Then
            ' With constant volume flow the table minimum is written even if the user entered a
            ' minimum. Otherwise the user's VolumeFlowMin wins, and the table value is used only
            ' when it is NaN.
            If Me.ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(inpValue:=minVolumeFlow,
                                                     DataValue:=minVolumeFlow, opt:=option08_01)
            Else
                SetVolumeFlowAsCurrentSignatureValue(inpValue:=Me.VolumeFlowMin,
                                                     DataValue:=minVolumeFlow, opt:=option08_01)
            End If
            Dim volumeFlowFrom, volumeFlowTo, volumeFlowMid As Double
            If Double.IsNaN(Me.VolumeFlow2) Then
                volumeFlowFrom = If(Double.IsNaN(Me.VolumeFlowMin), minVolumeFlow, Me.VolumeFlowMin)
                volumeFlowTo = If(Double.IsNaN(Me.VolumeFlowMax), maxVolumeFlow, Me.VolumeFlowMax)
                ' The midpoint is rounded down by Int after adding 0.5 to the span: 100 to 302
                ' gives Int(202.5/2)=101, so 201; 100 to 301 gives Int(201.5/2)=100, so 200. User
                ' bounds win over table bounds unless they are NaN.
                volumeFlowMid = volumeFlowFrom + Int((0.5 + volumeFlowTo - volumeFlowFrom) / 2)
            Else
                ' An explicit second flow replaces the computed midpoint entirely.
                volumeFlowMid = Me.VolumeFlow2
            End If
            SetVolumeFlowAsCurrentSignatureValue(inpValue:=volumeFlowMid,
                                                 DataValue:=Double.NaN, opt:=option08_02)
            SetVolumeFlowAsCurrentSignatureValue(inpValue:=Me.VolumeFlowMax,
                                                 DataValue:=maxVolumeFlow, opt:=option08_03)
        End If
    End Sub

    ''' <summary>
    ''' Writes the input, or DataValue when the input is NaN, rounded to the whole numbers the
    ''' option's range steps by, and only if the option is Free and the value differs. The signature
    ''' text goes through CDbl, so it must be empty or numeric; empty counts as NaN.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal inpValue As Double,
                                                     ByVal DataValue As Double,
                                                     ByRef opt As Core.Model.OC.OrderCodeOption)

        ' Math.Round rounds half to even by default, so 250.5 becomes 250 and 251.5 becomes 252.
        ' If both inputs are NaN, the result stays NaN.
        Dim val As Double = Math.Round(If(Double.IsNaN(inpValue), DataValue, inpValue))
        Dim cursigval As String = opt.CurrentSignature.GetValue(Of String)()
        Dim cur As Double = If(cursigval = String.Empty, Double.NaN, CDbl(cursigval))
        ' Only an option whose own access state is Free is written; options under Rules or Hidden
        ' keep their value even when part 08 allowed the update.
        Dim Unclear As Boolean = (opt.AccessState = Core.Model.Enumeration.AccessState.Free)
        ' Double.Equals treats NaN as equal to NaN, so an empty signature and a NaN value count as
        ' unchanged and nothing is written.
        Dim IsDifferent As Boolean = Not cur.Equals(val)

        If Unclear Then
            If IsDifferent Then
                opt.SetCurrentSignatureValue(val, True)
            End If
        End If
    End Sub

#End Region

#Region "Daten aus der Datenbank ReportData / Optionsmengen"

    ''' <summary>
    ''' Wertemenge aus der Datenbank Bestellcode
    '''    Option 5/01 =  Lageverhältnisses
    '''    "I" Liegendeinbau, oder
    '''    "T" Typische
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            Return Me.GetOption("05", "01")
        End Get
    End Property

#Region "Volumenstrom"
    ''' <summary>
    ''' Range
    ''' </summary>
    Public Overrides ReadOnly Property V1RangeMin As Double
        Get
            ' Each range getter recomputes on every read, so the limits follow later changes to
            ' SeriesDataRepository.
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
#End Region

    Private Function SetV3RangeMax() As Double
        Dim val As Double
        If (_model.SeriesDataRepository.Count > 0) Then
            ' This is the largest VolumeFlowMaxMax over all series divided by 3.6, e.g. 720
            ' becomes 200. With an empty repository, option 08/03's Range.Max is returned without
            ' that division.
            val = (From value In _model.SeriesDataRepository.Values
                   Select value.VolumeFlowMaxMax).Max / 3.6
        Else
            val = Me.GetOption("08", "03").Range.Max
        End If
        Return val
    End Function

    Private Function SetV3RangeMin() As Double
        Dim val As Double
        If (_model.SeriesDataRepository.Count > 0) Then
            ' This is the smallest VolumeFlowMinMax over all series, scaled by 1/3.6; otherwise
            ' the minimum of option 08/03's range is used.
            val = (From value In _model.SeriesDataRepository.Values
                   Select value.VolumeFlowMinMax).Min / 3.6
        Else
            val = Me.GetOption("08", "03").Range.Min
        End If
        Return val
    End Function

    Private Function SetV1RangeMin() As Double
        Dim val As Double
        If (_model.SeriesDataRepository.Count > 0) Then
            ' This is the smallest VolumeFlowMinMin, scaled by 1/3.6, with option 08/01's range as
            ' the fallback.
            val = (From value In _model.SeriesDataRepository.Values
                   Select value.VolumeFlowMinMin).Min / 3.6
        Else
            val = Me.GetOption("08", "01").Range.Min
        End If
        Return val
    End Function

    Private Function SetV1RangeMax() As Double
        Dim val As Double
        If (_model.SeriesDataRepository.Count > 0) Then
            ' V1's upper limit is the highest VolumeFlowMaxMin across all series, scaled by 1/3.6.
            val = (From value In _model.SeriesDataRepository.Values
                   Select value.VolumeFlowMaxMin).Max / 3.6
        Else
            val = Me.GetOption("08", "01").Range.Max
        End If
        Return val
    End Function

End Class
