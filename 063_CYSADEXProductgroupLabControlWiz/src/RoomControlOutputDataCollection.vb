' Collection of room-control output devices that extends the base collection's validations with
' extract-air warnings. As in the input collection, two validation sets are built and cached on
' first access, and the room's IsOutput flag picks one. The output-room set also checks every fume
' cupboard's diversity factor through IsDiversityFactorInRange. Both caches are left out of
' serialization and are disposed with the collection.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Validation
Imports NLog

<Serializable()>
<DataContract()>
Public Class RoomControlOutputDataCollection(Of T As RoomControlOutputData)
    Inherits RoomControlInputOutputDataCollection(Of T)

#Region "Member"

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(RoomControlOutputDataCollection(Of T)).FullName)
    Private Shared ReadOnly LogType As String = "RoomControlOutputDataCollection"

    <NonSerialized>
    Private _ValidationsOutput As ValidationCollection
    <NonSerialized>
    Private _ValidationsInput As ValidationCollection
    Private myRessourcesDisposed As Boolean = False

#End Region
#Region "Properties"

    Protected Overrides ReadOnly Property CollectiveValidations As ValidationCollection
        Get
            ' The output-room set warns when any fume cupboard's diversity factor is out of range,
            ' or when the extract-air sum is below the minimum.
            If _ValidationsOutput Is Nothing Then
                _ValidationsOutput = New ValidationCollection(New IEnumerable(Of Validation)() {
                    DirectCast(MyBase.CollectiveValidations, ValidationCollection).Validations,
                    New Validation() {
                        New Validation(Validation.ValidationType.Warning, {"DiversityFactorOutOfRange"}, Function() Me.IsDiversityFactorInRange, False),
                        New Validation(Validation.ValidationType.Warning, {"SumExtractAirGreaterEqualsMinimum"}, Function() Me.SumExtractSupplyAirGreaterEqualsMinimum, False)
                    }})
            End If

            ' The other set warns when the wizard has no output devices, when pressure control is
            ' on and the pressure-control device count is not exactly one (0 and 2 both warn), and
            ' when the resultant extract differs from the required value.
            If _ValidationsInput Is Nothing Then
                _ValidationsInput = New ValidationCollection(New IEnumerable(Of Validation)() {
                    DirectCast(MyBase.CollectiveValidations, ValidationCollection).Validations,
                    New Validation() {
                        New Validation(Validation.ValidationType.Warning, {"OneOutputRequired"}, Function() _WizardData.RoomControlOutputDevices.Count > 0, False),
                        New Validation(Validation.ValidationType.Warning, {"OnePressureControlOutputRequired"}, Function() Not _WizardData.Room.RoomPressureControl OrElse Me.PressureControlDeviceCount = 1, False),
                        New Validation(Validation.ValidationType.Warning, {"ResultantAirExtractEqualsRequired"}, Function() Me.ResultantAirSupplyExtractEqualsRequired, False)
                    }})
            End If

            ' Evaluated on every access, so the returned set follows the room's current IsOutput
            ' flag.
            If (_WizardData.Room.IsOutput) Then
                Return _ValidationsOutput
            Else
                Return _ValidationsInput
            End If

        End Get
    End Property

    Protected Overrides ReadOnly Property PartFieldName As String
        Get
            ' Names handed to the base class; this collection uses the extract-air part and the
            ' output controller.
            Return "AirExtractPart"
        End Get
    End Property

    Protected Overrides ReadOnly Property ControllerName As String
        Get
            Return "OutputController"
        End Get
    End Property

    Public Overridable ReadOnly Property IsDiversityFactorInRange As Boolean
        Get
            ' Stops at the first fume cupboard out of range; with no fume cupboards the result is
            ' True.
            For Each item As FumeCupboardData In Me._WizardData.FumeCupboards
                If Not item.IsDiversityFactorInRange Then
                    Return False
                End If
            Next
            Return True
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

                    ' The cached sets are disposed after the base and then set to Nothing, so a
                    ' later access builds them again.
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
