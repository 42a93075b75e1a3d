' Collection of room-control input devices that adds collection-wide warnings to those of the base
' collection. Two validation sets are built lazily and cached, and on each access the room's
' IsOutput flag decides which one is returned. Both caches are left out of serialization and are
' disposed with the collection.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Validation
Imports NLog

<Serializable()>
<DataContract()>
Public Class RoomControlInputDataCollection(Of T As RoomControlInputData)
    Inherits RoomControlInputOutputDataCollection(Of T)

#Region "Member"

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(RoomControlInputDataCollection(Of T)).FullName)
    Private Shared ReadOnly LogType As String = "RoomControlInputDataCollection"

    <NonSerialized>
    Private _ValidationsOutput As ValidationCollection
    <NonSerialized>
    Private _ValidationsInput As ValidationCollection

    Private myRessourcesDisposed As Boolean = False

#End Region
#Region "Properties"

    Protected Overrides ReadOnly Property CollectiveValidations As ValidationCollection
        Get
            ' Both sets are built on first access, whichever is returned, and each takes the base
            ' validations as they are at that moment; the lambdas read the current state each time
            ' a validation is evaluated. The output-room set warns when pressure control is on
            ' without exactly one pressure-control device, and when the resultant supply differs
            ' from the required value.
            If _ValidationsOutput Is Nothing Then
                _ValidationsOutput = New ValidationCollection(New IEnumerable(Of Validation)() {
                    DirectCast(MyBase.CollectiveValidations, ValidationCollection).Validations, New Validation() {
                        New Validation(Validation.ValidationType.Warning, {"OnePressureControlInputRequired"}, Function() Not _WizardData.Room.RoomPressureControl OrElse Me.PressureControlDeviceCount = 1, False),
                        New Validation(Validation.ValidationType.Warning, {"ResultantAirSupplyEqualsRequired"}, Function() Me.ResultantAirSupplyExtractEqualsRequired, False)
                    }
                })
            End If
            If _ValidationsInput Is Nothing Then
                ' The other set warns unless this collection or the wizard's input device list
                ' holds at least one item, and unless the supply-air sum reaches the minimum.
                _ValidationsInput = New ValidationCollection(New IEnumerable(Of Validation)() {
                    DirectCast(MyBase.CollectiveValidations, ValidationCollection).Validations, New Validation() {
                        New Validation(Validation.ValidationType.Warning, {"OneOutputRequired"}, Function() Me.Count > 0 OrElse _WizardData.RoomControlInputDevices.Count > 0, False),
                        New Validation(Validation.ValidationType.Warning, {"SumSupplyAirGreaterEqualsMinimum"}, Function() Me.SumExtractSupplyAirGreaterEqualsMinimum, False)
                    }
                })
            End If
            ' Checked on every access, so changing the room's IsOutput flag switches sets without
            ' rebuilding either one.
            If (_WizardData.Room.IsOutput) Then
                Return _ValidationsOutput
            Else
                Return _ValidationsInput
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property PartFieldName As String
        Get
            ' Names handed to the base class; this collection uses the supply-air part and the
            ' input controller.
            Return "AirSupplyPart"
        End Get
    End Property

    Protected Overrides ReadOnly Property ControllerName As String
        Get
            Return "InputController"
        End Get
    End Property

#End Region
#Region "Methoden"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(wizardData As LabControlWizardData)
        MyBase.New(wizardData)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (Not Me.myRessourcesDisposed) Then
                If (disposing) Then
                    Me.myRessourcesDisposed = True

                    MyBase.Dispose(True)

                    ' The cached sets are disposed after the base, then set to Nothing, so the
                    ' getter would build them again on a later access.
                    If _ValidationsOutput IsNot Nothing Then
                        _ValidationsOutput.Dispose()
                    End If
                    If _ValidationsInput IsNot Nothing Then
                        _ValidationsInput.Dispose()
                    End If

                    _ValidationsOutput = Nothing
                    _ValidationsInput = Nothing
                End If
            End If
        Catch ex As System.Exception
            Log.Error(ex)
        End Try
    End Sub
#End Region

End Class
