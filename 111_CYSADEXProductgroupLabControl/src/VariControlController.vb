''' <summary>
''' Holds one controller choice as seven strings plus a spring-return flag. Equals and GetHashCode
''' identify it by Key alone, and only ControlComponent can change after construction. Three more
''' binding classes follow; each passes a lab-control model to
''' VariControlControlComponentBindingDataBase and answers its lookups with fixed GetOption code
''' pairs: air quality "01"/"02", size "02"/"01", control component "04"/"01", signal "05"/"01" and
''' resilience "07"/"01". TvtVariControlComponentBindingData reports torque as relevant and the
''' other two do not. Each property repeats its lookup on every call, and none of the classes keeps
''' state.
''' </summary>
Friend Class VariControlController
    ''' <summary>
    ''' Key is the only field read by Equals and GetHashCode, so two controllers that differ in
    ''' every other value still compare equal.
    ''' </summary>
    Private _Key As String
    Private _Display As String
    Private _ControlComponent As String
    Private _Controller As String
    Private _Actuator As String
    Private _SignalVoltage As String
    Private _SignalOption As String
    Private _HasSpringReturn As Boolean

    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property

    Public ReadOnly Property Display As String
        Get
            Return _Display
        End Get
    End Property

    ''' <summary>
    ''' The only writable member. Equality and hashing ignore it, so reassigning it leaves the hash
    ''' code unchanged and an instance keeps its place in a hashed collection.
    ''' </summary>
    Public Property ControlComponent As String
        Get
            Return _ControlComponent
        End Get
        Set(value As String)
            _ControlComponent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the controller constructor argument stored in _Controller; the property name and the
    ''' field name differ.
    ''' </summary>
    Public ReadOnly Property UIController As String
        Get
            Return _Controller
        End Get
    End Property

    Public ReadOnly Property Actuator As String
        Get
            Return _Actuator
        End Get
    End Property

    Public ReadOnly Property SignalVoltage As String
        Get
            Return _SignalVoltage
        End Get
    End Property

    Public ReadOnly Property SignalOption As String
        Get
            Return _SignalOption
        End Get
    End Property

    Public ReadOnly Property HasSpringReturn As Boolean
        Get
            Return _HasSpringReturn
        End Get
    End Property

    ''' <summary>
    ''' Arguments are stored exactly as given, with no checks or trimming; a Nothing key still
    ''' constructs, and GetHashCode then returns 0.
    ''' </summary>
    Public Sub New(ByVal key As String, ByVal display As String, ByVal controlComponent As String,
                 ByVal controller As String, ByVal actuator As String, ByVal signalVoltage As String,
                 ByVal signalOption As String, ByVal hasSpringReturn As Boolean)
        _Key = key
        _Display = display
        _ControlComponent = controlComponent
        _Controller = controller
        _Actuator = actuator
        _SignalVoltage = signalVoltage
        _SignalOption = signalOption
        _HasSpringReturn = hasSpringReturn
    End Sub

    ''' <summary>
    ''' Nothing and DBNull give False. Anything else goes through CType to VariControlController, so
    ''' it must be an instance of this class. Keys compare ordinally and case-sensitively.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf IsDBNull(obj) Then
            Return False
        Else
            Return Key.Equals(CType(obj, VariControlController).Key)
        End If
    End Function

    ''' <summary>
    ''' Mirrors Equals by hashing only Key, so equal controllers share one hash bucket.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        If Key Is Nothing Then
            Return 0
        End If
        Return Key.GetHashCode()
    End Function

End Class

''' <summary>
''' The only binding class here that reports torque as relevant. For resilience it reads the
''' signature value with GetValue(Of String), like every binding class except the TASilenzio one.
''' </summary>
Friend Class TvtVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of Core.Model.IOC.ISignature)
        Get
            ' The candidates are what GetRelevantSignatures picks from option "01"/"02", the same
            ' option the current air-quality signature is read from and written to below.
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As Core.Model.IOC.ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As Core.Model.IOC.ISignature)
            ' Writes straight through SetCurrent, so there is no local copy for the getter to fall
            ' behind.
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("05", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("07", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            ' True here; the Tvj and Tvr classes below and every binding class in
            ' ControlComponentBindingData.vb return False.
            Return True
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        ' Only index 1 of the current presentation and index 0 of the candidate's Display are
        ' compared; every other position is ignored.
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean

        Dim desiredResilienceSignatureKey As String = Nothing

        ' Codes "NO" and "NZ" select "OPEN" and "CLOSED". For any other code the key stays Nothing
        ' and the Equals call below returns False.
        Select Case CStr(opt.Code)
            Case "NO"
                desiredResilienceSignatureKey = "OPEN"
            Case "NZ"
                desiredResilienceSignatureKey = "CLOSED"
        End Select

        Return ResilienceOption.CurrentSignature.GetValue(Of String)().Equals(desiredResilienceSignatureKey)

    End Function

End Class

''' <summary>
''' Matches TvtVariControlComponentBindingData in every member except TorqueRelevant, which is False
''' here.
''' </summary>
Friend Class TvjVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of Core.Model.IOC.ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As Core.Model.IOC.ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As Core.Model.IOC.ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("05", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("07", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean

        Dim desiredResilienceSignatureKey As String = Nothing

        Select Case CStr(opt.Code)
            Case "NO"
                desiredResilienceSignatureKey = "OPEN"
            Case "NZ"
                desiredResilienceSignatureKey = "CLOSED"
        End Select

        ' The current resilience signature's string value must equal "OPEN" or "CLOSED" exactly,
        ' because String.Equals here is ordinal and case-sensitive.
        Return ResilienceOption.CurrentSignature.GetValue(Of String)().Equals(desiredResilienceSignatureKey)

    End Function

End Class

''' <summary>
''' Its member bodies are identical to TvjVariControlComponentBindingData, so a rule change has to
''' be made in each class separately.
''' </summary>
Friend Class TvrVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of Core.Model.IOC.ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As Core.Model.IOC.ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As Core.Model.IOC.ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("05", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("07", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean

        Dim desiredResilienceSignatureKey As String = Nothing

        Select Case CStr(opt.Code)
            Case "NO"
                desiredResilienceSignatureKey = "OPEN"
            Case "NZ"
                desiredResilienceSignatureKey = "CLOSED"
        End Select

        ' For opt.Code "NO" the match succeeds only when GetValue(Of String) yields "OPEN"; "NZ"
        ' needs "CLOSED".
        Return ResilienceOption.CurrentSignature.GetValue(Of String)().Equals(desiredResilienceSignatureKey)

    End Function

End Class
