' Supplies lab-control binding data in which nearly every selection reads as off or empty. The
' constructor primes cladding and the silencer filter result from the model, then replays earlier
' ordercode changes. All six volume-flow inputs report hidden with empty titles. Writes to Size
' and SerieCladdingAndSilencer are discarded. Series data is fetched from the model's repository
' under a key built from the series name plus the always-empty size. The result list counts as
' matching when any row's Size equals the model's Diameter.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model

Public Class DummyItemBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' The base constructor must run first, because every later step reads _model, which this class
    ''' never assigns itself.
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

    ''' <summary>
    ''' This fixed series name is also the repository key prefix in SetSeriesData.
    ''' </summary>
    Public Overrides ReadOnly Property Series As String
        Get
            Return "DummySerieLab"
        End Get
    End Property

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reads as empty and drops writes, so binding a selection to it changes nothing.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Always empty, so the key built in SetSeriesData is exactly DummySerieLab.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property
    ''' <summary>
    ''' V1 to V6 all report hidden with empty titles, so this variant exposes no volume-flow inputs.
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

    ''' <summary>
    ''' Declares the size column as text, matching Row("Size") being read into a String in
    ''' ResultListContainsOrdercodeMatch.
    ''' </summary>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' Looks up the repository entry keyed "DummySerieLab" plus Size (always empty here) and hands
    ''' it to the model.
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository(String.Concat("DummySerieLab", Size)))
    End Sub
    ''' <summary>
    ''' No operating values are derived for this variant, so nothing in the ordercode is adjusted
    ''' here.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
    End Sub
    Private Overloads Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)
    End Sub

    ''' <summary>
    ''' Scans _resultTable in row order and stops at the first row whose Size text equals
    ''' _model.Diameter. For example, rows sized 100 and 125 with Diameter 125 return True on the
    ''' second row, and an empty table returns False. Unlike the TVT variant, cladding is not
    ''' compared.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        'Alle ergebniszeilen durchlaufen und nach größe und lw mit Bestellcode Überprüfen
        'Ergebnis kann nur true sein wenn auch mit und ohne kasten vorhanden ist

        Dim resultValue As Boolean = False

        For i = 0 To _resultTable.Rows.Count - 1
            Dim Row = _resultTable.Rows(i)
            Dim Size As String = Row("Size")

            If (Size = _model.Diameter) Then
                resultValue = True
                Exit For
            End If
        Next
        Return resultValue
    End Function

    ''' <summary>
    ''' No control-mode option exists for this variant, so callers get Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' NaN marks the V3 range as undefined rather than zero.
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
    ''' <summary>
    ''' Among the relevance flags overridden here, control components are the only section reported
    ''' relevant; module expansion, volume flow, acoustics and the result list are all off.
    ''' </summary>
    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Return False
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
