' Declares the printing entry points: callers pass project info with data given as IData by key,
' as DataTables, or as header IData plus WizardData lists, along with a PrintOptions or
' PrintConfiguration and a window handle.
Imports CYSADEX.Core.Model.Positions

Public Interface IPrintingService
    Sub PrintReport(projectInfos As DataTable, dataObjects As Dictionary(Of Integer, IData), printOption As PrintOptions, handle As IntPtr)
    Sub PrintReport(projectInfos As DataTable, dataTables As List(Of DataTable), printOption As PrintOptions, handle As IntPtr)
    ''' <summary>
    ''' Here alone the PrintConfiguration is ByRef, so an implementation may replace the caller's
    ''' object.
    ''' </summary>
    Sub PrintReport(projectInfos As DataTable, dataTables As List(Of DataTable), ByRef printOption As PrintConfiguration, handle As IntPtr)

    Sub PrintReport(projectInfos As DataTable, headerData As Dictionary(Of Integer, IData), dataObjects As List(Of WizardData), printOption As PrintOptions, handle As IntPtr)
    Sub PrintReport(projectInfos As DataTable, headerData As Dictionary(Of Integer, IData), dataObjects As List(Of WizardData), printOption As PrintConfiguration, handle As IntPtr)
    Sub PrintReport2(projectInfos As DataTable, printOption As PrintOptions, handle As IntPtr)
End Interface
