' Wraps one check as a parameterless delegate together with its category and message texts.
' IsValid runs the delegate on every read, so its result follows the current data and nothing is
' cached. The category enum offers many alias names that collapse onto six underlying values.
' Dispose drops the delegate and the texts.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Runtime.InteropServices
Imports NLog

Namespace Validation

  ''' <summary>
  ''' This class holds information about a validation. 
  ''' </summary>
  <System.Serializable(), DataContract()>
  Public Class Validation : Implements IDisposable

    ''' <summary>
    ''' Returns True when the checked data is valid.
    ''' </summary>
    Public Delegate Function Validate() As Boolean

#Region "ValidationType ..."

    ''' <summary>
    ''' The aliases share the numbers of the first six members, so comparisons and ToString cannot
    ''' tell them apart. Range and Validate both equal MANDATORY_FIELD, and ToString on an alias
    ''' reports one of the names that share its value.
    ''' </summary>
    Public Enum ValidationType
      DONT_MENTION_IT
      DONT_MENTION_IN_TAB
      MANDATORY_FIELD
      MANDATORY_FIELD_GROUP
      MANDATORY_SELECTION
      CUSTOM
      None = DONT_MENTION_IT
      ControlException = DONT_MENTION_IN_TAB
      MandatoryField = MANDATORY_FIELD
      MandatoryFieldGroup = MANDATORY_FIELD_GROUP
      MandatorySelection = MANDATORY_SELECTION
      Explicit = CUSTOM
      ' Names of the lab-control room wizard (063): a missing or out-of-range field, and a rule
      ' whose first text is the message key.
      Mandatory = MANDATORY_FIELD
      MandatoryWithParameter = MANDATORY_FIELD
      MandatoriesWithParameter = MANDATORY_FIELD_GROUP
      WarningMandatorySelection = MANDATORY_SELECTION
      Validate = MANDATORY_FIELD
      Range = MANDATORY_FIELD
      Automatic = DONT_MENTION_IT
      [Error] = CUSTOM
      Warning = CUSTOM
      CheckError = CUSTOM
      CrossValidation = CUSTOM
      Information = CUSTOM
    End Enum

#End Region

#Region "Private Members ..."

    <DataMember()>
    Private _ValidationDelegate As Validate
    <DataMember()>
    Private _ValidationType As ValidationType
    <DataMember()>
    Private _ValidationInfo As IEnumerable(Of String)
    <DataMember()>
    Private _ImmediateSolutionRequired As Boolean

#End Region

    Public ReadOnly Property VType As ValidationType
      Get
        Return Me._ValidationType
      End Get
    End Property

    Public ReadOnly Property VInfo As IEnumerable(Of String)
      Get
        Return Me._ValidationInfo
      End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
      Get
        ' Must not be read after Dispose: the delegate is then Nothing and Invoke throws a
        ' NullReferenceException.
        Return _ValidationDelegate.Invoke()
      End Get
    End Property

    Public ReadOnly Property IsImmediateSolutionRequired As Boolean
      Get
        Return _ImmediateSolutionRequired
      End Get
    End Property

    Public Sub New(validationType As ValidationType, validationInfo As IEnumerable(Of String), validationDelegate As Validate, Optional immediateSolutionRequired As Boolean = True)
      Me._ValidationDelegate = validationDelegate
      Me._ValidationType = validationType
      ' validationInfo is stored as the same reference that was passed in.
      Me._ValidationInfo = validationInfo
      Me._ImmediateSolutionRequired = immediateSolutionRequired
    End Sub

#Region " IDisposable Support "
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(Validation).FullName)
    Private Shared ReadOnly LogType As String = "Validation"

    Private myRessourcesDisposed As Boolean = False

    Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

    ' Dispose content 
    Protected Sub Dispose(disposing As Boolean)
      ' Clearing happens only on the first call, and only when disposing is True. The flag is set
      ' even when disposing is False, so a later Dispose(True) then clears nothing. After
      ' clearing, VType reads DONT_MENTION_IT.
      Try
        If Not Me.myRessourcesDisposed Then
          If disposing Then
            Me._ValidationDelegate = Nothing
            Me._ValidationType = ValidationType.DONT_MENTION_IT
            Me._ValidationInfo = Nothing
          End If
        End If
        Me.myRessourcesDisposed = True
      Catch e As Exception
        Log.Error(e)
      End Try
    End Sub
#End Region
  End Class

End Namespace
