' Describes the binding data for the lab-control component panel. It covers module, device
' function, external flow-rate specification, three item lists and additional functions, each
' offered as a list of ISignature values, with a settable current choice where one exists. Enable
' flags and DevExpress LayoutVisibility functions let the view show, hide or lock each selection.
' It inherits ICommonBindingData, which is the type IControlComponentControl.InitGui accepts.
Imports CYSADEX.Core.Model.IOC
Imports System.ComponentModel
Imports DevExpress.XtraLayout.Utils

Friend Interface ILabControlControlComponentBindingData
    Inherits INotifyPropertyChanged
    Inherits ICommonBindingData

    'ModuleSelection
    ReadOnly Property Modules As List(Of ISignature)
    Property CurrentModule As ISignature


    'DeviceFunctionSelection
    ReadOnly Property DeviceFunctions As List(Of ISignature)
    Property CurrentDeviceFunction As ISignature

    'ExtFlowRateSpecificationSelection
    ReadOnly Property ExtFlowRateSpecSignatures As List(Of ISignature)
    Property CurrentExtFlowRateSpecification As ISignature
    ReadOnly Property EnableExtFlowRateSelection As Boolean
    Function ExtFlowRateSpecificationVisibility() As LayoutVisibility

    'ItemSelection
    '1
    ReadOnly Property Item1Signatures As List(Of ISignature)
    ''' <summary>
    ''' Items 1 to 3 expose only lists and enable flags, with no current-selection property.
    ''' </summary>
    ReadOnly Property EnableItem1 As Boolean
    '2
    ReadOnly Property Item2Signatures As List(Of ISignature)
    ReadOnly Property EnableItem2 As Boolean
    '3
    ReadOnly Property Item3Signatures As List(Of ISignature)
    ReadOnly Property EnableItem3 As Boolean


    'AdditionalFunctions
    ReadOnly Property HasAnyDeviceFunctions As Boolean
    ReadOnly Property AdditionalFunctions() As List(Of ISignature)
    Property CurrentAdditionalFunction As ISignature

    'Gestaltung
    ReadOnly Property ShowModuleSelection As Boolean
    ReadOnly Property ShowDeviceFunctionSelection As Boolean
    Function DeviceFunctionSelectionVisibility() As LayoutVisibility
    ReadOnly Property EnableModuleSelection As Boolean
    ReadOnly Property EnableDeviceFunctionSelection As Boolean

    ReadOnly Property HasSomeAdditionalFunctions As Boolean
    ReadOnly Property HasAnyAdditionalFunctions As Boolean

    Function AdditionalFunctionsVisibility() As LayoutVisibility
End Interface
