Imports System
Imports System.Runtime.Serialization
Imports [Namespace] = NLog

''' <summary>
''' Device function data that also stores where the control panel adapter sits. With
''' DataContract serialisation only members marked DataMember are written.
''' </summary>
<Serializable>
<DataContract>
Public MustInherit Class AbstractControlPanelAdapterData
    Inherits AbstractDeviceFunctionData

#Region "Fields"
    ''' <summary>
    ''' Location of the adapter
    ''' </summary>
    ''' <remarks>Possible values: IN_ROOM, IN_CONTROL_PANEL(only Lab for this), WITHOUT_ADAPTER</remarks>
    <DataMember>
    Private _ControlPanelAdapter As ControlPanelData = Nothing
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Creates ControlPanelAdapterData for the given room
    ''' </summary>
    ''' <param name="room">Room that holds this DeviceFunction</param>
    Public Sub New(ByVal room As RoomData, ByVal dfContext As NamedBaseData.Context, ByVal cpContext As NamedBaseData.Context, ByVal pressureControllerExists As Boolean)
        MyBase.New(room, dfContext, pressureControllerExists)
        ' Runs after the base constructor and starts from the default for the room's system,
        ' the same value the databinding reports when no item is selected. The room must not
        ' be Nothing.
        ControlPanelAdapter = ControlPanelAdapterData.DefaultValue(room.System)
    End Sub


#End Region

#Region "Dispose"

    ' Dispose() 
    Private myRessourcesDisposed As Boolean = False

    ''' <summary>
    ''' Dispose container.
    ''' </summary>
    ''' <param name="disposing">flag indicating if call is done by dispose.</param>
    ''' <remarks>Override.</remarks>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If disposing Then
                    ' The flag is set first, so a second Dispose call is a no-op even if the
                    ' base disposal throws.
                    myRessourcesDisposed = True
                    MyBase.Dispose(True)
                    _ControlPanelAdapter = Nothing
                End If
            End If
        Catch ex As Exception
            ' Errors during disposal are logged and swallowed.
            Log.Error(ex)
        End Try
    End Sub

#End Region

#Region "Logging"

    ''' <summary>
    ''' The logger
    ''' </summary>
    Private Shared ReadOnly Log As [Namespace].ILogger = [Namespace].LogManager.GetLogger(GetType(AbstractControlPanelAdapterData).FullName)

    ''' <summary>
    ''' Type name for logging data
    ''' </summary>
    Private Shared ReadOnly LogTypeName As String = "AbstractControlPanelAdapterData"

#End Region

End Class
