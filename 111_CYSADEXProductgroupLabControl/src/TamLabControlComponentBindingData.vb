''' <summary>
''' Binding data that offers only additional functions, leaving the module, device-function and
''' flow-rate groups without options, and always reports its panel as expanded.
''' </summary>
Friend Class TamLabControlComponentBindingData
    Inherits LabControlControlComponentBindingDataBase

    Public Overrides ReadOnly Property IsPanelExpanded As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)

        _modulesOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        _modulesSignatures = New List(Of Core.Model.IOC.ISignature)

        _deviceFunctionsOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        _deviceFunctionsSignatures = New List(Of Core.Model.IOC.ISignature)

        _additionalFunctionsOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        ' Taken with GetOption, so its signature descriptions are not rewritten by SetDescription.
        _additionalFunctionsOptions.Add(GetOption("07", "01"))
        _additionalFunctionsSignatures = GetRelevantSignatures(_additionalFunctionsOptions)

        _extFlowRateOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        ' Starts empty, yet AdjustOrdercodeChanges still adds the flow-rate option and fills this
        ' list from it.
        _extFlowRateSignatures = New List(Of Core.Model.IOC.ISignature)

        AdjustOrdercodeChanges()

    End Sub

End Class
