' Serves as the base for binding objects that connect a DampersEUData record, its order code and a
' technical-data controller, and raises PropertyChanged for UI binding. When the data source
' changes, OnPropertyChanged may call Recalculate. Recalculate pushes inputs to the controller and
' copies the selected technical data back into the data source. When the order code changes, the
' class reselects technical data and/or recalculates, depending on which "part.option" keys a
' subclass lists as relevant. Two in-progress flags stop nested re-entry, and Busy reports either
' of them. Subclasses supply the selection lookup and the size comparison.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.FireDampersEU.Data

Public MustInherit Class FireDampersEUBindingData
    Implements INotifyPropertyChanged, IDisposable

    Protected WithEvents _DataSource As DampersEUData
    Protected WithEvents _Ordercode As IOrderCode

    Public MustOverride ReadOnly Property CrossHeaderKey As String

    Public MustOverride ReadOnly Property ColumnHeaderBinding As String
    Public MustOverride ReadOnly Property RowHeaderBinding As String

    Public MustOverride ReadOnly Property SelectedRow As String
    Public MustOverride ReadOnly Property SelectedColumn As String
    ''' <summary>
    ''' Captures the order code once at construction, so a later replacement of data.NewOrdercode is
    ''' not observed. Requires ServiceLocator to resolve an INotificationService.
    ''' </summary>
    Public Sub New(ByVal data As DampersEUData, ByVal controller As IFireDamperTechnicalDataController)
        _DataSource = data
        _Ordercode = data.NewOrdercode
        _CalculatorController = controller

        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New DataChangedMessage(_DataSource))
    End Sub

    ''' <summary>
    ''' Grid-relevant changes reselect technical data before calculation-relevant changes
    ''' recalculate. While the flag is set, nested order-code events are ignored.
    ''' UpdateOrdercodeInternal is also skipped, so a selection made here is not written back to the
    ''' order code.
    ''' </summary>
    Protected Overridable Sub OnOrdercodeChanged(ByVal sender As IOrderCode, ByVal e As OrderCodeChangedEventArgs) Handles _Ordercode.OrdercodeChanged
        If Not _OrdercodeChangeInProgress Then
            SetOrdercodeChangeInProgress(True)
            If e.Changes.Any(AddressOf IsChangeGridRelevant) Then
                Me.SelectedTechnicalData = GetTechnicalData()
            End If
            If e.Changes.Any(AddressOf IsChangeCalculationRelevant) Then
                Recalculate()
            End If
            RaisePropertyChangedEvent("Ordercode")
            SetOrdercodeChangeInProgress(False)
        End If
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Mode changes notify both derived boolean properties and recalculate. Volumeflow and velocity
    ''' edits recalculate only in their matching mode. Range edits notify GridPresentation. In every
    ''' case the original property name is forwarded afterwards.
    ''' </summary>
    Private Sub OnPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _DataSource.PropertyChanged
        Select Case e.PropertyName
            Case "CalculationMode"
                RaisePropertyChangedEvent("CalculationModeByVolumeflow")
                RaisePropertyChangedEvent("CalculationModeByUpstreamVelocity")
                Recalculate()
            Case "VolumeflowEU"
                If Me.CalculationModeByVolumeflow Then
                    Recalculate()
                End If
            Case "UpstreamVelocity"
                If Me.CalculationModeByUpstreamVelocity Then
                    Recalculate()
                End If

            Case "UpstreamVelocityMin", "UpstreamVelocityMax", "PressureDropMin", "PressureDropMax", "SoundPowerMin", "SoundPowerMax"
                RaisePropertyChangedEvent("GridPresentation")
            Case "CoverGrilleInstallationEnd"
                Recalculate()
        End Select

        RaisePropertyChangedEvent(e.PropertyName)
    End Sub

    ''' <summary>
    ''' Assigning Nothing to the WithEvents fields also detaches the Handles subscriptions from the
    ''' old objects.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _DataSource = Nothing
        _Ordercode = Nothing
    End Sub

    Public Sub ResetDirty()
        ' Requires the data source to derive from CYSADEX.Core.ProductData.ProductData, otherwise
        ' the cast throws.
        CType(_DataSource, CYSADEX.Core.ProductData.ProductData).IsDirty = False
    End Sub

#Region "Forwarded methods and properties from damper data"
    Public ReadOnly Property Serie As String
        Get
            Return _Ordercode.Serie
        End Get
    End Property

    Public ReadOnly Property SerieAlias As String
        Get
            Return _Ordercode.SerieAlias
        End Get
    End Property

    Public ReadOnly Property CurrentPresentation As String
        Get
            Return _Ordercode.CurrentPresentation
        End Get
    End Property

    ''' <summary>
    ''' Writes go to the data source, so any recalculation comes from its PropertyChanged through
    ''' OnPropertyChanged, not from this setter.
    ''' </summary>
    Public Property VolumeflowEU As Double
        Get
            Return _DataSource.VolumeflowEU
        End Get
        Set(ByVal value As Double)
            _DataSource.VolumeflowEU = value
        End Set
    End Property

    ''' <summary>
    ''' The Min and Max pair maps to the data source's VolumeflowMin and VolumeflowMax members.
    ''' </summary>
    Public Property VolumeflowEUMin As Double
        Get
            Return _DataSource.VolumeflowMin
        End Get
        Set(ByVal value As Double)
            _DataSource.VolumeflowMin = value
        End Set
    End Property

    Public Property VolumeflowEUMax As Double
        Get
            Return _DataSource.VolumeflowMax
        End Get
        Set(ByVal value As Double)
            _DataSource.VolumeflowMax = value
        End Set
    End Property

    Public Property UpstreamVelocity As Double
        Get
            Return _DataSource.UpstreamVelocity
        End Get
        Set(ByVal value As Double)
            _DataSource.UpstreamVelocity = value
        End Set
    End Property

    Public Property UpstreamVelocityMin As Double
        Get
            Return _DataSource.UpstreamVelocityMin
        End Get
        Set(ByVal value As Double)
            _DataSource.UpstreamVelocityMin = value
        End Set
    End Property

    Public Property UpstreamVelocityMax As Double
        Get
            Return _DataSource.UpstreamVelocityMax
        End Get
        Set(ByVal value As Double)
            _DataSource.UpstreamVelocityMax = value
        End Set
    End Property

    Public Property PressureDropMin As Double
        Get
            Return _DataSource.PressureDropMin
        End Get
        Set(ByVal value As Double)
            _DataSource.PressureDropMin = value
        End Set
    End Property

    Public Property PressureDropMax As Double
        Get
            Return _DataSource.PressureDropMax
        End Get
        Set(ByVal value As Double)
            _DataSource.PressureDropMax = value
        End Set
    End Property

    Public Property SoundPowerMin As Double
        Get
            Return _DataSource.SoundPowerMin
        End Get
        Set(ByVal value As Double)
            _DataSource.SoundPowerMin = value
        End Set
    End Property

    Public Property SoundPowerMax As Double
        Get
            Return _DataSource.SoundPowerMax
        End Get
        Set(ByVal value As Double)
            _DataSource.SoundPowerMax = value
        End Set
    End Property

    Public Property CalculationMode As EFireDamperCalculationMode
        Get
            Return _DataSource.CalculationMode
        End Get
        Set(ByVal value As EFireDamperCalculationMode)
            _DataSource.CalculationMode = value
        End Set
    End Property

    Public Property GenOctave As Double()
        Get
            Return _DataSource.GeneratedOctave
        End Get
        Set(ByVal value As Double())
            _DataSource.GeneratedOctave = value
        End Set
    End Property

    Public Property ReportDataControl As Dictionary(Of String, Object)
        Get
            Return _DataSource.ReportDataControl
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
            _DataSource.ReportDataControl = value
        End Set
    End Property

    Public Property CoverGrilleInstallationEnd As KindOfCoverGrille
        Get
            Return _DataSource.CoverGrilleInstallationEnd
        End Get
        Set(ByVal value As KindOfCoverGrille)
            _DataSource.CoverGrilleInstallationEnd = value
        End Set
    End Property

    Public ReadOnly Property HasCalcData As Boolean
        Get
            Return _SelectedTechnicalData.HasCalcData
        End Get
    End Property

    Public ReadOnly Property Busy As Boolean
        Get
            Return _CalculationInProgress OrElse _OrdercodeChangeInProgress
        End Get
    End Property
#End Region

    ''' <summary>
    ''' This property and CalculationModeByUpstreamVelocity are complementary. Setting either one to
    ''' False selects the other mode, so setting CalculationModeByVolumeflow to False switches to
    ''' BY_UPSTREAM_VELOCITY.
    ''' </summary>
    Public Property CalculationModeByVolumeflow As Boolean
        Get
            Return CalculationMode = EFireDamperCalculationMode.BY_VOLUMEFLOW
        End Get
        Set(ByVal value As Boolean)
            If value Then
                CalculationMode = EFireDamperCalculationMode.BY_VOLUMEFLOW
            Else
                CalculationMode = EFireDamperCalculationMode.BY_UPSTREAM_VELOCITY
            End If
        End Set
    End Property

    Public Property CalculationModeByUpstreamVelocity As Boolean
        Get
            Return CalculationMode = EFireDamperCalculationMode.BY_UPSTREAM_VELOCITY
        End Get
        Set(ByVal value As Boolean)
            If value Then
                CalculationMode = EFireDamperCalculationMode.BY_UPSTREAM_VELOCITY
            Else
                CalculationMode = EFireDamperCalculationMode.BY_VOLUMEFLOW
            End If
        End Set
    End Property

    Public Property SelectedTechnicalData As IFireDamperTechnicalData
        Get
            ' The first read lazily looks up the technical data and copies its values into the
            ' data source.
            If _SelectedTechnicalData Is Nothing Then
                _SelectedTechnicalData = GetTechnicalData()
                SynchronizeDataSource()
            End If
            Return _SelectedTechnicalData
        End Get
        Set(ByVal value As IFireDamperTechnicalData)
            ' A replacement is accepted only when exactly one side is Nothing, or when the
            ' subclass reports a different size. A same-size replacement is ignored and raises no
            ' event.
            If (value Is Nothing AndAlso _SelectedTechnicalData IsNot Nothing) OrElse (value IsNot Nothing AndAlso _SelectedTechnicalData Is Nothing) OrElse (value IsNot Nothing AndAlso _
               _SelectedTechnicalData IsNot Nothing AndAlso HasDifferentSize(value, _SelectedTechnicalData)) Then

                _SelectedTechnicalData = value
                If _SelectedTechnicalData IsNot Nothing Then
                    ' The order code is left untouched when events are suppressed, but the data
                    ' source is still synchronized.
                    If Not SuppressEvents Then
                        UpdateOrdercodeInternal()
                    End If
                    SynchronizeDataSource()
                End If
                RaisePropertyChangedEvent("SelectedTechnicalData")
            End If
        End Set
    End Property

    Public ReadOnly Property TechnicalDataMatrix As IList(Of IList)
        Get
            Return _CalculatorController.PresentationData
        End Get
    End Property

    Protected MustOverride Function HasDifferentSize(ByVal value As IFireDamperTechnicalData, ByVal data As IFireDamperTechnicalData) As Boolean

    Protected MustOverride Function GetTechnicalData() As IFireDamperTechnicalData

    Private _SuppressEvents As Boolean = False
    Public Property SuppressEvents() As Boolean
        Get
            Return _SuppressEvents
        End Get
        Set(ByVal value As Boolean)
            _SuppressEvents = value
        End Set
    End Property

    ''' <summary>
    ''' Keys use the "partKey.optionKey" form built by IsChangeRelevant. With the empty default, no
    ''' order-code change triggers recalculation.
    ''' </summary>
    Protected Overridable ReadOnly Property CalculationRelevantOptions As String()
        Get
            Return New String() {}
        End Get
    End Property

    Protected Overridable ReadOnly Property GridRelevantOptions As String()
        Get
            Return New String() {}
        End Get
    End Property

    Public Overridable ReadOnly Property IsAcousticDataRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsEffectiveFreeProfileRelevant As Boolean
        Get
            Return True
        End Get
    End Property

    Friend Overridable Property IsRecalculationNeeded As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Friend Overridable Property InfoText As String
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Function HasCoverGrille() As Boolean
        ' Reads the presentation of option 01 in part 05. For example, "AF" returns True, and any
        ' value outside the list returns False.
        Return New String() {"A0", "0A", "AA", "AF", "FA", "SA", "AS"}.Contains(_Ordercode.GetPart("05").GetOption("01").CurrentPresentation)
    End Function

    Public Overridable Function IsAirTransferAA() As Boolean
        Return False
    End Function

    Private Function IsChangeCalculationRelevant(ByVal change As OrdercodeChangeInfo) As Boolean
        Return IsChangeRelevant(change, CalculationRelevantOptions)
    End Function

    Private Function IsChangeGridRelevant(ByVal change As OrdercodeChangeInfo) As Boolean
        Return IsChangeRelevant(change, GridRelevantOptions)
    End Function

    Private Function IsChangeRelevant(ByVal change As OrdercodeChangeInfo, ByVal relevantOptions As String()) As Boolean
        ' Options without a parent part never count as relevant. For part "05" and option "01",
        ' the lookup key becomes "05.01".
        If change.ChangedOption.Parent Is Nothing Then Return False
        Dim ref = String.Format("{0}.{1}", CType(change.ChangedOption.Parent, IOrderCodePart).Key, change.ChangedOption.Key)
        Return relevantOptions.Contains(ref)
    End Function

    Friend Sub Recalculate()
        ' The flag makes any nested call return without doing work, including one reached through
        ' OnPropertyChanged while values are being written back.
        If Not _CalculationInProgress Then
            SetCalculationInProgress(True)
            ' The cover-grille setting is sent before the mode-specific input. Only the input that
            ' matches the current mode is passed to the controller.
            _CalculatorController.SetCoverGrilleInstallationEnd(_DataSource.CoverGrilleInstallationEnd)
            Select Case Me.CalculationMode
                Case EFireDamperCalculationMode.BY_VOLUMEFLOW
                    _CalculatorController.SetVolumeflow(_DataSource.VolumeflowEU)
                Case EFireDamperCalculationMode.BY_UPSTREAM_VELOCITY
                    _CalculatorController.SetUpstreamVelocity(_DataSource.UpstreamVelocity)
                Case Else
                    Throw New NotSupportedException(String.Format("Unknown calculation mode: {0}", Me.CalculationMode.ToString()))
            End Select
            ' Copies the currently selected technical data back into the data source, then tells
            ' bindings that the matrix has changed.
            SynchronizeDataSource()
            RaisePropertyChangedEvent("TechnicalDataMatrix")
            SetCalculationInProgress(False)
        End If
    End Sub

    Private _CalculationInProgress As Boolean = False
    Private _OrdercodeChangeInProgress As Boolean = False
    Protected _CalculatorController As IFireDamperTechnicalDataController
    ''' <summary>
    ''' Each toggle raises Busy, so bindings see the start and the end of the work.
    ''' </summary>
    Private Sub SetCalculationInProgress(ByVal inProgress As Boolean)
        _CalculationInProgress = inProgress
        RaisePropertyChangedEvent("Busy")
    End Sub

    Private Sub SetOrdercodeChangeInProgress(ByVal inProgress As Boolean)
        _OrdercodeChangeInProgress = inProgress
        RaisePropertyChangedEvent("Busy")
    End Sub

    Private Sub UpdateOrdercodeInternal()
        If Not _OrdercodeChangeInProgress Then
            SetOrdercodeChangeInProgress(True)
            UpdateOrdercode()
            SetOrdercodeChangeInProgress(False)
        End If
    End Sub

    Private _SelectedTechnicalData As IFireDamperTechnicalData
    Private Sub SynchronizeDataSource()
        _DataSource.VolumeflowEU = _SelectedTechnicalData.Volumeflow
        _DataSource.UpstreamVelocity = _SelectedTechnicalData.UpStreamVelocity
        _DataSource.PressureDropResult = _SelectedTechnicalData.PressureDrop
        _DataSource.SoundPowerLevelResult = _SelectedTechnicalData.SoundPowerLevel
        _DataSource.WeightResult = _SelectedTechnicalData.Weight
        _DataSource.GeneratedOctave = _SelectedTechnicalData.GeneratedOctave
        _DataSource.GeneratedNoise = _SelectedTechnicalData.GeneratedNoise
        _DataSource.ReportDataControl = _SelectedTechnicalData.ReportDataControl
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New DataChangedMessage(_DataSource))
    End Sub

    Protected Overridable Sub UpdateOrdercode()
    End Sub

    ''' <summary>
    ''' Uses an existing signature named sigKey if the option has one. Otherwise it reuses the
    ''' option's "DYNAMIC" signature, or creates one, and sets its value and presentation to sigKey.
    ''' For example, with sigKey "X" missing, the dynamic signature becomes "X" and is made current.
    ''' </summary>
    Protected Sub SetSignature(ByVal partKey As String, ByVal optKey As String, ByVal sigKey As String)
        Dim opt = _Ordercode.GetPart(partKey).GetOption(optKey)

        Dim sig = opt.GetSignature(sigKey)
        If sig Is Nothing Then
            sig = opt.GetSignature("DYNAMIC")
            If sig Is Nothing Then
                sig = opt.CreateDynamicSignature()
            End If
            sig.SetValue(sigKey)
            CType(sig, Signature).SetPresentation(sigKey)
        End If

        opt.SetCurrent(sig)
    End Sub

    Friend Sub RaisePropertyChangedEvent(ByVal propertyName As String)
        ' Nothing is raised while SuppressEvents is True, including the Busy and derived-property
        ' notifications.
        If _SuppressEvents = False Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
