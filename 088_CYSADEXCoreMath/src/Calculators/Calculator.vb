' Defines the abstract base for aerodynamic calculators. It holds a Serie selection that announces
' changes through INotifyPropertyChanged, and volume-flow values in litres per second shown as
' read-only database values in a property grid. Derived classes must list their available series
' and may override the volume-flow properties. Only the Serie setter raises PropertyChanged;
' assigning a volume-flow value notifies no listener, so bound views must re-read it themselves.
Imports System.ComponentModel

Namespace Calculators

    ''' <summary>
    ''' Calculator for aerodynamics data.
    ''' </summary>
    Public MustInherit Class Calculator
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region "Public methods"

        ''' <summary>
        ''' This is protected so derived calculators can raise PropertyChanged for their own
        ''' properties, with this calculator as the sender.
        ''' </summary>
        Protected Sub OnPropertyChanged(args As PropertyChangedEventArgs)
            RaiseEvent PropertyChanged(Me, args)
        End Sub

        ''' <summary>
        ''' Each concrete calculator returns the series it supports.
        ''' </summary>
        Public MustOverride Function GetAvailableSeries() As ICollection(Of String)

#End Region

#Region "Public properties"

        Private _serie As String
        ''' <summary>
        ''' Serie of the aerodynamics data.
        ''' </summary>
        ''' <value>The serie of the aerodynamics data.</value>
        ''' <returns>The serie of the aerodynamics data.</returns>
        <Category("Auswahl"), ParenthesizePropertyName(True), TypeConverter(GetType(SerieTypeConverter))>
        Public Property Serie As String
            Get
                Return _serie
            End Get
            Set(value As String)
                ' The field is assigned before the event fires, so handlers that read Serie see
                ' the new value. The event fires even when the value is unchanged.
                _serie = value
                OnPropertyChanged(New PropertyChangedEventArgs("Serie"))
            End Set
        End Property

        ''' <summary>
        ''' The ReadOnly(True) attribute on these properties only blocks editing in a property grid.
        ''' Code can still assign through the setters.
        ''' </summary>
        Private _VolumeFlowMax As Double
        ''' <summary>
        ''' Max volumeflow in liter/second.
        ''' </summary>
        ''' <value>Max volumeflow in liter/second.</value>
        ''' <returns>Max volumeflow in liter/second.</returns>
        <Category("Datenbankwerte"), DisplayName("VolumeFlowMax [l/s]"), Description("VolumeFlowMax [l/s]"), [ReadOnly](True)>
        Public Overridable Property VolumeFlowMax As Double
            Get
                Return _VolumeFlowMax
            End Get
            Set(value As Double)
                _VolumeFlowMax = value
            End Set
        End Property

        Private _VolumeFlowMin As Double
        <Category("Datenbankwerte"), DisplayName("VolumeFlowMin [l/s]"), Description("VolumeFlowMin [l/s]"), [ReadOnly](True)>
        Public Overridable Property VolumeFlowMin As Double
            Get
                Return _VolumeFlowMin
            End Get
            Set(value As Double)
                _VolumeFlowMin = value
            End Set
        End Property

        Private _VolumeFlowDef As Double
        <Category("Datenbankwerte"), DisplayName("VolumeFlowDef [l/s]"), Description("VolumeFlowDef [l/s]"), [ReadOnly](True)>
        Public Overridable Property VolumeFlowDef As Double
            Get
                Return _VolumeFlowDef
            End Get
            Set(value As Double)
                _VolumeFlowDef = value
            End Set
        End Property

#End Region

    End Class
End Namespace
