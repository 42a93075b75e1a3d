Imports CYSADEX.Core.Model.Positions

''' <summary>
''' Null-object report. Every member is a no-op, so callers can initialize, design and print
''' without checking for a missing report.
''' </summary>
Public Class EmptyReport
    Implements IReport


    ''' <summary>
    ''' Dummy implementation - does nothing
    ''' </summary>
    Public Sub InitializeData(printer As Printer, projectInfos As DataTable, data As IData) Implements IReport.InitializeData
    End Sub

    ''' <summary>
    ''' Dummy implementation - does nothing
    ''' </summary>
    Public Sub OpenDesigner(handle As IntPtr) Implements IReport.OpenDesigner
    End Sub

    ''' <summary>
    ''' Dummy implementation - does nothing
    ''' </summary>
    Public Sub Print(printOptions As PrintOptions, handle As IntPtr) Implements IReport.Print
    End Sub
End Class
