' Holds an air outlet type in a serializable data contract and reports changes through
' PropertyChanged. The value lives in a ChangeNotifier built with a callback that raises the
' event. Deserialization fills the field without running the constructor, so OnDeserialized
' rebuilds the notifier around the restored value to attach the callback again.
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Data

<Serializable>
<Runtime.Serialization.DataContract>
Public Class AirOutletTypeData
       Implements INotifyPropertyChanged

       ''' <summary>
       ''' Event bei Wertänderung
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       <NonSerialized>
       Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

       ''' <summary>
       ''' This is the only serialized member; the event callback is supplied again after
       ''' deserialization.
       ''' </summary>
       <Runtime.Serialization.DataMember>
       Private _airOutletType As ChangeNotifier(Of AirOutletType)

       Public Property AirOutletType() As AirOutletType
           Get
               ' Reads through the notifier, so the constructor or OnDeserialized must have
               ' created it first.
               Return _airOutletType.Value
           End Get
           Set
               _airOutletType.Value = Value
           End Set
       End Property

       Public Sub New()
           InitData()
       End Sub

       Private Sub InitData()
           ' Forwards whatever property name the notifier passes into PropertyChanged, with this
           ' instance as sender.
           Dim CallBackFunctionAirOutletType As Action(Of String) = Sub(propertyName)
                                                                        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                                    End Sub
           ' Keeps an existing notifier if one is already set.
           If Me._airOutletType Is Nothing Then
               _airOutletType = New ChangeNotifier(Of AirOutletType)(Function() AirOutletType, CallBackFunctionAirOutletType)
           End If
       End Sub

       ''' <summary>
       ''' Allgemeine Initialisierung
       ''' </summary>
       ''' <param name="context"></param>
       <Runtime.Serialization.OnDeserialized>
       Private Sub OnDeserialized(ByVal context As Runtime.Serialization.StreamingContext)
           Dim CallBackFunctionAirOutletType As Action(Of String) = Sub(propertyName)
                                                                        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                                    End Sub
           ' Takes the value from the deserialized notifier so the restored AirOutletType survives
           ' while the callback is reattached.
           _airOutletType = New ChangeNotifier(Of AirOutletType)(Function() AirOutletType, CallBackFunctionAirOutletType, _airOutletType.Value)
       End Sub

       ''' <summary>
       ''' Nothing here
       ''' </summary>
       ''' <param name="context"></param>
       <Runtime.Serialization.OnDeserializing>
       Private Sub OnDeserializing(ByVal context As Runtime.Serialization.StreamingContext)
       End Sub

   End Class 'AirOutletTypeData
