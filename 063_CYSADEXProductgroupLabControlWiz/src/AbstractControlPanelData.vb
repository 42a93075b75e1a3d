' Base class for serializable device-function data that also holds a control panel. The panel is
' stored as a data member and set in the constructor from the default for the room's system.
' Changes to the panel go through its property, which reports them with SetDirty. Disposal
' releases the base state first and then drops the panel reference.
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.LabControl.Data.Enums

<Serializable(), DataContract()>
Public MustInherit Class AbstractControlPanelData
    Inherits AbstractDeviceFunctionData

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AbstractControlPanelData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractControlPanelData"

    <DataMember()>
    Private _ControlPanel As ControlPanelData = Nothing

    Public Property ControlPanel As ControlPanelData
        Get
            Return _ControlPanel
        End Get
        Set(value As ControlPanelData)
            ' The field is assigned and flagged dirty only on a real change. Nothing over Nothing,
            ' or a value equal to the current one, leaves the dirty state untouched.
            If (value Is Nothing AndAlso _ControlPanel IsNot Nothing) OrElse (value IsNot Nothing AndAlso Not value.Equals(_ControlPanel)) Then
                _ControlPanel = value
                SetDirty(NameOf(ControlPanel))
            End If
        End Set
    End Property

    Public Sub New(ByVal room As RoomData, dfContext As NamedBaseData.Context, cpContext As NamedBaseData.Context, pressureControllerExists As Boolean)
        MyBase.New(room, dfContext, pressureControllerExists)
        ' This assignment goes through the setter, and the field starts as Nothing, so a
        ' non-Nothing default counts as a change and is flagged dirty.
        Me.ControlPanel = ControlPanelData.DefaultValue(room.System, cpContext)
    End Sub

#Region " Destructor IDisposable Support (dispose damage ressources)"
    Private myRessourcesDisposed As Boolean = False

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Any error during disposal is logged and not rethrown.
        Try
            If Not Me.myRessourcesDisposed Then
                If disposing Then

                    ' remove all references from unmanaged ressources and local variables
                    Me.myRessourcesDisposed = True

                    MyBase.Dispose(True)

                    _ControlPanel = Nothing

                End If
            Else
                'already disposed - nothing to do here
            End If

        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub
#End Region

End Class
