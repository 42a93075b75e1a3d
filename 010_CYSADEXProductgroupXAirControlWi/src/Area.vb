' Holds one area of an installation: a named, numbered group of zones with a zone master, three
' area-wide accessory flags and a keyed set of chosen accessory entries. The DataMember marks sit
' on the private fields, not on the public properties that wrap them, so the data contract
' serializer stores the fields directly. HasData walks the zones to tell whether anything has been
' picked for the area. The nested class pairs a signature string with one chosen accessory record
' and serves as the value type of the AreaFunctions dictionary.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.LabControl.Accessories.Data

<Serializable, DataContract()>
Public Class Area


    ''' <summary>
    ''' Starts each new area with an empty AreaFunctions dictionary. The data contract serializer
    ''' does not run this constructor when it reads an area back, so after loading the dictionary
    ''' holds whatever was stored.
    ''' </summary>
    Public Sub New()

        _AreaFunctions = New Dictionary(Of String, Area.SelectedXAirAccessoriesData)

    End Sub

    Public Property XAIRPCASE230V() As Boolean
        Get
            Return _XAIRPCASE230V
        End Get
        Set(value As Boolean)
            _XAIRPCASE230V = value
        End Set
    End Property

    Public Property CentralOutdoorTemperatureSensor() As Boolean
        Get
            Return _CentralOutdoorTemperatureSensor
        End Get
        Set(value As Boolean)
            _CentralOutdoorTemperatureSensor = value
        End Set
    End Property

    Public Property CentralWaterTemperatureSensor() As Boolean
        Get
            Return _CentralWaterTemperatureSensor
        End Get
        Set(value As Boolean)
            _CentralWaterTemperatureSensor = value
        End Set
    End Property

    Public Property AreaFunctions() As System.Collections.Generic.Dictionary(Of String, Area.SelectedXAirAccessoriesData)
        Get
            Return _AreaFunctions
        End Get
        Set(value As Dictionary(Of String, SelectedXAirAccessoriesData))
            _AreaFunctions = value
        End Set
    End Property

    Public Property AreaName() As String
        Get
            Return _AreaName
        End Get
        Set(value As String)
            _AreaName = value
        End Set
    End Property

    Public Property AreaNumber() As Integer
        Get
            Return _AreaNumber
        End Get
        Set(value As Integer)
            _AreaNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when at least one zone has any supply or exhaust volume flow controllers,
    ''' operation units or sensors, or has the zone module cover or installation case flag set. The
    ''' loop visits every zone even after a hit, and an area with no zones gives False. Example:
    ''' zone A empty and zone B holding one sensor gives True.
    ''' </summary>
    Public Function HasData() As Boolean
        Dim retVal As Boolean = False

        For Each z As Zone In Me.Zones
            If (z.MyDataBindingSupply.VolumeFlowControllersNew.Count > 0) OrElse
             (z.MyDataBindingExhaust.VolumeFlowControllersNew.Count > 0) OrElse
             (z.XAirOperationUnits.Count > 0) OrElse
             (z.XAirSensors.Count > 0) OrElse
             (z.ZoneModuleCoverXAIRZMOCOVER) OrElse
             (z.InstallationCaseXAIRPCASE230V) Then
                retVal = True
            End If
        Next

        Return retVal
    End Function


    Public Property Zones() As List(Of Zone)
        Get
            Return _Zones
        End Get
        Set(value As List(Of Zone))
            _Zones = value
        End Set
    End Property

    Public Property ZoneMaster() As ZoneMaster
        Get
            Return _ZoneMaster
        End Get
        Set(value As ZoneMaster)
            _ZoneMaster = value
        End Set
    End Property

#Region " private variables "

    <DataMember()> Private _AreaName As String = String.Empty
    <DataMember()> Private _AreaNumber As Integer = 0
    <DataMember()> Private _Zones As New List(Of Zone)

    <DataMember()> Private _ZoneMaster As New ZoneMaster

    ''' <summary>
    ''' This field is Protected rather than Private, so derived classes can reach the dictionary
    ''' without going through the property.
    ''' </summary>
    <DataMember()> Protected _AreaFunctions As Dictionary(Of String, SelectedXAirAccessoriesData)


    ''' <summary>
    ''' Instances are the values stored in AreaFunctions, each pairing a Signatur string with one
    ''' accessory data record.
    ''' </summary>
    <Serializable(), DataContract()>
    Public Class SelectedXAirAccessoriesData
        <DataMember()> Public Property Signatur() As String
            Get
                Return _Signatur
            End Get
            Set(value As String)
                _Signatur = value
            End Set
        End Property
        Private _Signatur As String
        ''' <summary>
        ''' Stored under the name "bb", which stays compatible with saved data.
        ''' </summary>
        <DataMember(Name:="bb")> Public Property SelectedXAirAccessoriesData() As LabControlAccessoriesData
            Get
                Return _SelectedXAirAccessoriesData
            End Get
            Set(value As LabControlAccessoriesData)
                _SelectedXAirAccessoriesData = value
            End Set
        End Property
        Private _SelectedXAirAccessoriesData As LabControlAccessoriesData

    End Class
    <DataMember()> Private _CentralOutdoorTemperatureSensor As Boolean = False
    <DataMember()> Private _CentralWaterTemperatureSensor As Boolean = False
    <DataMember()> Private _XAIRPCASE230V As Boolean = False
#End Region

End Class
