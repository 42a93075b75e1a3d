' Declares one selectable option inside a segment. It holds a set of signatures, one of which is
' current, and reaches its segment, and through it the root order code, via Parent. Callers choose
' the current signature by key or by object, read signature sets filtered by access state, and
' write a text or numeric value into dynamic signatures. Range, VDI record, relevance flags,
' checkbox group and comment each pair a read-only property with a separate setter.
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Model.Enumeration

Namespace Model.IOC
Public Interface IOrderCodeOption
    Inherits ICloneable
    ReadOnly Property Parent As ISegmentView
    ReadOnly Property CurrentSignature As ISignature
    ReadOnly Property CurrentPresentation() As String
    ''' <summary>
    ''' TypeCode here is System.TypeCode, not the OptionType enum declared in Model.IOC.
    ''' </summary>
    ReadOnly Property OptionType() As TypeCode
    ReadOnly Property VDIRecordType As VDIRecord
    ReadOnly Property PreCharacter() As String
    ReadOnly Property Key As String
    ReadOnly Property Index() As Integer
    ReadOnly Property Title As String
    ReadOnly Property Comment As String
    ''' <summary>
    ''' Holds the option's numeric bounds and step. SetRange replaces the whole IRange rather than
    ''' single values.
    ''' </summary>
    ReadOnly Property Range() As IRange
    ReadOnly Property GenConvRelevant() As Boolean
    ''' <summary>
    ''' True for an option that offers more than one signature to choose from.
    ''' </summary>
    ReadOnly Property IsVariant As Boolean
    ReadOnly Property VDIColourRelevant() As Boolean
    ReadOnly Property Vdi700Relevant() As Boolean
    ReadOnly Property CheckboxGroupId() As String

    ''' <summary>
    ''' Set to true to lock the UI for updating control, because option could not be changed by user
    ''' </summary>
    Property LockUi() As Boolean

    ReadOnly Property Control As IControlInfo

    Function GetSignature(ByVal index As Integer) As ISignature
    Function GetSignature(ByVal key As String) As ISignature
    Function GetSignatures() As ISignatureSet
    Function GetSignatures(ByVal state As AccessStateSignature) As ISignatureSet
    ''' <summary>
    ''' The ParamArray overload accepts any number of states in one call.
    ''' </summary>
    Function GetSignatures(ByVal ParamArray states As AccessStateSignature()) As ISignatureSet

    Function GetUIControlInfo() As IControlInfo

    ''' <summary>
    ''' The Boolean result is the only success signal this contract gives for either overload.
    ''' </summary>
    Function SetCurrent(ByVal key As String) As Boolean
    Function SetCurrent(ByVal signatur As ISignature) As Boolean
    Sub SetState(ByVal newState As AccessState)
    Sub SetVDIRecord(newRecord As VDIRecord)

    Sub SetRange(ByVal newRange As IRange)
    Sub SetGenConvRelevant(ByVal value As Boolean)
    Sub SetVDIColourRelevant(ByVal value As Boolean)
    Sub Set700Relevant(ByVal value As Boolean)
    Sub SetCheckboxGroupId(ByVal value As String)
    Sub SetComment(ByVal value As String)
    Function SetCurrentwithoutRulesOnlyForTools(ByVal newValue As String) As Boolean
    Function SetCurrentwithoutRulesOnlyForTools(ByVal newValue As ISignature) As Boolean

    Function CreateDynamicSignature() As ISignature
    ''' <summary>
    ''' withRaiseEvent is optional and defaults to True. Both overloads return an ISignature, one
    ''' taking text and one taking a Double.
    ''' </summary>
    Function SetCurrentSignatureValue(ByVal newValue As String, Optional withRaiseEvent As Boolean = True) As ISignature
    Function SetCurrentSignatureValue(ByVal newValue As Double, Optional ByVal withRaiseEvent As Boolean = True) As ISignature

    ''' <summary>
    ''' Separate from ICloneable.Clone. Both return Object, so callers must cast the result.
    ''' </summary>
    Function CloneWithoutSubscriber() As Object

    ''' <summary>
    ''' Copies parts of the CreateGenericOptionRegEx code from CYSADEX.DataComposition.OrderCode
    ''' </summary>
    ''' <remarks>Splitted because of length and in favor of readability (CA1502)</remarks>
    Sub CreateGenericOptionRegEx(ByVal omitReferences As List(Of OrderCodeOptionReference), ByRef orderCodeRegex As String, ByRef isMandatory As Boolean, ByRef lastSeparator As String, ByVal orderCodeOption As IOrderCodeOption)

    ReadOnly Property AccessState As AccessState
    Function SetCurrentQuiet(ByVal key As String) As Boolean
    Function SetCurrentSignatureValueFixed(newValue As String) As ISignature

End Interface
End Namespace
