' Holds one room's settings for the wizard as a serializable data object: descriptions, system and
' control type, room dimensions, planned, standby and emergency flows, pressure and several flags.
' Every property setter compares the new value with the stored one and calls SetDirty with the
' property name only when the value really changes. Two pairs of properties mirror each other:
' PlannedExhaust with PlannedSupply, and Note with DinDeviationComment. Clearing
' SimultaneousnessControl also resets Factor. Validations picks one of two lazily built rule sets
' according to ControlType, and Dispose releases those rule sets and clears the reference-typed
' settings.
Imports CYSADEX.Core.Validation
Imports NLog
Imports System.Runtime.Serialization

''' <summary>
''' Under the DataContract attribute, only fields marked DataMember are written; the validation
''' collections and the dispose flag are left out.
''' </summary>
<Serializable, DataContract()> _
Public Class RoomData
    Inherits AbstractWizardData

#Region "Constants"
    Public Const DefaultShortDescription As String = ""
    Public Const DefaultLongDescription As String = ""
    Public Const DefaultRoomHeight As Double = 3.0
    ''' <summary>
    ''' NaN means a number has not been entered yet; Validations fails RoomSize and, for input
    ''' rooms, PlannedSupply while they still hold NaN.
    ''' </summary>
    Public Const DefaultRoomSize As Double = Double.NaN
    Public Const DefaultPlannedExhaust As Double = Double.NaN
    Public Const DefaultPlannedSupply As Double = Double.NaN

    Public Const DefaultOverflow As Double = 27.77777777777778
    Public Const DefaultMinimumRoomExhaust As Double = Double.NaN
    Public Const DefaultUserNote As String = ""
    Public Const DefaultDinDeviationComment As String = ""
    Public Const DefaultSimultaneousnessControl As Boolean = False
    Public Const DefaultExhaustBalanceOptimization As Boolean = False


    Public Const DefaultDisplayEmerge As Boolean = False
    Public Const DefaultRoomPressureControl As Boolean = False
    Public Const DefaultDisplayStandby As Boolean = False
    Public Const DefaultRoomPressure As Double = 0.0
    Public Const DefaultStandbyExhaust As Double = 0.0
    Public Const DefaultStandbySupply As Double = 0.0
    Public Const DefaultEmergeExhaust As Double = 0.0
    Public Const DefaultEmergeSupply As Double = 0.0
    ''' <summary>
    ''' Matches the 1.0 that the SimultaneousnessControl setter writes back into Factor when the
    ''' flag is cleared.
    ''' </summary>
    Public Const DefaultFactor As Double = 1.0
    Public Const DefaultAllowedTotalExhaust As Double = Double.NaN
    Public Const DefaultVolumeFlowShear As Double = 0.0
#End Region

#Region "Fields"
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(RoomData).FullName)
    Private Shared ReadOnly LogType As String = "RoomData"

    ''' <summary>
    ''' These initializers run only for instances created with New. DataContractSerializer builds
    ''' objects without running them, so a member missing from the stream keeps the type default (0,
    ''' False or Nothing) instead of the values above.
    ''' </summary>
    <DataMember()> _
    Private _ShortDescription As String = DefaultShortDescription
    <DataMember()> _
    Private _LongDescription As String = DefaultLongDescription
    <DataMember()> _
    Private _System As SystemData = SystemData.EASYLAB
    <DataMember()> _
    Private _ControlType As ControlTypeData = ControlTypeData.OUTPUT
    <DataMember()> _
    Private _RoomHeight As Double = DefaultRoomHeight
    <DataMember()> _
    Private _RoomSize As Double = DefaultRoomSize
    <DataMember()> _
    Private _PlannedExhaust As Double = DefaultPlannedExhaust
    <DataMember()> _
    Private _PlannedSupply As Double = DefaultPlannedSupply
    <DataMember()> _
    Private _Overflow As Double = DefaultOverflow
    <DataMember()> _
    Private _MinimumRoomExhaust As Double = DefaultMinimumRoomExhaust
    <DataMember()> _
    Private _UserNote As String = DefaultUserNote
    <DataMember()> _
    Private _DinDeviationComment As String = DefaultDinDeviationComment
    <DataMember()> _
    Private _SimultaneousnessControl As Boolean = DefaultSimultaneousnessControl
    <DataMember()> _
    Private _ExhaustBalanceOptimization As Boolean = DefaultExhaustBalanceOptimization


    <DataMember()> _
    Private _DisplayEmerge As Boolean = DefaultDisplayEmerge
    <DataMember()> _
    Private _RoomPressureControl As Boolean = DefaultRoomPressureControl
    <DataMember()> _
    Private _DisplayStandby As Boolean = DefaultDisplayStandby
    <DataMember()> _
    Private _RoomPressure As Double = DefaultRoomPressure
    <DataMember()> _
    Private _StandbyExhaust As Double = DefaultStandbyExhaust
    <DataMember()> _
    Private _StandbySupply As Double = DefaultStandbySupply
    <DataMember()> _
    Private _EmergeExhaust As Double = DefaultEmergeExhaust
    <DataMember()> _
    Private _EmergeSupply As Double = DefaultEmergeSupply
    <DataMember()> _
    Private _Factor As Double = DefaultFactor
    <DataMember()> _
    Private _AllowedTotalExhaust As Double = DefaultAllowedTotalExhaust
    <DataMember()> _
    Private _VolumeFlowShear As Double = DefaultVolumeFlowShear


    ''' <summary>
    ''' Not serialized, so after loading these are Nothing and the Validations getter builds them
    ''' again on first access.
    ''' </summary>
    <NonSerialized()> _
    Private _ValidationsOutput As ValidationCollection
    <NonSerialized()> _
    Private _ValidationsInput As ValidationCollection

    ''' <summary>
    ''' Set on the first disposing call so that every later Dispose call does nothing.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False
#End Region

    ''' <summary>
    ''' Both rule sets are built together the first time, so checking only the output set is enough
    ''' to know whether the input set exists.
    ''' </summary>
    Public Overrides ReadOnly Property Validations() As ValidationCollection
        Get
            If _ValidationsOutput Is Nothing Then
                _ValidationsOutput = New ValidationCollection(New Validation() {
                    New Validation(Validation.ValidationType.Error, New String() {"ShortDescription"}, Function()
                                                                                                           ' The lambdas read the fields each time a rule is
                                                                                                           ' evaluated, not when it is built, so later edits
                                                                                                           ' are reflected; Nothing and "" both fail this rule.
                                                                                                           Return _ShortDescription IsNot Nothing AndAlso Not "".Equals(_ShortDescription)
                                                                                                       End Function, True),
                    New Validation(Validation.ValidationType.Error, New String() {"RoomSize"}, Function()
                                                                                                   Return Not Double.IsNaN(_RoomSize)
                                                                                               End Function, True)})
                ' The input set repeats the two output rules and adds PlannedSupply; because
                ' PlannedExhaust mirrors PlannedSupply, this rule covers both.
                _ValidationsInput = New ValidationCollection(New Validation() {
                    New Validation(Validation.ValidationType.Error, New String() {"ShortDescription"}, Function()
                                                                                                           Return _ShortDescription IsNot Nothing AndAlso Not "".Equals(_ShortDescription)
                                                                                                       End Function, True),
                    New Validation(Validation.ValidationType.Error, New String() {"RoomSize"}, Function()
                                                                                                   Return Not Double.IsNaN(_RoomSize)
                                                                                               End Function, True),
                    New Validation(Validation.ValidationType.Error, New String() {"PlannedSupply"}, Function()
                                                                                                        Return Not Double.IsNaN(_PlannedSupply)
                                                                                                    End Function, True)})
            End If
            ' The set is chosen on every call, so changing ControlType switches the rules without
            ' rebuilding them.
            Return If(IsOutput(), _ValidationsOutput, _ValidationsInput)
        End Get
    End Property

    Public Property ShortDescription As String
        Get
            Return _ShortDescription
        End Get
        Set(value As String)
            ' VB's = on strings treats Nothing and "" as equal, so switching between them stores
            ' nothing and raises no dirty mark.
            If Not value = _ShortDescription Then
                _ShortDescription = value
                SetDirty("ShortDescription")
            End If
        End Set
    End Property

    Public Property LongDescription As String
        Get
            Return _LongDescription
        End Get
        Set(value As String)
            If Not value = _LongDescription Then
                _LongDescription = value
                SetDirty("LongDescription")
            End If
        End Set
    End Property

    Public Property System As SystemData
        Get
            Return _System
        End Get
        Set(value As SystemData)
            ' Null-aware comparison: Nothing replacing Nothing, or an equal value, is skipped;
            ' otherwise SystemData.Equals decides.
            If (value Is Nothing AndAlso _System IsNot Nothing) OrElse (value IsNot Nothing AndAlso Not value.Equals(_System)) Then
                _System = value
                SetDirty("System")
            End If
        End Set
    End Property

    Public Property ControlType As ControlTypeData
        Get
            Return _ControlType
        End Get
        Set(value As ControlTypeData)
            If (value Is Nothing AndAlso _ControlType IsNot Nothing) OrElse (value IsNot Nothing AndAlso Not value.Equals(_ControlType)) Then
                _ControlType = value
                SetDirty("ControlType")
            End If
        End Set
    End Property

    Public Property RoomHeight As Double
        Get
            Return _RoomHeight
        End Get
        Set(value As Double)
            ' Double.Equals treats NaN as equal to NaN, unlike =, so assigning NaN again to a NaN
            ' field is a no-op instead of a false change; the other Double setters depend on the
            ' same behavior.
            If Not value.Equals(_RoomHeight) Then
                _RoomHeight = value
                SetDirty("RoomHeight")
            End If
        End Set
    End Property

    Public Property RoomSize As Double
        Get
            Return _RoomSize
        End Get
        Set(value As Double)
            If Not value.Equals(_RoomSize) Then
                _RoomSize = value
                SetDirty("RoomSize")
            End If
        End Set
    End Property

    Public Property PlannedExhaust As Double
        Get
            Return _PlannedExhaust
        End Get
        Set(value As Double)
            If Not value.Equals(_PlannedExhaust) Then
                _PlannedExhaust = value
                ' Mirrors the value into PlannedSupply. Example: both NaN, set PlannedExhaust to
                ' 500; the field becomes 500, the PlannedSupply setter stores 500 and calls back
                ' into PlannedExhaust, which now sees 500 and returns. The dirty marks then come
                ' as PlannedSupply, then PlannedExhaust. Assigning the field before calling across
                ' is what stops the recursion.
                PlannedSupply = value
                SetDirty("PlannedExhaust")
            End If
        End Set
    End Property

    Public Property PlannedSupply As Double
        Get
            Return _PlannedSupply
        End Get
        Set(value As Double)
            If Not value.Equals(_PlannedSupply) Then
                _PlannedSupply = value
                ' Same mirror in the other direction; the field is set first so the PlannedExhaust
                ' setter finds an equal value and returns at once.
                PlannedExhaust = value
                SetDirty("PlannedSupply")
            End If
        End Set
    End Property

    Public Property Overflow As Double
        Get
            Return _Overflow
        End Get
        Set(value As Double)
            If Not value.Equals(_Overflow) Then
                _Overflow = value
                SetDirty("Overflow")
            End If
        End Set
    End Property


    Public Property MinimumRoomExhaust As Double
        Get
            Return _MinimumRoomExhaust
        End Get
        Set(value As Double)
            If Not value.Equals(_MinimumRoomExhaust) Then
                _MinimumRoomExhaust = value
                SetDirty("MinimumRoomExhaust")
            End If
        End Set
    End Property

    Public Property Note As String
        Get
            Return _UserNote
        End Get
        Set(value As String)
            ' String.Equals treats Nothing and "" as different, unlike the = used in the
            ' description setters, so moving between them counts as a change here.
            If Not String.Equals(value, _UserNote) Then
                _UserNote = value
                ' Keeps DinDeviationComment equal to Note; the recursion stops because the field
                ' is already updated when the other setter compares.
                DinDeviationComment = value
                SetDirty("Note")
            End If
        End Set
    End Property
    Public Property DinDeviationComment As String
        Get
            Return _DinDeviationComment
        End Get
        Set(value As String)
            If Not String.Equals(value, _DinDeviationComment) Then
                _DinDeviationComment = value
                Note = value
                SetDirty("DinDeviationComment")
            End If
        End Set
    End Property

    Public Property SimultaneousnessControl As Boolean
        Get
            Return _SimultaneousnessControl
        End Get
        Set(value As Boolean)
            If Not value.Equals(_SimultaneousnessControl) Then
                _SimultaneousnessControl = value
                ' Only clearing the flag resets Factor. The reset goes through the property, so
                ' Factor is marked dirty before SimultaneousnessControl. Turning the flag on
                ' leaves Factor unchanged.
                If Not _SimultaneousnessControl Then
                    Factor = 1.0
                End If
                SetDirty("SimultaneousnessControl")
            End If
        End Set
    End Property

    Public Property ExhaustBalanceOptimization As Boolean
        Get
            Return _ExhaustBalanceOptimization
        End Get
        Set(value As Boolean)
            If Not value.Equals(_ExhaustBalanceOptimization) Then
                _ExhaustBalanceOptimization = value
                SetDirty("ExhaustBalanceOptimization")
            End If
        End Set
    End Property

    Public Property DisplayEmerge As Boolean
        Get
            Return _DisplayEmerge
        End Get
        Set(value As Boolean)
            If Not value.Equals(_DisplayEmerge) Then
                _DisplayEmerge = value
                SetDirty("DisplayEmerge")
            End If
        End Set
    End Property

    Public Property RoomPressureControl As Boolean
        Get
            Return _RoomPressureControl
        End Get
        Set(value As Boolean)
            If Not value.Equals(_RoomPressureControl) Then
                _RoomPressureControl = value
                SetDirty("RoomPressureControl")
            End If
        End Set
    End Property

    Public Property DisplayStandby As Boolean
        Get
            Return _DisplayStandby
        End Get
        Set(value As Boolean)
            If Not value.Equals(_DisplayStandby) Then
                _DisplayStandby = value
                SetDirty("DisplayStandby")
            End If
        End Set
    End Property
    Public Property RoomPressure As Double
        Get
            Return _RoomPressure
        End Get
        Set(value As Double)
            If Not value.Equals(_RoomPressure) Then
                _RoomPressure = value
                SetDirty("RoomPressure")
            End If
        End Set
    End Property
    Public Property StandbyExhaust As Double
        Get
            Return _StandbyExhaust
        End Get
        Set(value As Double)
            If Not value.Equals(_StandbyExhaust) Then
                _StandbyExhaust = value
                SetDirty("StandbyExhaust")
            End If
        End Set
    End Property
    Public Property StandbySupply As Double
        Get
            Return _StandbySupply
        End Get
        Set(value As Double)
            If Not value.Equals(_StandbySupply) Then
                _StandbySupply = value
                SetDirty("StandbySupply")
            End If
        End Set
    End Property
    Public Property EmergeSupply As Double
        Get
            Return _EmergeSupply
        End Get
        Set(value As Double)
            If Not value.Equals(_EmergeSupply) Then
                _EmergeSupply = value
                SetDirty("EmergeSupply")
            End If
        End Set
    End Property

    Public Property EmergeExhaust As Double
        Get
            Return _EmergeExhaust
        End Get
        Set(value As Double)
            If Not value.Equals(_EmergeExhaust) Then
                _EmergeExhaust = value
                SetDirty("EmergeExhaust")
            End If
        End Set
    End Property

    Public Property Factor As Double
        Get
            Return _Factor
        End Get
        Set(value As Double)
            If Not value.Equals(_Factor) Then
                _Factor = value
                SetDirty("Factor")
            End If
        End Set
    End Property

    Public Property AllowedTotalExhaust As Double
        Get
            Return _AllowedTotalExhaust
        End Get
        Set(value As Double)
            If Not value.Equals(_AllowedTotalExhaust) Then
                _AllowedTotalExhaust = value
                SetDirty("AllowedTotalExhaust")
            End If
        End Set
    End Property

    Public Property VolumeFlowShear As Double
        Get
            Return _VolumeFlowShear
        End Get
        Set(value As Double)
            If Not value.Equals(_VolumeFlowShear) Then
                _VolumeFlowShear = value
                SetDirty("VolumeFlowShear")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decides which rule set Validations returns.
    ''' </summary>
    Public Function IsOutput() As Boolean
        ' ControlType must not be Nothing here; Dispose sets it to Nothing, and calling Equals on
        ' Nothing would throw NullReferenceException.
        Return ControlType.Equals(ControlTypeData.OUTPUT)
    End Function

    ''' <summary>
    ''' Cleanup runs only for an explicit dispose (disposing True); a call with False only passes
    ''' the checks and does nothing.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If disposing Then
                    ' The flag is set before the base class and own cleanup run, so a repeat or
                    ' reentrant call returns early.
                    myRessourcesDisposed = True
                    MyBase.Dispose(True)

                    ' Each collection is checked because Validations may never have been read, in
                    ' which case neither collection was built.
                    If _ValidationsOutput IsNot Nothing Then _ValidationsOutput.Dispose()
                    If _ValidationsInput IsNot Nothing Then _ValidationsInput.Dispose()
                    _System = Nothing
                    _ControlType = Nothing

                    _ValidationsOutput = Nothing
                    _ValidationsInput = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

End Class
