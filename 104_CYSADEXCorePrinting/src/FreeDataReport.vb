' Registers report variables for a single product position and starts its printing. InitializeData
' must run first: it stores the printer, the project information table and the position data, and
' fixes the template path. LLDefineDataForPrint then reads those fields to fill the report
' variables. StartPrinting turns the chosen print option into a PrintCurrPosition call.
Imports CommonServiceLocator
Imports evrilix.ListLabel23

Public Class FreeDataReport
    Inherits Report

    Public Overrides Sub InitializeData(printer As Printer, projectInfos As DataTable, data As Model.Positions.IData)
        Me._printer = printer
        Me._projectInfos = projectInfos
        ' Only IProductData is accepted, because LLDefineDataForPrint reads its Id. Any other
        ' type, and also Nothing, fails this test and throws before any field is assigned.
        If Not TypeOf data Is Model.Positions.IProductData Then
            Throw New InvalidCastException(String.Format("The argument 'data' must be of type '{0}'", data.GetType().FullName))
        End If
        Me._data = CType(data, Model.Positions.IProductData)
        ' The template is always LLFreePositionReport.lst in the application startup folder, made
        ' absolute with GetFullPath.
        Me._templateFilename = IO.Path.GetFullPath(IO.Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName, "LLFreePositionReport.lst"))
    End Sub

    Public Overrides Sub OpenDesigner(handle As IntPtr)
    End Sub

    Protected Overrides Sub LLDefineDataForPrint()
        Dim ll As ListLabel = Me._printer.ListLabel
        Dim projMng = ServiceLocator.Current.GetInstance(Of Services.IProjectService)()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        Dim text = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim environment = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
        With ll.Variables
            If settingsService.GetSettings(Of Settings.Data.SettingsApplicationData)().AllowPrintAndExportFilename Then
                .Add("FileName", text.Translate("Unknown"))
            Else
                .Add("FileName", String.Empty)
            End If

            Dim proj = projMng.GetItemById(Me._data.Id)
            ' The cast requires the item returned for the Id to implement IProductItem; otherwise
            ' an InvalidCastException is raised here.
            Dim prjFullName = String.Format("{0} \ {1}", CType(proj, IProductItem).Path, proj.Title)
            ' Everything up to and including the first backslash is cut off. For example, Path
            ' "C:\A\B" and Title "T" give "C:\A\B \ T", which becomes "A\B \ T". If Path has no
            ' backslash, the separator's own backslash is the first one, leaving " T".
            prjFullName = prjFullName.Substring(prjFullName.IndexOf("\") + 1)

            .Add("ReportName", text.Translate(settingsService.GetSettings(Of Settings.Data.SettingsGlobalData)().ProgramTitel))
            .Add("Country", settingsService.GetSettings(Of Settings.Data.SettingsUnitsData)().CountryObject.Iso2LetterCode)
            .Add("ProductVersion", environment.DisplayVersion)
            .Add("BuiltDate", environment.BuildDateDiffInDays)
            .Add("ProjectName", Me.GetProjectTitle(Me._data))
            .Add("PositionName", prjFullName)
        End With

        AddDictionary()
    End Sub

    Protected Overrides Sub StartPrinting(printOptions As PrintOptions, handle As IntPtr)
        ' Only the two current-position options print, with or without sub-items; every other
        ' option does nothing.
        Select Case printOptions
            Case PrintOptions.PrintCurrPointPage
                Me.PrintCurrPosition(False, handle)
            Case PrintOptions.PrintCurrPointPageWithSub
                Me.PrintCurrPosition(True, handle)
            Case Else
        End Select
    End Sub
End Class
