Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Validation
Imports System
Imports System.ComponentModel
Imports [Namespace] = NLog

''' <summary>
''' Base Databinding for LabControl Wizards
''' </summary>
''' <summary>
''' Keeps the device functions of the room's input or output devices in step with the room
''' pressure control setting.
''' </summary>
Public Class WizardPanelDatabinding
    Inherits TabbedPanelDatabinding

#Region "Fields"
    ''' <summary>
    ''' The LabControlWizard data
    ''' </summary>
    Private _WizardData As LabControlWizardData

    ''' <summary>
    ''' The Room data
    ''' </summary>
    Private WithEvents _RoomData As RoomData


#End Region

#Region "Constructors"

    ''' <summary>
    ''' Create new databinding object for the given wizard data
    ''' </summary>
    ''' <param name="wizard"></param>
    Public Sub New(ByVal wizard As LabControlWizardData)
        MyBase.New(DirectCast(wizard, ITabbedData))
        _WizardData = wizard
        ' Assigning the WithEvents field hooks OnRoomDataChanged, so room property changes are
        ' handled from construction on.
        _RoomData = wizard.Room
    End Sub

    ''' <summary>
    ''' Handles property changes on RoomData.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub OnRoomDataChanged(sender As Object, e As PropertyChangedEventArgs) Handles _RoomData.PropertyChanged
        ' Matching is by exact property name string, so renaming RoomPressureControl on
        ' RoomData silently stops this handler.
        Select Case e.PropertyName
            Case "RoomPressureControl"
                ApplyRoomPressureControlChanges()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Handles the room pressure control changes.
    ''' </summary>
    Private Sub ApplyRoomPressureControlChanges()
        ' The devices adjusted are those opposite the control type: output devices for INPUT,
        ' input devices otherwise.
        If ControlTypeData.INPUT.Equals(_WizardData.Room.ControlType) Then
            ApplyRoomPressureControlChangesGeneric(Of RoomControlInputOutputDataCollection(Of RoomControlOutputData), RoomControlOutputData)(_WizardData.RoomControlOutputDevices)
        Else
            ApplyRoomPressureControlChangesGeneric(Of RoomControlInputOutputDataCollection(Of RoomControlInputData), RoomControlInputData)(_WizardData.RoomControlInputDevices)
        End If
    End Sub

    ''' <summary>
    ''' Handles the room pressure control changes.
    ''' </summary>
    ''' <param name="devices"></param>
    Private Sub ApplyRoomPressureControlChangesGeneric(Of C As {RoomControlInputOutputDataCollection(Of D)}, D As {AbstractRoomControlInputOutputData})(devices As C)
        If _WizardData.Room.RoomPressureControl Then
            ' When switched on, only a single device gets a function; with zero or several
            ' devices nothing changes. EASYLAB gets PC, other systems PS.
            If devices.Count = 1 Then
                devices(0).DeviceFunction = If(SystemData.EASYLAB.Equals(_WizardData.Room.System), DeviceFunctionData.PC, DeviceFunctionData.PS)
            End If
        Else
            ' When switched off, every device is reset: RE only for EASYLAB with INPUT control
            ' type, RS in all other cases.
            For Each device In devices
                If SystemData.EASYLAB.Equals(_WizardData.Room.System) AndAlso ControlTypeData.INPUT.Equals(_WizardData.Room.ControlType) Then
                    device.DeviceFunction = DeviceFunctionData.RE
                Else
                    device.DeviceFunction = DeviceFunctionData.RS
                End If
            Next
        End If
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
                    ' The flag is set before any disposal step, so a repeated call does
                    ' nothing even if a later step throws.
                    myRessourcesDisposed = True
                    MyBase.Dispose()
                    If _WizardData IsNot Nothing Then
                        _WizardData.Dispose()
                    End If

                    If _RoomData IsNot Nothing Then
                        _RoomData.Dispose()
                    End If

                    ' call syncronized databindings
                    _WizardData = Nothing
                    ' Setting the WithEvents field to Nothing also detaches the
                    ' PropertyChanged handler.
                    _RoomData = Nothing
                End If
            End If
        Catch ex As Exception
            ' Exceptions are logged and not rethrown, so Dispose never fails for the caller.
            Log.Error(ex)
        End Try
    End Sub

#End Region

#Region "Logging"

    ''' <summary>
    ''' The logger
    ''' </summary>
    Private Shared ReadOnly Log As [Namespace].ILogger = [Namespace].LogManager.GetLogger(GetType(WizardPanelDatabinding).FullName)

    ''' <summary>
    ''' Type name
    ''' </summary>
    Private Shared ReadOnly LogType As String = "WizardPanelDatabinding"

#End Region

End Class
