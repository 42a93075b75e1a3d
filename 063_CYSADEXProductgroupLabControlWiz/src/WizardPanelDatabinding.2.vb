' Wizard panel binding that watches the wizard's room for a change to RoomPressureControl and then
' resets the device functions of the room control devices. The room's control type chooses the
' collection: a room with the Input control type updates its output devices, and any other room
' updates its input devices. Dispose also disposes the wizard and room that were passed to the
' constructor.
Imports CYSADEX.Core.Forms.Validation
Imports NLog
Imports System.ComponentModel

Public Class WizardPanelDatabinding
    Inherits TabbedPanelDatabinding

#Region "Consts"
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(WizardPanelDatabinding).FullName)
    Private Shared ReadOnly LogType As String = "WizardPanelDatabinding"
#End Region

#Region "private member"
    Private _WizardData As LabControlWizardData
    ''' <summary>
    ''' WithEvents is what lets the Handles clause wire up OnRoomDataChanged. Setting this field to
    ''' Nothing in Dispose detaches that handler.
    ''' </summary>
    Private WithEvents _RoomData As RoomData
    Private myRessourcesDisposed As Boolean = False
#End Region

#Region "Construction and Destruction"

    Public Sub New(ByVal wizard As LabControlWizardData)
        MyBase.New(wizard)
        Me._WizardData = wizard
        Me._RoomData = wizard.Room
    End Sub

#End Region

#Region "methods"
    Private Sub OnRoomDataChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _RoomData.PropertyChanged
        Select Case e.PropertyName
            ' Only this property name triggers any work. Changes to other room properties are
            ' ignored.
            Case "RoomPressureControl"
                ApplyRoomPressureControlChanges()
            Case Else
        End Select
    End Sub

    Private Sub ApplyRoomPressureControlChanges()
        If ControlTypeData.INPUT.Equals(_WizardData.Room.ControlType) Then
            ApplyRoomPressureControlChangesGeneric(Of RoomControlInputOutputDataCollection(Of RoomControlOutputData), RoomControlOutputData)(_WizardData.RoomControlOutputDevices)
        Else
            ApplyRoomPressureControlChangesGeneric(Of RoomControlInputOutputDataCollection(Of RoomControlInputData), RoomControlInputData)(_WizardData.RoomControlInputDevices)
        End If
    End Sub

    Private Sub ApplyRoomPressureControlChangesGeneric(Of C As RoomControlInputOutputDataCollection(Of D), D As AbstractRoomControlInputOutputData)(ByVal devices As C)
        ' Room pressure control changed and no device override -> apply for all devices
        If _WizardData.Room.RoomPressureControl Then
            ' If only one controller, set DF to Pressure
            Dim devicesCount As Int32 = devices.Count
            ' When pressure control is on, a collection with zero or two or more devices is left
            ' as it is, so their existing functions are kept.
            If devicesCount = 1 Then
                Dim deviceFunction As DeviceFunctionData
                ' PRIO I: EasyLab -> PC (main device way)
                ' PRIO II: all other systems -> PS (pressure way)
                If Not SystemData.EASYLAB.Equals(_WizardData.Room.System) Then
                    deviceFunction = DeviceFunctionData.PS
                Else
                    deviceFunction = DeviceFunctionData.PC
                End If
                ' Index 0 exists because the count was just checked to be 1. Example: a single
                ' device in an EasyLab room gets PC, and a single device in a room of any other
                ' system gets PS.
                CType(devices(0), AbstractDeviceFunctionData).DeviceFunction = deviceFunction
            End If
        Else
            ' If pressure control is disabled -> set all to RS
            For Each device As AbstractRoomControlInputOutputData In devices
                ' PRIO I: EasyLab & Input device -> RE
                ' PRIO II: all other systems / device function -> RS
                If SystemData.EASYLAB.Equals(_WizardData.Room.System) AndAlso ControlTypeData.INPUT.Equals(_WizardData.Room.ControlType) Then
                    device.DeviceFunction = DeviceFunctionData.RE
                Else
                    device.DeviceFunction = DeviceFunctionData.RS
                End If
            Next
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If (disposing) Then
                    myRessourcesDisposed = True
                    ' The base is disposed first, then the wizard and the room. The flag is set
                    ' before any of this, so a re-entrant call does nothing, and exceptions are
                    ' logged rather than rethrown.
                    MyBase.Dispose()
                    If Not Nothing Is _WizardData Then
                        _WizardData.Dispose()
                    End If
                    If Not Nothing Is _RoomData Then
                        _RoomData.Dispose()
                    End If
                    Me._WizardData = Nothing
                    Me._RoomData = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
