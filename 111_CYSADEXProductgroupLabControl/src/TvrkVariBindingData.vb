' Binds a TVRK-series LabControlData model to the view, mapping order-code parts to display text,
' visibility flags and volume-flow ranges. It also writes selection results back into the order
' code. Once a result row is chosen, SetRelevantOperatingValuesInternal reads that row's lsMinFrom
' and lsMaxTo values and combines them with the VolumeFlowMin, VolumeFlow2 and VolumeFlowMax
' inputs. It passes each resulting figure to SetVolumeFlowAsCurrentSignatureValue for options 01,
' 02 and 03 of part 08. That helper writes only when an option is editable and its stored value
' differs, so repeated calls leave unchanged options alone. Size picks the series entry to load,
' while the range getters scan every repository entry.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Public Class TvrkVariBindingData
    Inherits LabControlBindingDataBase

#Region "Constructors"

    Public Sub New(ByVal model As LabControlData)
        ' The base constructor runs first, so _model is already set when the cladding setup and
        ' the silencer-filter copy read it.
        MyBase.New(model)
        Me.InitializeCladding()
        Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
        ' This runs last, after the cladding and the silencer-filter result are in place.
        Me.AdjustOrdercodeChanges(True)
    End Sub

#End Region

#Region "Properties"

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            result = String.Concat(_model.NewOrdercode.SerieAlias,
                                   _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)

            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Only the order code before its first slash is kept, with the series text
                    ' removed. For example, Series "XY", OrderCode "XY100/2" and Length 500 append
                    ' "+XY 100/x500".
                    result &= $"+{ .Series } {.OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{ .Length}"
                End With
            End If

            Return result
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            ' The comparison is case-sensitive, so only an exact "BK" presentation of part 01
            ' option 03 returns true.
            Return (String.Compare("BK", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation) = 0)
        End Get
    End Property

    Public Overrides Property Size As String
        Get
            ' Size reads part 02 option 01, and the setter writes through SetCurrent on that same
            ' option.
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' The flag is true for every access state except INVISIBLE. V2 to V6 do the same on
            ' options 02 to 06.
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' The title is cleaned for display, so "{a}_b.c" becomes "a\bc". V2 to V6 use the same
            ' cleanup.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


#End Region

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The repository key is "TVRK" followed by the size, so size "250" loads "TVRK250".
        _model.SetSeriesData(_model.SeriesDataRepository($"TVRK{ Me.Size}"))
    End Sub

    ''' <summary>
    ''' Hier wird (für das Result einer Auswahl) die OC bestückt.
    ''' Beim ksk und bsk-Modul nur der ControlMode. Beim tvrk-Modul wird am Anfang ebenfalls der
    ''' ControlMode setzen aufgerufen und gleich danach für die anderen Optionen.
    ''' Es scheint als würden dort die Volumenstrom Werte eingetragen. 
    ''' </summary>
    ''' <remarks>Results ohne OC, können bei Drucklos und Absperrung keinen Wert für die counstant Volume Flow liefern</remarks>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' The chosen result row supplies the series bounds copied below.
        Dim rowIndex As Integer = ResultRowIndex()

        'Wir kopieren die Werte der Baureihe in die Anzeigefelder "_lsMinFrom" und "_lsMaxTo".
        'Bei der Baureihe "Tvrk", im Gegensatz zu "LVC", enthalten diese Felder nach dem
        'Auswahlvorgang immer unterschiedliche Werte. Beim LVC ist der Minimalwert identisch
        'mit dem Maximalwert.

        Dim utvrkFromSeries As Double = CType(_resultTable.Rows(rowIndex).Item("lsMinFrom"), Double)
        ' Both cells are cast straight to Double, and they serve as fallbacks whenever an input
        ' value is NaN.
        Dim otvrkFromSeries As Double = CType(_resultTable.Rows(rowIndex).Item("lsMaxTo"), Double)

        'Nachdem die Werte in "_lsMinFrom" und "_lsMaxTo" abgelegt sind, werden diese
        'in die currentsignature-Values der beiden sichtbaren Befestigungsoptionen
        'eingetragen. "VolumeFlowMin" und "VolumeFlowmax" sind Strings, sie können
        '"NaN" enthalten; in diesem Fall muß der Default-Wert aus der Datenbank
        'übernommen werden.

        Dim VolumeFlowMinOpt As OrderCodeOption = CType(Me.GetOption("08", "01"), OrderCodeOption)
        Dim VolumeFlowMedOpt As OrderCodeOption = CType(Me.GetOption("08", "02"), OrderCodeOption)
        Dim VolumeFlowMaxOpt As OrderCodeOption = CType(Me.GetOption("08", "03"), OrderCodeOption)

        ' Nothing is written unless part 08 is editable or preselected; in any other state, all
        ' three options stay as they are.
        If _ordercode.GetPart("08").AccessState = AccessState.EDITABLE Or _ordercode.GetPart("08").AccessState = AccessState.PRESELECTED Then

            If ConstantVolumeFlow Then
                ' With constant volume flow, the series minimum is both input and fallback, so
                ' VolumeFlowMin is ignored for option 01.
                SetVolumeFlowAsCurrentSignatureValue(utvrkFromSeries, utvrkFromSeries, VolumeFlowMinOpt)
            Else
                ' Otherwise VolumeFlowMin wins, and the series minimum is used only when
                ' VolumeFlowMin is NaN.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, utvrkFromSeries, VolumeFlowMinOpt)
            End If

            Dim dbDefaultFrom, dbDefaultTo, dbDefaultMid As Double
            ' A given VolumeFlow2 is used unchanged. Only a NaN VolumeFlow2 causes the middle
            ' value to be derived from the lower and upper bounds.
            If Double.IsNaN(VolumeFlow2) Then
                dbDefaultFrom = If(Double.IsNaN(VolumeFlowMin), utvrkFromSeries, VolumeFlowMin)
                dbDefaultTo = If(Double.IsNaN(VolumeFlowMax), otvrkFromSeries, VolumeFlowMax)
                ' The middle value is the lower bound plus half the span, truncated by Int. For
                ' example, from 100 and to 301 give Int(201.5 / 2) = 100, so the middle is 200.
                dbDefaultMid = dbDefaultFrom + Int((0.5 + dbDefaultTo - dbDefaultFrom) / 2)
            Else
                dbDefaultMid = VolumeFlow2
            End If

            ' NaN as the data value means the middle option has no table fallback, so a NaN middle
            ' is passed on as it is.
            SetVolumeFlowAsCurrentSignatureValue(dbDefaultMid, Double.NaN, VolumeFlowMedOpt)


            ' VolumeFlowMax wins, and the row's lsMaxTo is used only when VolumeFlowMax is NaN.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, otvrkFromSeries, VolumeFlowMaxOpt)

        End If

    End Sub

    ''' <summary>
    ''' Gibt VolumeFlow im SignatureValue zurück.
    ''' </summary>
    ''' <param name="InpValue">Eingabewert</param>
    ''' <param name="DataValue">Datenbank-Wert</param>
    ''' <param name="opt">Orderciode-Option (ByRef)</param>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double,
                                                     ByVal DataValue As Double,
                                                     ByRef opt As OrderCodeOption)


        'Der Returnwert muß in jedem Fall sowohl den Wert aus der Tabelle enthalten
        'als auch den Wert, der als Eingabewert übergeben wurde.
        'Falls der Eingabewert einen Wert enthält, dann wird dieser als Returnwert zurückgeben
        'Andernfalls wird der Tabellenwert (der als Argument "DataValue" übergeben wurde) als
        'Ergebnis zurückgegeben

        Dim result As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        ' The stored signature is read as text. An empty string counts as NaN; any other text is
        ' converted with CType, which follows the current culture's number format.
        Dim s As String = opt.CurrentSignature.GetValue(Of String)
        Dim CurrentSignatureValue As Double = If(s = String.Empty, Double.NaN, CType(s, Double))

        ' Only EDITABLE options are written, so preselected or read-only options keep their value
        ' even when it differs.
        Dim AccessIsCorrect As Boolean = (opt.AccessState = AccessState.EDITABLE)
        ' Double.Equals treats two NaN values as equal, so an empty signature facing a NaN result
        ' causes no write. A real difference, such as stored 120 against a result of 125, does
        ' trigger a write.
        Dim MustChange As Boolean = (Not CurrentSignatureValue.Equals(result))

        If AccessIsCorrect Then
            If MustChange Then
                opt.SetCurrentSignatureValue(result, True)
            End If
        End If

    End Sub


    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' Part 05 option 01 is exposed as the control-mode option.
            Return GetOption("05", "01")
        End Get
    End Property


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

    ''' <summary>
    ''' Each range helper takes the extreme over all repository entries, not only the selected size,
    ''' and divides it by 3.6, so a stored 360 becomes 100. With an empty repository, the option
    ''' range is returned as it is.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                Return .Max(Function(v) v.VolumeFlowMaxMax) / 3.6
            End With
        Else
            Return Me.GetOption("08", "03").Range.Max
        End If
    End Function

    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                Return .Min(Function(v) v.VolumeFlowMinMax) / 3.6
            End With
        Else
            Return Me.GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' V1 takes its bounds from VolumeFlowMinMin and VolumeFlowMaxMin, while V3 above uses
    ''' VolumeFlowMinMax and VolumeFlowMaxMax.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                Return .Min(Function(v) v.VolumeFlowMinMin) / 3.6
            End With
        Else
            Return Me.GetOption("08", "01").Range.Min
        End If
    End Function

    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                Return .Max(Function(v) v.VolumeFlowMaxMin) / 3.6
            End With
        Else
            Return Me.GetOption("08", "01").Range.Max
        End If
    End Function

End Class
