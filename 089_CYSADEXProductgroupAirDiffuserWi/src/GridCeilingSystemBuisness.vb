' Exposes a GridCeilingSystemData object for binding, passing grid position, offset, grid type and
' the two switches straight through to it and re-raising its property changes on itself. It also
' holds a diffuser type and read-only min/max bounds for position and offset, each in a notifier
' that raises PropertyChanged on this object. Update runs after construction, after each Type
' change and after each data change. It enforces two rules: any diffuser type other than
' SlotDiffusers forces grid type 2, and any grid type other than 2 switches manual offset off.
Imports System.ComponentModel

Imports CYSADEX.Core

Public Class GridCeilingSystemBuisness
    Implements INotifyPropertyChanged


    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Event DataChanged(e As PropertyChangedEventArgs)

    Private WithEvents _Data As GridCeilingSystemData
    Private WithEvents _RoomBuisness As RoomMeasurementsBuisness

    Private _Type As New ChangeNotifier(Of DiffuserType)(Function() Type, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    ''' <summary>
    ''' The position bounds receive an extra argument (0.3 for the minimums, Double.MaxValue for the
    ''' maximums); nothing in this class sets them after construction.
    ''' </summary>
    Private _XMin As New ChangeNotifier(Of Double)(Function() XMin, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)), 0.3)
    Private _XMax As New ChangeNotifier(Of Double)(Function() XMax, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)), Double.MaxValue)
    Private _YMin As New ChangeNotifier(Of Double)(Function() YMin, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)), 0.3)
    Private _YMax As New ChangeNotifier(Of Double)(Function() YMax, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)), Double.MaxValue)

    ''' <summary>
    ''' The offset bounds are created without that extra argument, and this class never sets them
    ''' later either.
    ''' </summary>
    Private _OffsetXMin As New ChangeNotifier(Of Double)(Function() OffsetXMin, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Private _OffsetXMax As New ChangeNotifier(Of Double)(Function() OffsetXMax, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Private _OffsetYMin As New ChangeNotifier(Of Double)(Function() OffsetYMin, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Private _OffsetYMax As New ChangeNotifier(Of Double)(Function() OffsetYMax, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))

    Private Sub New()
        MyBase.New()
    End Sub

    Public Sub New(data As GridCeilingSystemData, type As DiffuserType)
        MyClass.New()

        _Data = data
        ' Written to the notifier directly rather than through Type, so Update runs only once, on
        ' the next line.
        _Type.Value = type

        Update()
    End Sub

    Public Property WithGridCeilingSystem As Boolean
        Get
            Return _Data.WithGridCeilingSystem
        End Get
        Set(value As Boolean)
            _Data.WithGridCeilingSystem = value
        End Set
    End Property

    Public Property X As Double
        Get
            Return _Data.X
        End Get
        Set(value As Double)
            _Data.X = value
        End Set
    End Property

    Public Property Y As Double
        Get
            Return _Data.Y
        End Get
        Set(value As Double)
            _Data.Y = value
        End Set
    End Property

    Public Property WithManualOffset As Boolean
        Get
            Return _Data.WithManualOffset
        End Get
        Set(value As Boolean)
            _Data.WithManualOffset = value
        End Set
    End Property

    Public Property OffsetX As Double
        Get
            Return _Data.OffsetX
        End Get
        Set(value As Double)
            _Data.OffsetX = value
        End Set
    End Property


    Public Property OffsetY As Double
        Get
            Return _Data.OffsetY
        End Get
        Set(value As Double)
            _Data.OffsetY = value
        End Set
    End Property

    Public Property GridType As Integer
        Get
            Return _Data.GridType
        End Get
        Set(value As Integer)
            ' The integer is turned into its decimal string, parsed as a GridType enum member and
            ' converted back to Integer before it is stored.
            _Data.GridType = CInt([Enum].Parse(GetType(GridType), CStr(value)))
        End Set
    End Property

    Public Property Type As DiffuserType
        Get
            Return _Type.Value
        End Get
        Set(value As DiffuserType)
            ' The type is not kept in the data, so changing it raises no data event; Update is
            ' called here to reapply the grid rules.
            _Type.Value = value
            Update()
        End Set
    End Property

    Public Property XMin As Double
        Get
            Return _XMin.Value
        End Get
        Private Set(value As Double)
            _XMin.Value = value
        End Set
    End Property

    Public Property XMax As Double
        Get
            Return _XMax.Value
        End Get
        Private Set(value As Double)
            _XMax.Value = value
        End Set
    End Property

    Public Property YMin As Double
        Get
            Return _YMin.Value
        End Get
        Private Set(value As Double)
            _YMin.Value = value
        End Set
    End Property

    Public Property YMax As Double
        Get
            Return _YMax.Value
        End Get
        Private Set(value As Double)
            _YMax.Value = value
        End Set
    End Property

    Public Property OffsetXMin As Double
        Get
            Return _OffsetXMin.Value
        End Get
        Private Set(value As Double)
            _OffsetXMin.Value = value
        End Set
    End Property

    Public Property OffsetXMax As Double
        Get
            Return _OffsetXMax.Value
        End Get
        Private Set(value As Double)
            _OffsetXMax.Value = value
        End Set
    End Property

    Public Property OffsetYMin As Double
        Get
            Return _OffsetYMin.Value
        End Get
        Private Set(value As Double)
            _OffsetYMin.Value = value
        End Set
    End Property

    Public Property OffsetYMax As Double
        Get
            Return _OffsetYMax.Value
        End Get
        Private Set(value As Double)
            _OffsetYMax.Value = value
        End Set
    End Property
    Private Sub Data_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _Data.PropertyChanged
        ' Forwarded under the same name first; Update then reapplies the rules before DataChanged
        ' is raised.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(e.PropertyName))
        Update()
        RaiseEvent DataChanged(e)
    End Sub

    ''' <summary>
    ''' Writes go through the public setters into the data, so any value it changes is stored
    ''' exactly like a user edit.
    ''' </summary>
    Private Sub Update()
        If Type <> DiffuserType.SlotDiffusers Then
            ' Example: a non-slot diffuser with grid type 1 gets grid type 2; the check below then
            ' passes, and manual offset keeps its value.
            GridType = 2
        End If

        If GridType <> 2 Then
            ' Only reachable for SlotDiffusers, since other types were just forced to grid type 2:
            ' a slot diffuser on grid type 1 loses its manual offset.
            WithManualOffset = False
        End If

    End Sub

End Class
