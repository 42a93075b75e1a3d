''' <summary>
''' Binds a lab-control model to VariControlControlComponentBindingDataBase for several variants.
''' Each binding class passes the model to the base and answers the base's lookups with fixed code
''' pairs through GetOption. Every getter repeats the lookup and no class keeps state of its own.
''' The classes differ in a few points: TASilenzio compares the resilience signature's SignaturKey
''' while the others read GetValue(Of String), and RnRnsConst has no signal or resilience option.
''' VariControlAirQuality is an immutable record that is compared and hashed by Key alone.
''' </summary>
Friend Class TASilenzioVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    ''' <summary>
    ''' Hands the model straight to the base constructor; the class declares no fields, so every
    ''' later lookup goes through the base.
    ''' </summary>
    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of Core.Model.IOC.ISignature)
        Get
            ' GetRelevantSignatures filters the choices from option "01"/"02".
            ' CurrentAirQualitySignature reads and writes that same option, so the list and the
            ' current choice always come from one option.
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As Core.Model.IOC.ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As Core.Model.IOC.ISignature)
            ' Writes through SetCurrent on the option the getter reads, so there is no cached copy
            ' here that could fall out of step.
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' The control component, signal, size and resilience options come from fixed pairs
            ' "04"/"01", "05"/"01", "02"/"01" and "07"/"01", looked up afresh on each call.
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
            ' False here; among the binding classes in this document, only
            ' TvtVariControlComponentBindingData returns True.
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        ' Compares only two positions: index 1 of the signal option's current presentation against
        ' index 0 of the candidate's Display. Any other index plays no part.
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean

        ' Stays Nothing for every code except "NO" and "NZ".
        Dim desiredResilienceSignatureKey As String = Nothing

        ' CStr turns opt.Code into text before matching, then "NO" maps to "OPEN" and "NZ" to
        ' "CLOSED".
        Select Case CStr(opt.Code)
            Case "NO"
                desiredResilienceSignatureKey = "OPEN"
            Case "NZ"
                desiredResilienceSignatureKey = "CLOSED"
        End Select

        ' This class compares the signature's SignaturKey, while the other binding classes use
        ' GetValue(Of String). String.Equals(Nothing) returns False, so a code such as "XX" never
        ' matches, and the ordinal, case-sensitive test means "open" would not equal "OPEN".
        Return ResilienceOption.CurrentSignature.SignaturKey.Equals(desiredResilienceSignatureKey)

    End Function

End Class

''' <summary>
''' Uses the same option codes and rules as the TASilenzio class, except that resilienceEquals
''' compares the current signature's string value instead of its SignaturKey.
''' </summary>
Friend Class TvrExVariControlComponentBindingData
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
            ' Same write-through as the getter's option "01"/"02", so a value set here is read
            ' back from the option rather than from this class.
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

        ' With opt.Code "NZ" the target is "CLOSED", and the result is True only if GetValue(Of
        ' String) returns exactly "CLOSED"; any other code gives a Nothing target and therefore
        ' False.
        Return ResilienceOption.CurrentSignature.GetValue(Of String)().Equals(desiredResilienceSignatureKey)

    End Function

End Class

''' <summary>
''' Every member body matches TvrExVariControlComponentBindingData, so a rule change made in one
''' class has to be repeated in the other.
''' </summary>
Friend Class TvrkVariControlComponentBindingData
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

        Return ResilienceOption.CurrentSignature.GetValue(Of String)().Equals(desiredResilienceSignatureKey)

    End Function

End Class

''' <summary>
''' Another copy of the GetValue-based pattern, with torque not relevant and resilience read from
''' option "07"/"01".
''' </summary>
Friend Class TvzVariControlComponentBindingData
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

        Return ResilienceOption.CurrentSignature.GetValue(Of String)().Equals(desiredResilienceSignatureKey)

    End Function

End Class

''' <summary>
''' Same member bodies as TvzVariControlComponentBindingData and the other GetValue-based classes.
''' </summary>
Friend Class TvaVariControlComponentBindingData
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

        ' The result is True only for "NO" with value "OPEN" or "NZ" with value "CLOSED", and the
        ' match must be exact.
        Return ResilienceOption.CurrentSignature.GetValue(Of String)().Equals(desiredResilienceSignatureKey)

    End Function

End Class

''' <summary>
''' Unlike the other binding classes, this one has no signal or resilience option: both properties
''' return Nothing, and resilienceEquals accepts every candidate.
''' </summary>
Friend Class RnRnsConstControlComponentBindingData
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
            ' Returns Nothing instead of looking up pair "05"/"01" as the other classes do.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' Returns Nothing instead of looking up pair "07"/"01".
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return (SignalOption.CurrentPresentation(1) = opt.Display(0))
    End Function

    ''' <summary>
    ''' Returns True without reading ResilienceOption, so this check never touches the Nothing
    ''' returned above.
    ''' </summary>
    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        'resilience option always empty for RN Control-Components
        Return True
    End Function

End Class

''' <summary>
''' An immutable air-quality entry: all five values are set once in the constructor and exposed
''' read-only, and identity rests on Key alone.
''' </summary>
Friend Class VariControlAirQuality
    ''' <summary>
    ''' Key drives isContaminated, Equals and GetHashCode; Display, Air, Material and Settings play
    ''' no part in comparison.
    ''' </summary>
    Private _Key As String
    Private _Display As String
    Private _Air As String
    Private _Material As String
    Private _Settings As String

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

    Public ReadOnly Property Air As String
        Get
            Return _Air
        End Get
    End Property

    Public ReadOnly Property Material As String
        Get
            Return _Material
        End Get
    End Property

    Public ReadOnly Property Settings As String
        Get
            Return _Settings
        End Get
    End Property

    Public Sub New(ByVal key As String, ByVal display As String, ByVal air As String,
                 ByVal material As String, ByVal settings As String)
        _Key = key
        _Display = display
        _Air = air
        _Material = material
        _Settings = settings
    End Sub

    Public Function isContaminated() As Boolean
        ' Any key other than exactly "VS1" counts as contaminated. The test is ordinal and
        ' case-sensitive, so "vs1" or "VS1 " returns True.
        Return Not Key.Equals("VS1")
    End Function

    ''' <summary>
    ''' Nothing and DBNull give False. Any other argument goes through CType to
    ''' VariControlAirQuality, so callers must pass only instances of this class. Two entries with
    ''' the same Key but different Air or Material compare equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf IsDBNull(obj) Then
            Return False
        Else
            Return Key.Equals(CType(obj, VariControlAirQuality).Key)
        End If
    End Function

    ''' <summary>
    ''' Hashes only Key, matching Equals, so entries with equal keys land in the same bucket; a
    ''' Nothing key hashes to 0.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        If Key Is Nothing Then
            Return 0
        End If
        Return Key.GetHashCode()
    End Function

End Class
