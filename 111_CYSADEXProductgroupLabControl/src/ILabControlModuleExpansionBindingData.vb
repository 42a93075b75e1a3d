' Describes the binding data for module-expansion options. It covers automatic zero balance,
' communication interface, lighting control expansion, power supply, an add-on module and three
' item groups, each as a list of ISignature values with a settable current signature. The groups
' pair their lists with HasAny flags, and the lighting, add-on and item groups add relevance flags
' that decide whether the group applies. IModuleExpansionOptionsControl.InitGui takes this type,
' and two further flags are named after parts 02 and 06.
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC

Friend Interface ILabControlModuleExpansionBindingData
    Inherits INotifyPropertyChanged
    Inherits ICommonBindingData


    ReadOnly Property AreModuleExpansionOptionsRelevant() As Boolean

    ReadOnly Property ArePart02Relevant As Boolean
    ReadOnly Property ArePart06Relevant As Boolean

    'AutomaticZeroBalance
    ReadOnly Property HasAnyAutomaticZeroBalanceSignatures() As Boolean
    ReadOnly Property AutomaticZeroBalanceSignatures As List(Of ISignature)
    Property CurrentAutomaticZeroBalance() As ISignature

    ' COMX
    ReadOnly Property HasAnyCommunicationInterfaceSignatures() As Boolean
    ReadOnly Property CommunicationInterfaceSignatures As List(Of ISignature)
    Property CurrentCommunicationInterface() As ISignature


    'LightingControlExpansion
    ReadOnly Property HasAnyLightingControlExpansions() As Boolean
    ReadOnly Property HasSomeRelevantLightingControlExpansions() As Boolean
    ReadOnly Property IsLightingControlExpansionRelevant() As Boolean

    ReadOnly Property LightingControlExpansionSignatures As List(Of ISignature)
    Property CurrentLightingControlExpansion() As ISignature


    'PowerSupply
    ReadOnly Property HasAnyPowerSupply() As Boolean
    ''' <summary>
    ''' Power supply and communication interface are gated by enable flags rather than relevance
    ''' flags.
    ''' </summary>
    ReadOnly Property IsPowerSupplyEnabled() As Boolean
    ReadOnly Property IsCommunicationInterfaceEnabled() As Boolean

    ReadOnly Property PowerSupplySignatures() As List(Of ISignature)
    Property CurrentPowerSupply() As ISignature

    'Addon
    ReadOnly Property IPExpModuleSignatures() As List(Of ISignature)
    Property CurrentIPExpModule() As ISignature

    ReadOnly Property HasAnyIPExpModule() As Boolean
    ReadOnly Property IsIPExpModuleRelevant() As Boolean


    ' Item1 (AdditionalFantasyCode)
    ReadOnly Property Item1Signatures() As List(Of ISignature)

    ReadOnly Property HasAnyItems1() As Boolean
    ReadOnly Property HasSomeRelevantItems1() As Boolean
    ReadOnly Property IsItems1Relevant() As Boolean

    Property CurrentItem1() As ISignature

    ' Item2 (AdditionalFantasyCode)
    ReadOnly Property Item2Signatures() As List(Of ISignature)
    ReadOnly Property HasAnyItems2() As Boolean
    ReadOnly Property HasSomeRelevantItems2() As Boolean
    ReadOnly Property IsItems2Relevant() As Boolean

    Property CurrentItem2() As ISignature

    ' Item3 (AdditionalFantasyCode)
    ReadOnly Property Item3Signatures() As List(Of ISignature)
    ReadOnly Property HasAnyItems3() As Boolean
    ReadOnly Property HasSomeRelevantItems3() As Boolean
    ReadOnly Property IsItems3Relevant() As Boolean

    Property CurrentItem3() As ISignature

End Interface
