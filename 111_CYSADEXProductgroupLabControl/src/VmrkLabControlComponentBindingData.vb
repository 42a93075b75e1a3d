' Binding data for another product group, with the same option set as the VME variant. It gives
' the modules two options, the device functions three, and the additional functions and external
' flow rate one each, all through SetDescription. Each category's signatures are derived with
' GetRelevantSignatures. The base AdjustOrdercodeChanges then runs, since this class does not
' override it.
Imports CYSADEX.Productgroup.LabControl.Data

Friend Class VmrkLabControlComponentBindingData
    Inherits LabControlControlComponentBindingDataBase

    Public Sub New(model As LabControlData)
        MyBase.New(model)

        _modulesOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        ' The two module options differ only in the second code.
        _modulesOptions.Add(MyBase.SetDescription("04", "01"))
        _modulesOptions.Add(MyBase.SetDescription("04", "02"))
        _modulesSignatures = MyBase.GetRelevantSignatures(_modulesOptions)

        _deviceFunctionsOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        ' These three device-function options share the first code with the external flow rate
        ' option below and differ in the second code.
        _deviceFunctionsOptions.Add(MyBase.SetDescription("05", "01"))
        _deviceFunctionsOptions.Add(MyBase.SetDescription("05", "03"))
        _deviceFunctionsOptions.Add(MyBase.SetDescription("05", "05"))
        _deviceFunctionsSignatures = MyBase.GetRelevantSignatures(_deviceFunctionsOptions)

        _additionalFunctionsOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        _additionalFunctionsOptions.Add(MyBase.SetDescription("07", "01"))
        _additionalFunctionsSignatures = MyBase.GetRelevantSignatures(_additionalFunctionsOptions)

        _extFlowRateOptions = New List(Of Core.Model.IOC.IOrderCodeOption)
        _extFlowRateOptions.Add(MyBase.SetDescription("05", "04"))
        _extFlowRateSignatures = MyBase.GetRelevantSignatures(_extFlowRateOptions)

        ' Runs after all four categories have their option and signature lists, which the update
        ' depends on.
        AdjustOrdercodeChanges()
    End Sub

End Class
