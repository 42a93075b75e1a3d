' Binding data for one product group, built on the shared lab-control base class. Its panel is
' always reported as expanded. The constructor leaves modules, device functions and external flow
' rate with empty option lists. It gives additional functions, the IP expansion module and the
' three items one option each, made with the base helper SetDescription. Signatures for each list
' come from GetRelevantSignatures. The overridden AdjustOrdercodeChanges then refreshes the
' signatures and current selection for additional functions and the three items.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.IOC

Friend Class FmsLabControlComponentBindingData
    Inherits LabControlControlComponentBindingDataBase

    ''' <summary>
    ''' Overrides the base value with a constant, whatever the model holds.
    ''' </summary>
    Public Overrides ReadOnly Property IsPanelExpanded As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New(model As LabControlData)
        MyBase.New(model)

        ' These categories get empty lists rather than Nothing because this group offers no
        ' options for them.
        _modulesOptions = New List(Of IOrderCodeOption)
        _modulesSignatures = New List(Of ISignature)

        _deviceFunctionsOptions = New List(Of IOrderCodeOption)
        _deviceFunctionsSignatures = New List(Of ISignature)


        _additionalFunctionsOptions = New List(Of IOrderCodeOption)
        _additionalFunctionsOptions.Add(MyBase.SetDescription("01", "01"))
        _additionalFunctionsSignatures = MyBase.GetRelevantSignatures(_additionalFunctionsOptions)

        _extFlowRateOptions = New List(Of IOrderCodeOption)
        _extFlowRateSignatures = New List(Of ISignature)

        ' The IP expansion module list is filled here only; AdjustOrdercodeChanges never refreshes
        ' its signatures.
        _IPExpModuleOption = New List(Of IOrderCodeOption)
        _IPExpModuleOption.Add(SetDescription("06", "04"))
        _iPExpModuleSignatures = If(_IPExpModuleOption IsNot Nothing, GetRelevantSignatures(_IPExpModuleOption), New List(Of ISignature))


        _item1Options = New List(Of IOrderCodeOption)
        _item1Options.Add(MyBase.SetDescription("06", "06"))
        _item1Signatures = New List(Of ISignature)
        _item1Signatures = MyBase.GetRelevantSignatures(_item1Options)

        _item2Options = New List(Of IOrderCodeOption)
        _item2Options.Add(MyBase.SetDescription("06", "07"))
        _item2Signatures = New List(Of ISignature)
        _item2Signatures = MyBase.GetRelevantSignatures(_item2Options)

        _item3Options = New List(Of IOrderCodeOption)
        _item3Options.Add(MyBase.SetDescription("06", "08"))
        _item3Signatures = New List(Of ISignature)
        _item3Signatures = MyBase.GetRelevantSignatures(_item3Options)

        ' Called last, because the override clears and refills signature lists that must already
        ' exist.
        AdjustOrdercodeChanges()
    End Sub

    ''' <summary>
    ''' Refills each signature list in place with Clear and AddRange instead of assigning a new
    ''' list, so anything holding the list reference sees the new contents. Modules, device
    ''' functions, external flow rate and the IP expansion module keep the signatures set in the
    ''' constructor.
    ''' </summary>
    Protected Overrides Sub AdjustOrdercodeChanges()
        _additionalFunctionsSignatures.Clear()
        _additionalFunctionsSignatures.AddRange(GetRelevantSignatures(_additionalFunctionsOptions))
        ' The current selection is computed only after the signature list has been refilled, so it
        ' is picked from up-to-date signatures.
        _currentAdditionalFunction = GetCurrentSignatureFromMergedOptions(_additionalFunctionsOptions, _additionalFunctionsSignatures)

        _item1Signatures.Clear()
        _item1Signatures.AddRange(GetRelevantSignatures(_item1Options))
        _currentItem1 = GetCurrentSignatureFromMergedOptions(_item1Options, _item1Signatures)

        _item2Signatures.Clear()
        _item2Signatures.AddRange(GetRelevantSignatures(_item2Options))
        _currentItem2 = GetCurrentSignatureFromMergedOptions(_item2Options, _item2Signatures)

        _item3Signatures.Clear()
        _item3Signatures.AddRange(GetRelevantSignatures(_item3Options))
        _currentItem3 = GetCurrentSignatureFromMergedOptions(_item3Options, _item3Signatures)


    End Sub

End Class
