' Holds ceiling grid settings: whether a grid ceiling system is used, two Double values X and Y,
' whether a manual offset applies together with OffsetX and OffsetY, and a GridType value. Each
' setting is stored in a ChangeNotifier wired to one action that raises PropertyChanged. InitData
' builds those wrappers from both the constructor and the post-deserialization hook, keeping any
' stored values.
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core

<Serializable, DataContract>
Public Class GridCeilingSystemData
    Implements INotifyPropertyChanged
    <NonSerialized> Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region " Fields "
    <DataMember> Private _WithGridCeilingSystem As ChangeNotifier(Of Boolean)
    <DataMember> Private _X As ChangeNotifier(Of Double)
    <DataMember> Private _Y As ChangeNotifier(Of Double)
    <DataMember> Private _WithManualOffset As ChangeNotifier(Of Boolean)
    <DataMember> Private _OffsetX As ChangeNotifier(Of Double)
    <DataMember> Private _OffsetY As ChangeNotifier(Of Double)
    ''' <summary>
    ''' The wrapper is generic over GridType, which is declared outside this file. When it is built
    ''' without a starting value, its initial content is whatever ChangeNotifier provides.
    ''' </summary>
    <DataMember> Private _GridType As ChangeNotifier(Of GridType)
#End Region

#Region " Properties "

    ''' <summary>
    ''' The two flags are stored independently of the values they accompany. Each setter touches
    ''' only its own wrapper, so clearing WithManualOffset leaves OffsetX and OffsetY as they were,
    ''' and clearing WithGridCeilingSystem leaves X, Y and GridType unchanged.
    ''' </summary>
    Public Property WithGridCeilingSystem As Boolean
        Get
            Return _WithGridCeilingSystem.Value
        End Get
        Set(ByVal value As Boolean)
            _WithGridCeilingSystem.Value = value
        End Set
    End Property

    Public Property WithManualOffset As Boolean
        Get
            Return _WithManualOffset.Value
        End Get
        Set(ByVal value As Boolean)
            _WithManualOffset.Value = value
        End Set
    End Property

    Public Property X As Double
        Get
            Return _X.Value
        End Get
        Set(ByVal value As Double)
            _X.Value = value
        End Set
    End Property

    Public Property Y As Double
        Get
            Return _Y.Value
        End Get
        Set(ByVal value As Double)
            _Y.Value = value
        End Set
    End Property

    Public Property OffsetX As Double
        Get
            Return _OffsetX.Value
        End Get
        Set(ByVal value As Double)
            _OffsetX.Value = value
        End Set
    End Property

    Public Property OffsetY As Double
        Get
            Return _OffsetY.Value
        End Get
        Set(ByVal value As Double)
            _OffsetY.Value = value
        End Set
    End Property


    Public Property GridType As GridType
        Get
            Return _GridType.Value
        End Get
        Set(ByVal value As GridType)
            _GridType.Value = value
        End Set
    End Property

#End Region

#Region " Construction "
    Public Sub New()
        InitData()
    End Sub

    ''' <summary>
    ''' A Nothing field receives a new wrapper, and an existing field is replaced by one seeded with
    ''' its stored Value. For example, after a restore with OffsetX equal to 20, the Else branch
    ''' creates a notifier that starts at 20. A single action is shared by all seven wrappers.
    ''' </summary>
    Private Sub InitData()
        Dim action As Action(Of String) = Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        If _WithGridCeilingSystem Is Nothing Then
            _WithGridCeilingSystem = New ChangeNotifier(Of Boolean)(Function() WithGridCeilingSystem, action)
        Else
            _WithGridCeilingSystem = New ChangeNotifier(Of Boolean)(Function() WithGridCeilingSystem, action, _WithGridCeilingSystem.Value)
        End If

        If _WithManualOffset Is Nothing Then
            _WithManualOffset = New ChangeNotifier(Of Boolean)(Function() WithManualOffset, action)
        Else
            _WithManualOffset = New ChangeNotifier(Of Boolean)(Function() WithManualOffset, action, _WithManualOffset.Value)
        End If

        If _X Is Nothing Then
            _X = New ChangeNotifier(Of Double)(Function() X, action)
        Else
            _X = New ChangeNotifier(Of Double)(Function() X, action, _X.Value)
        End If

        If _Y Is Nothing Then
            _Y = New ChangeNotifier(Of Double)(Function() Y, action)
        Else
            _Y = New ChangeNotifier(Of Double)(Function() Y, action, _Y.Value)
        End If

        If _OffsetX Is Nothing Then
            _OffsetX = New ChangeNotifier(Of Double)(Function() OffsetX, action)
        Else
            _OffsetX = New ChangeNotifier(Of Double)(Function() OffsetX, action, _OffsetX.Value)
        End If

        If _OffsetY Is Nothing Then
            _OffsetY = New ChangeNotifier(Of Double)(Function() OffsetY, action)
        Else
            _OffsetY = New ChangeNotifier(Of Double)(Function() OffsetY, action, _OffsetY.Value)
        End If

        If _GridType Is Nothing Then
            ' Me.GridType points the lambda at the property. The bare name GridType is also the
            ' type used in the generic argument, and the qualifier keeps the two apart.
            _GridType = New ChangeNotifier(Of GridType)(Function() Me.GridType, action)
        Else
            _GridType = New ChangeNotifier(Of GridType)(Function() Me.GridType, action, _GridType.Value)
        End If

    End Sub

    ''' <summary>
    ''' Called by the serializer after the fields are filled, because New is not run on that path.
    ''' It reconnects every wrapper to this instance's event.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        InitData()
    End Sub

#End Region
End Class
