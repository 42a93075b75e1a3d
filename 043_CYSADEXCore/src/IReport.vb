' Reports receive a Printer, project info and data, then open a designer or print.
Imports CYSADEX.Core.Model.Positions

Public Interface IReport
    Sub InitializeData(ByVal printer As Printer, projectInfos As DataTable, ByVal data As IData)
    Sub OpenDesigner(ByVal handle As IntPtr)
    Sub Print(ByVal printOptions As PrintOptions, ByVal handle As IntPtr)
End Interface
