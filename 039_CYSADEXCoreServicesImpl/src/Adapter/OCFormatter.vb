' Adapts the displayed text of an order-code signature to the current system of units, choosing by
' its parent's segment format. Each instance subscribes OnSystemOfUnitsChanged through the
' notification service when it is created, raises SettingsChanged when that message arrives, and
' unsubscribes in Dispose. AdaptPresentation routes unit-only formats to AdaptUnitPresentation,
' which writes just the unit label. It routes value formats to AdaptValuePresentation, which also
' sets the parent's Unit and converts the value. SystemOfUnits returns the value set here unless
' it is None, in which case it reads the settings.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC

Namespace Adapter
<Serializable>
<DataContract>
Partial Public Class OCFormatter
    Implements IOCFormatter, IDisposable

    Private RessourcesDisposed As Boolean = False

    ''' <summary>
    ''' This needs an INotificationService registered in the service locator; Dispose is the
    ''' counterpart that removes this subscription.
    ''' </summary>
    Public Sub New()
        Dim msgService As INotificationService
        msgService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()
        msgService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
    End Sub


    Public Sub AdaptPresentation(ByVal sig As Model.IOC.ISignature, ByVal presentation As String, ByVal wert As String) Implements IOCFormatter.AdaptPresentation
        Try
            ' Both distance pairs map to millimetres and the torque format to Torque; any other
            ' SegmentFormat leaves sig unchanged. An exception in any step ends the method without
            ' reaching the caller, so the parent's Unit may already be set while the presentation
            ' is not.
            Select Case sig.Parent.SegmentFormat

                Case Model.Enumeration.OptionUnitFormat.DefaultUnits
                    AdaptUnitPresentation(sig, Tools.Interchange.clsUnits.eUnit.DistanceMilliMeter)
                Case Model.Enumeration.OptionUnitFormat.DefaultUnitsWithValue
                    AdaptValuePresentation(sig, wert, Tools.Interchange.clsUnits.eUnit.DistanceMilliMeter)
                Case Model.Enumeration.OptionUnitFormat.DefaultDiameterUnits
                    AdaptUnitPresentation(sig, Tools.Interchange.clsUnits.eUnit.DistanceMilliMeter)
                Case Model.Enumeration.OptionUnitFormat.DefaultDiameterUnitsWithValue
                    AdaptValuePresentation(sig, wert, Tools.Interchange.clsUnits.eUnit.DistanceMilliMeter)
                Case Model.Enumeration.OptionUnitFormat.TorqueSpringControlUnitFormat
                    AdaptValuePresentation(sig, wert, Tools.Interchange.clsUnits.eUnit.Torque)
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The parent's Unit is set before parsing, so an empty or unparsable wert such as "abc"
    ''' changes the unit but keeps the old presentation.
    ''' </summary>
    Private Shared Sub AdaptValuePresentation(ByVal sig As Model.IOC.ISignature, ByVal wert As String, ByVal eunit As Tools.Interchange.clsUnits.eUnit)
        Dim nUnits As Tools.Interchange.clsUnits
        nUnits = New Tools.Interchange.clsUnits(CrossPlatform.Transporters.SettingsTransporter.GetSystemOfUnitsShortCut)
        sig.Parent.Unit = Service.ConfigService.GetInstance().GetUnitFromPresentation(nUnits.Unit(eunit))
        Dim val As Double
        ' Double.TryParse uses the current culture, so the decimal separator depends on the
        ' machine's settings.
        If Not String.IsNullOrEmpty(wert) AndAlso Double.TryParse(wert, val) Then
            ' The cast requires sig to be a concrete Signature; any other ISignature throws
            ' InvalidCastException here, which AdaptPresentation catches.
            DirectCast(sig, CYSADEX.Core.Model.OC.Signature).SetPresentation(nUnits.DisplayValue(val, eunit))
        End If
    End Sub

    ''' <summary>
    ''' Unlike AdaptValuePresentation, this leaves the parent's Unit untouched and writes only the
    ''' unit label.
    ''' </summary>
    Private Shared Sub AdaptUnitPresentation(ByVal sig As Model.IOC.ISignature, ByVal eunit As Tools.Interchange.clsUnits.eUnit)
        Dim nUnits As Tools.Interchange.clsUnits
        nUnits = New Tools.Interchange.clsUnits(CrossPlatform.Transporters.SettingsTransporter.GetSystemOfUnitsShortCut)
        DirectCast(sig, CYSADEX.Core.Model.OC.Signature).SetPresentation(nUnits.Unit(eunit))
    End Sub

    <NonSerialized>
    Public Event SettingsChanged()

    ''' <summary>
    ''' None means no override, so the getter falls back to the settings; setting None again
    ''' restores that fallback.
    ''' </summary>
    Private _SystemOfUnits As CYSADEXGlobalization.CYSADEXSystemOfUnits = CYSADEXGlobalization.CYSADEXSystemOfUnits.None

    ''' <summary>
    ''' The system of units set here, else the one of the settings.
    ''' </summary>
    Public Overridable Property SystemOfUnits As CYSADEXGlobalization.CYSADEXSystemOfUnits Implements IOCFormatter.SystemOfUnits
        Get
            If _SystemOfUnits <> CYSADEXGlobalization.CYSADEXSystemOfUnits.None Then Return _SystemOfUnits
            Return CrossPlatform.Transporters.SettingsTransporter.GetSystemOfUnits()
        End Get
        Set(value As CYSADEXGlobalization.CYSADEXSystemOfUnits)
            _SystemOfUnits = value
        End Set
    End Property

    ''' <summary>
    ''' The selection stays as it is: only the presentations depend on the system of units, and
    ''' AdaptPresentation sets them.
    ''' </summary>
    Public Overridable Sub AdaptSelection(ByVal opt As Model.IOC.IOrderCodeOption) Implements IOCFormatter.AdaptSelection
    End Sub

    Private Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)

        ' The message's content is not read; handlers of SettingsChanged are only told that
        ' something changed.
        RaiseEvent SettingsChanged()
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' When disposing is False, the service is not touched; in either case the flag ends up
        ' True, so later calls skip the unsubscribe.
        If Not Me.RessourcesDisposed Then
            If disposing Then
                Dim msgService As INotificationService
                msgService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()
                If Not (msgService Is Nothing) Then
                    msgService.RemoveSubscriber(Me)
                End If
            End If
        End If
        Me.RessourcesDisposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
End Namespace
