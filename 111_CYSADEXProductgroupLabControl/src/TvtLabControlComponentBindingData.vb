''' <summary>
''' Configures two module options, two device-function options, one additional-function option and
''' one flow-rate option, and then refreshes the lists once.
''' </summary>
Friend Class TvtLabControlComponentBindingData

    Inherits LabControlControlComponentBindingDataBase

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)

        _modulesOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        _modulesOptions.Add(SetDescription("04", "01"))
        _modulesOptions.Add(SetDescription("04", "02"))
        _modulesSignatures = GetRelevantSignatures(_modulesOptions)

        _deviceFunctionsOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        ' Added with GetOption instead of SetDescription, so the signatures of this option keep
        ' their descriptions here, while ("05", "05") below is rewritten.
        _deviceFunctionsOptions.Add(GetOption("05", "03"))
        _deviceFunctionsOptions.Add(SetDescription("05", "05"))
        _deviceFunctionsSignatures = GetRelevantSignatures(_deviceFunctionsOptions)

        _additionalFunctionsOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        _additionalFunctionsOptions.Add(SetDescription("07", "01"))
        _additionalFunctionsSignatures = GetRelevantSignatures(_additionalFunctionsOptions)

        _extFlowRateOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        _extFlowRateOptions.Add(SetDescription("05", "04"))
        _extFlowRateSignatures = GetRelevantSignatures(_extFlowRateOptions)

        ' Must come last, as it dereferences and refills every list assigned above.
        AdjustOrdercodeChanges()

    End Sub

End Class
