Imports System.ComponentModel
Imports CommonServiceLocator
Imports Cysadex.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Services.SilencersWizards.Generic

''' <summary>
''' Binds the dimension panel of a splitter selection to ProductSelectionData. Every property
''' reads or writes that object on each access, so this class keeps no dimension state of its
''' own.
''' </summary>
Public Class Dimension4SplitterPanelBindingData
    Implements INotifyPropertyChanged, IDimensionPanelBindingData

#Region "Initialization"
    Public Sub New(selectionData As SilencersSelectionData)

        _selectionData = selectionData

        ' Every change on ProductSelectionData is passed on with its event args unchanged.
        ' Bound controls therefore receive the source's property names, not the names of this
        ' class.
        AddHandler _selectionData.ProductSelectionData.PropertyChanged, AddressOf OnProductSelectionDataPropertyChanged
    End Sub

    Private ReadOnly _selectionData As SilencersSelectionData

#End Region

#Region "Events"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub OnProductSelectionDataPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        ' The sender becomes this object so listeners see the binding object as the source.
        ' The property name is kept.
        RaiseEvent PropertyChanged(Me, e)
    End Sub

#End Region

#Region "Properties"

#Region "Width"

    ''' <summary>
    ''' Width edits WidthMaxValue, an upper bound. WidthLabel shows whether the size counts as
    ''' exact instead.
    ''' </summary>
    Public Property Width As Double Implements IDimensionPanelBindingData.Width
        Get
            Return _selectionData.ProductSelectionData.WidthMaxValue
        End Get
        Set(value As Double)
            _selectionData.ProductSelectionData.WidthMaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' The limits come from the WidthMax range, not from the current Width value.
    ''' </summary>
    Public ReadOnly Property WidthMin As Double Implements IDimensionPanelBindingData.WidthMin
        Get
            Return _selectionData.ProductSelectionData.WidthMax.MinValue
        End Get
    End Property

    Public ReadOnly Property WidthMax As Double Implements IDimensionPanelBindingData.WidthMax
        Get
            Return _selectionData.ProductSelectionData.WidthMax.MaxValue
        End Get
    End Property

    ''' <summary>
    ''' Always true for this panel.
    ''' </summary>
    Public ReadOnly Property ZeroWidthAllowed As Boolean Implements IDimensionPanelBindingData.ZeroWidthAllowed
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The fixed-width option appears only when an air volume flow is given. Height follows the
    ''' same rule.
    ''' </summary>
    Public ReadOnly Property IsFixWidthVisible As Boolean Implements IDimensionPanelBindingData.IsFixWidthVisible
        Get
            Return _selectionData.ProductSelectionData.AirVolumeFlowIsGiven
        End Get
    End Property

    Public Property FixedWidthIsChecked As Boolean Implements IDimensionPanelBindingData.FixedWidthIsChecked
        Get
            Return _selectionData.ProductSelectionData.FixedWidthIsChecked
        End Get
        Set(value As Boolean)
            _selectionData.ProductSelectionData.FixedWidthIsChecked = value
        End Set
    End Property

    ''' <summary>
    ''' The label follows WidthIsFixed, not FixedWidthIsChecked. The translator is resolved
    ''' through ServiceLocator on every read, so it must be registered before the panel binds.
    ''' </summary>
    Public ReadOnly Property WidthLabel As String Implements IDimensionPanelBindingData.WidthLabel
        Get
            If _selectionData.ProductSelectionData.WidthIsFixed Then
                Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Width Exact")
            End If
            Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Width Max.")
        End Get
    End Property

#End Region

#Region "Height"

    ''' <summary>
    ''' Height edits HeightMaxValue, an upper bound, as Width does.
    ''' </summary>
    Public Property Height As Double Implements IDimensionPanelBindingData.Height
        Get
            Return _selectionData.ProductSelectionData.HeightMaxValue
        End Get
        Set(value As Double)
            _selectionData.ProductSelectionData.HeightMaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' The limits come from the HeightMax range, not from the current Height value.
    ''' </summary>
    Public ReadOnly Property HeightMin As Double Implements IDimensionPanelBindingData.HeightMin
        Get
            Return _selectionData.ProductSelectionData.HeightMax.MinValue
        End Get
    End Property

    Public ReadOnly Property HeightMax As Double Implements IDimensionPanelBindingData.HeightMax
        Get
            Return _selectionData.ProductSelectionData.HeightMax.MaxValue
        End Get
    End Property

    Public ReadOnly Property IsFixHeightVisible As Boolean Implements IDimensionPanelBindingData.IsFixHeightVisible
        Get
            Return _selectionData.ProductSelectionData.AirVolumeFlowIsGiven
        End Get
    End Property

    Public Property FixedHeightIsChecked As Boolean Implements IDimensionPanelBindingData.FixedHeightIsChecked
        Get
            Return _selectionData.ProductSelectionData.FixedHeightIsChecked
        End Get
        Set(value As Boolean)
            _selectionData.ProductSelectionData.FixedHeightIsChecked = value
        End Set
    End Property

    ''' <summary>
    ''' The label follows HeightIsFixed, not FixedHeightIsChecked.
    ''' </summary>
    Public ReadOnly Property HeightLabel As String Implements IDimensionPanelBindingData.HeightLabel
        Get
            If _selectionData.ProductSelectionData.HeightIsFixed Then
                Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Height Exact")
            End If
            Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Height Max.")
        End Get
    End Property

#End Region

#Region "Length"

    ''' <summary>
    ''' Length edits LengthMaxValue, an upper bound, as Width does.
    ''' </summary>
    Public Property Length As Double Implements IDimensionPanelBindingData.Length
        Get
            Return _selectionData.ProductSelectionData.LengthMaxValue
        End Get
        Set(value As Double)
            _selectionData.ProductSelectionData.LengthMaxValue = value
        End Set
    End Property

    Public ReadOnly Property LengthMin As Double Implements IDimensionPanelBindingData.LengthMin
        Get
            Return _selectionData.ProductSelectionData.LengthMax.MinValue
        End Get
    End Property

    Public ReadOnly Property LengthMax As Double Implements IDimensionPanelBindingData.LengthMax
        Get
            Return _selectionData.ProductSelectionData.LengthMax.MaxValue
        End Get
    End Property

    ''' <summary>
    ''' Always true: the fixed-length option does not depend on the air volume flow, unlike
    ''' width and height.
    ''' </summary>
    Public ReadOnly Property IsFixLengthVisible As Boolean Implements IDimensionPanelBindingData.IsFixLengthVisible
        Get
            Return True
        End Get
    End Property

    Public Property FixedLengthIsChecked As Boolean Implements IDimensionPanelBindingData.FixedLengthIsChecked
        Get
            Return _selectionData.ProductSelectionData.FixedLengthIsChecked
        End Get
        Set(value As Boolean)
            _selectionData.ProductSelectionData.FixedLengthIsChecked = value
        End Set
    End Property

    ''' <summary>
    ''' The label follows LengthIsFixed, not FixedLengthIsChecked.
    ''' </summary>
    Public ReadOnly Property LengthLabel As String Implements IDimensionPanelBindingData.LengthLabel
        Get
            If _selectionData.ProductSelectionData.LengthIsFixed Then
                Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Length Exact")
            End If
            Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Length Max.")
        End Get
    End Property

#End Region

#End Region
End Class
