' Base class for device-function data that also carries a control panel adapter assignment. It is
' marked for both binary and data-contract serialization. The constructor passes the room, the
' device-function context and the pressure-controller flag to the base class, then assigns the
' default adapter for the room's system. Dispose releases the base once and drops the adapter
' reference.
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports NLog
Imports CYSADEX.Core.Services
''' <summary>
''' Abstract class for Generic Adapter regarding control panel adapter
''' </summary>
<Serializable()>
<DataContract()>
Public MustInherit Class AbstractControlPanelAdapterData
    Inherits AbstractDeviceFunctionData

#Region "consts"
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AbstractControlPanelAdapterData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractControlPanelAdapterData"
#End Region

#Region "private member"
    ''' <summary>
    ''' Only this field is marked DataMember, so the adapter assignment is included in data-contract
    ''' serialization and the dispose flag is not.
    ''' </summary>
    <DataMember()>
    Private _ControlPanelAdapter As ControlPanelData = Nothing
    Private myRessourcesDisposed As Boolean = False
#End Region

#Region "Construction and Destruction"
    Public Sub New(ByVal room As RoomData, ByVal dfContext As NamedBaseData.Context, ByVal cpContext As NamedBaseData.Context, ByVal pressureControllerExists As Boolean)
        MyBase.New(room, dfContext, pressureControllerExists)
        Me.ControlPanelAdapter = ControlPanelAdapterData.DefaultValue(room.System)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' The flag is set before the base dispose runs, so a repeated call does nothing. A
            ' call with disposing False releases nothing and leaves the flag unset. Any exception
            ' is logged instead of being rethrown.
            If Not myRessourcesDisposed Then
                If disposing Then
                    myRessourcesDisposed = True
                    MyBase.Dispose(True)
                    Me._ControlPanelAdapter = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub
#End Region

End Class
