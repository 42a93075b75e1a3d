' Declares an order-code part: a keyed, titled element that owns options and exposes a current
' signature and presentation. Options are reached by index, key, OptionType or access state. The
' part builds plain and generic regex text from a list of option references.
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports CYSADEX.Core.Model.Enumeration

Namespace Model.IOC
Public Interface IOrderCodePart
    Inherits ICloneable
    ReadOnly Property Title As String
    ReadOnly Property CurrentSignature As ISignature
    ReadOnly Property CurrentPresentation() As String
    ReadOnly Property PartType() As PartType
    ReadOnly Property Key As String
    ReadOnly Property OptionsCount() As Integer
    ReadOnly Property PostCharacter As String
    ReadOnly Property GenConvRelevant() As Boolean

    Function CreateRegex(ByVal omitReferences As List(Of OrderCodeOptionReference)) As String
    Function CreateGenericRegex(ByVal omitReferences As List(Of OrderCodeOptionReference)) As String

    Function GetSignature(ByVal key As String) As ISignature
    Function GetOption(ByVal index As Integer) As IOrderCodeOption
    Function GetOption(ByVal key As String) As IOrderCodeOption
    ''' <summary>
    ''' Filters by the OptionType enum (Size, Width or Length), not by System.TypeCode.
    ''' </summary>
    Function GetOptions(type As OptionType) As List(Of IOrderCodeOption)
    Function GetOptions() As List(Of IOrderCodeOption)
    Function GetOptions(accessState As AccessState) As List(Of IOrderCodeOption)
    ''' <summary>
    ''' The ParamArray overload takes several access states in one call.
    ''' </summary>
    Function GetOptions(ParamArray accessStates As AccessState()) As List(Of IOrderCodeOption)
    Function GetSignatures() As ISignatureSet
    ''' <summary>
    ''' Like IOrderCodeOption.SetCurrent, selection by key or by signature reports success as a
    ''' Boolean.
    ''' </summary>
    Function SetCurrent(ByVal key As String) As Boolean
    Function SetCurrent(ByVal signature As ISignature) As Boolean
    Sub SetState(ByVal newState As AccessState)
    Sub SetGenConvRelevant(ByVal value As Boolean)

    ''' <summary>
    ''' Read side of SetState.
    ''' </summary>
    ReadOnly Property AccessState() As AccessState

End Interface
End Namespace
