' Holds the fixed set of additional-function choices for a lab control configuration as shared,
' privately constructed instances. It decides which choices a caller may offer and which one to
' preselect. Values and DefaultValue branch on the system, the control type and the
' room-management state. Both store the fhExists flag they receive in a shared field that
' HasTAMFunction later reads, so HasTAMFunction reflects whichever of the two was called last.
' Description changes on four of the instances are re-raised through one shared event, so a
' listener subscribes once on the class instead of once per instance.
Imports CYSADEX.Core.UI

<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public Class AdditionalFunctionData
    Inherits NamedBaseData

    Public Delegate Sub AnyDescriptionChangedEventHandler(ByVal sender As NamedBaseData)

    ''' <summary>
    ''' Shared, so one handler attached to the class receives changes from every forwarding
    ''' instance; the sender is the instance whose description changed.
    ''' </summary>
    Public Shared Event AnyDescriptionChanged As AnyDescriptionChangedEventHandler

    ''' <summary>
    ''' The Handles clause binds this to the listed WithEvents shared fields, so it only fires for
    ''' instances assigned to those fields by their initializers.
    ''' </summary>
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _LAB.DescriptionChanged, _LAB_RMF.DescriptionChanged, _CLR.DescriptionChanged, _CLR_RMF.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

    ''' <summary>
    ''' Each instance passes name, description key, long description key and signature key to
    ''' NamedBaseData. The constructor is private, so these shared fields are the only instances,
    ''' and the Equals checks below compare against them.
    ''' </summary>
    Private Shared WithEvents _LAB As AdditionalFunctionData _
        = New AdditionalFunctionData("AdditionalFunctionLab", "AdditionalFunctionLab", "Extract air led system (laboratories)", "Lab")

    Private Shared WithEvents _LAB_RMF As AdditionalFunctionData _
        = New AdditionalFunctionData("AdditionalFunctionLabRmf", "AdditionalFunctionLabRmf", "Extract air led system with activated room management function (laboratories)", "LabRmf")

    Private Shared WithEvents _TAM_LAB As AdditionalFunctionData _
        = New AdditionalFunctionData("AdditionalFunctionLabTAMLAB", "AdditionalFunctionLabTAMLAB", "Extract air led system with activated room management function (laboratories)", "TAMLAB")

    Private Shared WithEvents _TAM_CLR As AdditionalFunctionData _
        = New AdditionalFunctionData("AdditionalFunctionLabTAMCLR", "AdditionalFunctionLabTAMCLR", "Supply air led system with activated room management function (clean room)", "TAMCLR")

    Private Shared WithEvents _CLR As AdditionalFunctionData _
        = New AdditionalFunctionData("AdditionalFunctionClr", "AdditionalFunctionClr", "Supply air led system (clean room)", "Clr")

    Private Shared WithEvents _CLR_RMF As AdditionalFunctionData _
            = New AdditionalFunctionData("AdditionalFunctionClrRmf", "AdditionalFunctionClrRmf", "Supply air led system with activated room management function (clean room)", "ClrRmf")

    Public Shared ReadOnly Property LAB As AdditionalFunctionData
        Get
            Return _LAB
        End Get
    End Property
    Public Shared ReadOnly Property LAB_RMF As AdditionalFunctionData
        Get
            Return _LAB_RMF
        End Get
    End Property
    Public Shared ReadOnly Property TAM_LAB As AdditionalFunctionData
        Get
            Return _TAM_LAB
        End Get
    End Property
    Public Shared ReadOnly Property TAM_CLR As AdditionalFunctionData
        Get
            Return _TAM_CLR
        End Get
    End Property
    Public Shared ReadOnly Property CLR As AdditionalFunctionData
        Get
            Return _CLR
        End Get
    End Property
    Public Shared ReadOnly Property CLR_RMF As AdditionalFunctionData
        Get
            Return _CLR_RMF
        End Get
    End Property

    ''' <summary>
    ''' Shared by all instances and overwritten by every Values or DefaultValue call. HasTAMFunction
    ''' reads it, so its answer depends on the order of those calls.
    ''' </summary>
    Private Shared _FHExists As Boolean

    ''' <summary>
    ''' system and controlType must not be Nothing, since Equals is called on them.
    ''' </summary>
    Public Shared ReadOnly Property Values(ByVal system As SystemData,
                                           ByVal controlType As ControlTypeData,
                                           ByVal quantity As Double,
                                           ByVal rmfExists As Boolean,
                                           ByVal fhExists As Boolean,
                                           ByVal current As AdditionalFunctionData) As AdditionalFunctionData()
        Get
            _FHExists = fhExists
            ' Any system other than EASYLAB falls through to the empty array at the end.
            If (system.Equals(SystemData.EASYLAB)) Then
                If (controlType.Equals(ControlTypeData.OUTPUT)) Then
                    ' Both choices are offered only for a quantity of 1 or less, and only when no
                    ' room-management function exists yet or the current selection is already
                    ' LAB_RMF. Example: quantity 1, rmfExists True and current LAB_RMF gives {LAB,
                    ' LAB_RMF}; the same call with current LAB, or with quantity 2, gives {LAB}.
                    If quantity <= 1 AndAlso (Not rmfExists OrElse LAB_RMF.Equals(current)) Then
                        If fhExists Then
                            Return New AdditionalFunctionData() {LAB, LAB_RMF}
                        Else
                            Return New AdditionalFunctionData() {LAB, LAB_RMF}
                        End If
                    Else
                        Return New AdditionalFunctionData() {LAB}
                    End If
                ElseIf (controlType.Equals(ControlTypeData.INPUT)) Then
                    ' Same rule as the OUTPUT branch, applied to CLR and CLR_RMF with CLR_RMF as
                    ' the current selection that keeps both offered.
                    If quantity <= 1 AndAlso (Not rmfExists OrElse CLR_RMF.Equals(current)) Then
                        If fhExists Then
                            Return New AdditionalFunctionData() {CLR, CLR_RMF}
                        Else
                            Return New AdditionalFunctionData() {CLR, CLR_RMF}
                        End If
                    Else
                        Return New AdditionalFunctionData() {CLR}
                    End If
                End If
            End If

            ' An empty array rather than Nothing, so callers can loop over the result without a
            ' null check.
            Return New AdditionalFunctionData() {}
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for any system other than EASYLAB, and also when controlType matches neither
    ''' INPUT nor OUTPUT.
    ''' </summary>
    Public Shared ReadOnly Property DefaultValue(ByVal system As SystemData,
                                                 ByVal controlType As ControlTypeData,
                                                 ByVal rmfExists As Boolean,
                                                 ByVal fhExists As Boolean,
                                                 ByVal context As NamedBaseData.Context) As AdditionalFunctionData
        Get
            _FHExists = fhExists
            If (system.Equals(SystemData.EASYLAB)) Then
                If (controlType.Equals(ControlTypeData.OUTPUT)) Then
                    ' The RMF default is chosen only for an OUTPUT control in the RoomControlInput
                    ' context while no room-management function exists. Example: rmfExists False
                    ' gives LAB_RMF, rmfExists True gives LAB, and any other context gives LAB.
                    If context = NamedBaseData.Context.RoomControlInput Then
                        If Not rmfExists Then
                            If fhExists Then
                                Return LAB_RMF
                            Else
                                Return LAB_RMF
                            End If
                        Else
                            Return LAB
                        End If
                    Else
                        Return LAB
                    End If
                ElseIf (controlType.Equals(ControlTypeData.INPUT)) Then
                    ' Mirrors the OUTPUT branch: an INPUT control in the RoomControlOutput context
                    ' without an existing room-management function defaults to CLR_RMF, otherwise
                    ' CLR.
                    If context = NamedBaseData.Context.RoomControlOutput Then
                        If Not rmfExists Then
                            If fhExists Then
                                Return CLR_RMF
                            Else
                                Return CLR_RMF
                            End If
                        Else
                            Return CLR
                        End If
                    Else
                        Return CLR
                    End If
                End If
            End If

            Return Nothing
        End Get
    End Property


    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub

    ''' <summary>
    ''' True only for the two RMF instances; TAM_LAB and TAM_CLR give False here.
    ''' </summary>
    Public Function HasRmfFunction() As Boolean
        Return Equals(LAB_RMF) OrElse Equals(CLR_RMF)
    End Function

    Public Function HasTAMFunction() As Boolean
        ' Unlike IsTAMSelected, this is also True for any instance when the fhExists argument of
        ' the latest Values or DefaultValue call was True.
        Return Equals(TAM_LAB) OrElse Equals(TAM_CLR) OrElse _FHExists
    End Function

    Public Function IsTAMSelected() As Boolean
        Return Equals(TAM_LAB) OrElse Equals(TAM_CLR)
    End Function
End Class
