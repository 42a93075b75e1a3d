' Feeds product-position data into List & Label print jobs through two report classes, with the
' platform services resolved from the common service locator at each use. ProductDataReport keeps
' the product data passed to InitializeData, fills the layout variables from it and maps each
' print option to a current-position or all-positions run. LLFreePositionReport keeps the position
' being printed in m_psCurrPosition, which PrintAllPositions and the constructor set before
' PrintPage reads it. PrintPage defines the variables, then the project fields, then the print
' object's own data, and starts the job only for index 0. The calling method then ends the job and
' shows and deletes the preview file.
Option Infer On

Imports System.IO
Imports System.Windows.Forms
Imports evrilix.ListLabel23
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services

Public Class ProductDataReport
    Inherits Report

    ''' <summary>
    ''' Fills the List &amp; Label variables for the product data set by InitializeData, so
    ''' InitializeData must run first. Page-state flags get fixed defaults here, and the layout
    ''' reads the header texts, the group path and the specification text.
    ''' </summary>
    Protected Overrides Sub LLDefineDataForPrint()

        With _printer.ListLabel
            Dim settingsProvider = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim envService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
            Dim specificationTextService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.SpecificationText.ISpecificationTextService)(_data.PlugInName)
            Dim projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()

            Dim printObject As ProductDataDetailReportBase = CType(_data.GetPrintObject(), ProductDataDetailReportBase)

            With .Variables

                .Add("IsTitleSite", False)
                .Add("ShowInfoText", False)
                .Add("PreliminaryText", String.Empty)
                .Add("IsPreliminarySite", True)
                .Add("IsXCube", False)
                .Add("IsFollowingSide", False)
                .Add("Supplement", String.Empty)
                .Add("IsSupplementSite", False)
                .Add("IsGeneric", False)


                ' The file name variable is always added so the layout can reference it, but it
                ' holds translated placeholder text only when the application settings allow
                ' printing the file name.
                If settingsProvider.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsApplicationData)(Nothing).AllowPrintAndExportFilename Then
                    .Add("FileName", translationService.Translate("Unknown"))
                Else
                    .Add("FileName", String.Empty)
                End If

                ' Get group path
                Dim item As AbstractItem = projectService.GetItemById(_data.Id)
                ' The item is cast to IProductItem for its Path, so the item with this id must
                ' implement that interface.
                Dim groupPath As String = $"{CType(item, IProductItem).Path} \ {item.Title}"
                ' Drops everything up to and including the first backslash, which removes the
                ' leading path segment. For example, Path "Project\Group" and Title "Pos1" give
                ' "Project\Group \ Pos1", which becomes "Group \ Pos1". With no backslash, IndexOf
                ' gives -1, so Substring(0) keeps the whole string.
                groupPath = groupPath.Substring(groupPath.IndexOf("\") + 1)

                .Add("ReportName", translationService.Translate(settingsProvider.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsGlobalData)(Nothing).ProgramTitel))
                .Add("Country", settingsProvider.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).CountryObject.Iso2LetterCode)
                .Add("ProductVersion", envService.DisplayVersion)
                .Add("BuiltDate", envService.BuildDateDiffInDays)
                .Add("ProjectName", GetProjectTitle(_data))
                .Add("PositionName", groupPath)

                Dim specText As String
                ' Text is chosen in priority order: the print object's own specification text
                ' first, then the plug-in service's description text, otherwise an empty string.
                If printObject IsNot Nothing AndAlso printObject.HasSpezificSpecificationText() Then
                    specText = printObject.GetSpecificationText()
                Else
                    If specificationTextService IsNot Nothing Then
                        specText = specificationTextService.GetDescriptionText(_data)
                    Else
                        specText = ""
                    End If
                End If

                ' SpecificationText is added only when the plug-in service was found, so a print
                ' object's own text is dropped without that service. The material text is appended
                ' after a line feed, for example "Desc" and "Steel" become "Desc" & vbLf &
                ' "Steel".
                If specText IsNot Nothing AndAlso specificationTextService IsNot Nothing Then
                    .Add("SpecificationText", specText & vbLf & specificationTextService.GetMaterialText(_data))
                End If
            End With


            ' IsNothing(Nothing) is True, so the three wizard variables are always added with no
            ' wizard data.
            If IsNothing(Nothing) Then
                .Variables.Add("WizardDataAvailable", False)
                .Variables.Add("Wizard.Text", "")
                .Variables.Add("Wizard.Values", "")
            End If

            AddDictionary()
        End With
    End Sub

    ''' <summary>
    ''' The Selection options take the same path as the All options, so both print every position.
    ''' </summary>
    Protected Overrides Sub StartPrinting(printOptions As PrintOptions, wHandle As IntPtr)
        Select Case printOptions
            Case PrintOptions.PreviewCurrent
                PrintCurrPosition(True, wHandle)
            Case PrintOptions.PrintCurrent
                PrintCurrPosition(False, wHandle)
            Case PrintOptions.PreviewAll, PrintOptions.PreviewSelection
                PrintAllPositions(True, wHandle)
            Case PrintOptions.PrintAll, PrintOptions.PrintSelection
                PrintAllPositions(False, wHandle)
        End Select
    End Sub

    ''' <summary>
    ''' Stores the printer, the project table and the data for the later print calls. The data must
    ''' implement IProductData, otherwise an InvalidCastException is raised. The layout file is
    ''' LLPositionsReport.lst in the application startup folder.
    ''' </summary>
    Public Overrides Sub InitializeData(printer As Printer, projectInfos As DataTable, data As IData)
        _printer = printer
        _projectInfos = projectInfos
        If Not TypeOf data Is IProductData Then
            Throw New InvalidCastException("The argument 'data' must be of type '" & data.GetType().FullName & "'")
        End If
        _data = CType(data, IProductData)
        _templateFilename = Path.GetFullPath(Path.Combine(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName, "LLPositionsReport.lst"))
    End Sub

    Public Overrides Sub OpenDesigner(handle As IntPtr)
    End Sub

    ''' <summary>
    ''' Ignores printOptions and always runs a preview of the current position.
    ''' </summary>
    Public Overrides Sub Print(printOptions As PrintOptions, handle As IntPtr)
        PrintCurrPosition(True, handle)
    End Sub
End Class

Public Class LLFreePositionReport
    Inherits LLReport

    ''' <summary>
    ''' The position being printed. The constructor sets it to the first entry and PrintAllPositions
    ''' changes it before each page, and every data-definition method reads it.
    ''' </summary>
    Private m_psCurrPosition As IData
    ''' <summary>
    ''' Shared across all instances. GetReport refuses to create a report while it is True, and both
    ''' the constructor and Dispose reset it to False.
    ''' </summary>
    Private Shared _bInstance_Flag As Boolean = False
    Public Shared ReadOnly Property Instance_Flag As Boolean
        Get
            Return _bInstance_Flag
        End Get
    End Property

    ''' <summary>
    ''' Protected, so instances come from GetReport. The first dictionary entry becomes the current
    ''' position, so an empty dictionary makes ElementAt throw. The layout file is
    ''' LLFreePositionReport.lst in the application startup folder.
    ''' </summary>
    Protected Sub New(ByVal PrjInfos As System.Data.DataTable, ByVal dataPositions As Dictionary(Of Integer, IData))
        MyBase.New(PrjInfos, dataPositions)

        m_psCurrPosition = dataPositions.ElementAt(0).Value

        m_prjFileName = Path.GetFullPath(Path.Combine(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName, "LLFreePositionReport.lst"))
        _bInstance_Flag = False
    End Sub

    ''' <summary>
    ''' Adds translated captions under the "Dic." prefix so the layout can show labels in the user's
    ''' language.
    ''' </summary>
    Private Sub AddDictionary()
        Dim translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        With LL.Variables
            .Add("Dic.Date", translationService.Translate("Date: "))
            .Add("Dic.Page", translationService.Translate("Page"))
            .Add("Dic.Header.ProjectStructure", translationService.Translate("Project Structure"))
            .Add("Dic.Version", translationService.Translate("Version"))
        End With
    End Sub

    Public Overrides Sub Dispose()
        _bInstance_Flag = False
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Returns Nothing instead of a report while Instance_Flag is True, so callers must check for
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetReport(ByVal PrjInfos As System.Data.DataTable, ByVal data As Dictionary(Of Integer, IData)) As LLReport
        If Instance_Flag = True Then Return Nothing
        Return New LLFreePositionReport(PrjInfos, data)
    End Function

    ''' <summary>
    ''' Same header variables as ProductDataReport but built from m_psCurrPosition, which must
    ''' implement IProductData with a matching project item. PrintPage calls this again for each
    ''' page, so the variables follow the current position.
    ''' </summary>
    Private Sub LLDefineDataForPrint()
        Dim settingsProvider = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
        Dim translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim envService As IEnvironmentService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
        Dim projectService As IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()

        With LL.Variables
            If settingsProvider.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsApplicationData)(Nothing).AllowPrintAndExportFilename Then
                .Add("FileName", translationService.Translate("Unknown"))
            Else
                .Add("FileName", String.Empty)
            End If

            ' Get group path
            Dim item As AbstractItem = projectService.GetItemById(CType(m_psCurrPosition, IProductData).Id)
            Dim groupPath As String = $"{CType(item, IProductItem).Path} \ {item.Title}"
            ' Removes the first path segment as in ProductDataReport. For example, "Root\A \ P"
            ' becomes "A \ P".
            groupPath = groupPath.Substring(groupPath.IndexOf("\") + 1)

            .Add("ReportName", translationService.Translate(settingsProvider.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsGlobalData)(Nothing).ProgramTitel))
            .Add("Country", settingsProvider.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).CountryObject.Iso2LetterCode)
            .Add("ProductVersion", envService.DisplayVersion)
            .Add("BuiltDate", envService.BuildDateDiffInDays)
            .Add("ProjectName", GetProjectTitle(m_psCurrPosition))
            .Add("PositionName", groupPath)
        End With
        AddDictionary()
    End Sub

    ''' <summary>
    ''' Walks the parent chain up to the root item and returns the root's title as the project name.
    ''' </summary>
    Private Function GetProjectTitle(ByVal currData As IData) As String
        Dim projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim item As AbstractItem = projectService.GetItemById(currData.Id)
        While item.Parent IsNot Nothing
            item = item.Parent
        End While
        Return item.Title
    End Function

    Private Function GetPreliminaryText(ByVal config As String, ByVal prelimTextID As String) As String
        ' The specification text service is resolved by the current position's plug-in name.
        Dim specificationTextService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.SpecificationText.ISpecificationTextService)(m_psCurrPosition.PlugInName)
        If config Is "" Then
            Return Nothing
        End If
        Return specificationTextService.GetPreliminaryText(config, prelimTextID)
    End Function

    Public Sub PrintAllPositions(ByVal bpreview As Boolean, ByVal wHandle As IntPtr)
        Dim bprintStarted As Boolean
        ' A new GUID prefix gives each run its own preview file name, so concurrent or repeated
        ' previews do not collide.
        Dim prvFile As String = System.Guid.NewGuid().ToString() & Path.GetFileName(Path.ChangeExtension(m_prjFileName, ".ll"))
        Dim TargetFormat As String = "PRV"

        Dim translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim projectService As IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()

        bprintStarted = False

        Try
            If System.IO.File.Exists(m_prjFileName) = False Then
                Throw New Exception(translationService.Translate("No project file found."))
            End If
            Dim cnt As Integer = 0
            Dim allPositions As New List(Of IProductData)()

            ' The ids of the positions handed to the constructor. Only project items with one of
            ' these ids are printed.
            Dim allDataIds = From data In m_pjProject.Values
                             Select data.Id

            Dim projectRoot As AbstractItem = projectService.GetProjectItem()
            ' Children are pushed in reverse, so they pop in their original order and the walk
            ' visits items depth-first in project order. For example, root children A and B are
            ' pushed B then A, so A and all of A's subtree come before B.
            Dim bfsItems As New Stack(Of AbstractItem)()
            bfsItems.Push(projectRoot)

            Do
                Dim current As AbstractItem = bfsItems.Pop()
                ' get all positions in project order
                If allDataIds.Contains(current.Id) Then
                    allPositions.Add(projectService.GetDataById(Of IProductData)(current.Id))
                End If
                For Each item As AbstractItem In current.Items.Reverse()
                    bfsItems.Push(item)
                Next
            Loop Until bfsItems.Count <= 0

            ' cnt 0 makes PrintPage start the job, and later indexes only redefine data for the
            ' running job.
            For Each productData As IProductData In allPositions
                m_psCurrPosition = productData
                PrintPage(bpreview, wHandle, cnt, prvFile, TargetFormat, bprintStarted, True)
                cnt += 1
            Next

            ' The job is ended once after all pages, then the preview is shown and its temporary
            ' files deleted only when the target is the preview format.
            If bprintStarted = True Then
                LL.Core.LlPrintEnd(0)
            End If
            bprintStarted = False

            If TargetFormat = "PRV" Then
                LL.Core.LlPreviewDisplay(prvFile, LocalApplicationDataFolder(), wHandle)
                LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
            End If

        Catch ex As LL_User_Aborted_Exception
            ' Ends an open job and removes its preview files.
            If bprintStarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                    LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                Catch
                End Try
            End If

        Catch ex As LL_Exporting_Exception
            If bprintStarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                    LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                Catch
                End Try
            End If
            XtraMessageBox.Show(ex.Message, translationService.Translate("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            If bprintStarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                Catch
                End Try
            End If
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    Public Sub PrintCurrPosition(ByVal bpreview As Boolean, ByVal wHandle As IntPtr)
        ' Does nothing when the current position is not product data.
        Dim productData As IProductData = TryCast(m_psCurrPosition, IProductData)
        If productData Is Nothing Then
            Return
        End If

        Dim prvFile As String = System.Guid.NewGuid().ToString() & System.IO.Path.GetFileName(System.IO.Path.ChangeExtension(m_prjFileName, ".ll"))
        Dim TargetFormat As String = "PRV"
        Dim bprintStarted As Boolean = False
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Try
            If System.IO.File.Exists(m_prjFileName) = False Then
                Throw New Exception(translationService.Translate("No project file found."))
            End If

            ' A position without a Code is skipped without an error or a message.
            If productData.Code IsNot Nothing Then
                ' OK, the position data is correct
                PrintPage(bpreview, wHandle, 0, prvFile, TargetFormat, bprintStarted, False, False)
                If bprintStarted Then
                    LL.Core.LlPrintEnd(0)
                End If
                bprintStarted = False

                If TargetFormat = "PRV" Then
                    LL.Core.LlPreviewDisplay(prvFile, LocalApplicationDataFolder(), wHandle)
                    LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                End If
            End If

        Catch ex As LL_User_Aborted_Exception
            If bprintStarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                    LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                Catch
                End Try
            End If

        Catch ex As LL_Exporting_Exception
            If bprintStarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                    LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                Catch
                End Try
            End If
            XtraMessageBox.Show(ex.Message, translationService.Translate("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            If bprintStarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                Catch
                End Try
            End If
            ' The message is shown to the user and then the error is rethrown, so callers also see
            ' it.
            XtraMessageBox.Show(translationService.Translate("Information: ") + ex.Message & vbCrLf & vbCrLf &
                                translationService.Translate("This information was generated by a List & Label custom exception."),
                                translationService.Translate("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' TargetFormat and bprintStarted are passed by reference so the caller knows how to finish the
    ''' job. TargetFormat is "PRV" for a preview, otherwise the chosen export format. bprintStarted
    ''' tells the caller that LlPrintEnd is needed. The method returns without printing when there
    ''' is no print object or no first project-info row.
    ''' </summary>
    Public Sub PrintPage(ByVal bpreview As Boolean, ByVal wHandle As IntPtr, ByVal posIndex As Integer, ByVal prvFile As String, ByRef TargetFormat As String, ByRef bprintStarted As Boolean, ByVal printAll As Boolean, Optional ByVal bWithOptionDialog As Boolean = True)
        Dim printObject As ProductDataDetailReportBase = CType(m_psCurrPosition.GetPrintObject(), ProductDataDetailReportBase)
        If printObject Is Nothing Then
            Return
        End If
        Dim projectInfoTable As DataTable = Me.ProjectTable
        If projectInfoTable Is Nothing OrElse projectInfoTable.DefaultView Is Nothing OrElse projectInfoTable.DefaultView(0).Row Is Nothing Then
            Return
        End If

        ' Order matters: the report variables come first, then the first project row as fields,
        ' then the print object's own variables and fields.
        LLDefineDataForPrint()
        LL.Fields.AddFromDataRow(ProjectTable.DefaultView(0).Row)

        ' define print object sites
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        printObject.LLDefineDataForPrint(LL, False)

        Dim ReportNameId = "Report"

        ' Only the first position starts the job, sets the save-as path, the allowed preview
        ' exports and the preview file, and runs the print loop.
        If posIndex = 0 Then
            Dim TargetFileName As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), ReportNameId)

            If bpreview = True Then
                LL.Core.LlPrintWithBoxStart(LlProject.List, m_prjFileName, LlPrintMode.Preview, LlBoxType.NormalWait, wHandle, translationService.Translate("Printing report..."))
                TargetFormat = "PRV"
            Else
                LL.Core.LlPrintWithBoxStart(LlProject.List, m_prjFileName, LlPrintMode.Export, LlBoxType.NormalWait, wHandle, translationService.Translate("Printing report..."))
                ' Restores any saved printer configuration before the options dialog, so the
                ' dialog opens with those settings.
                If File.Exists(m_printerSettings) Then
                    LL.Core.LlPrintCopyPrinterConfiguration(m_printerSettings, LlPrinterConfiguration.Restore)
                End If
                If bWithOptionDialog = True Then
                    LL.Core.LlPrintOptionsDialog(wHandle, translationService.Translate("Print report"))
                End If
                bprintStarted = True
                ' Reads the export target the user selected, which decides later whether a preview
                ' is displayed.
                TargetFormat = LL.Core.LlPrintGetOptionString(LlPrintOptionString.Export)
            End If

            LL.Core.LlSetOptionString(LlOptionString.SaveAsPath, TargetFileName)
            LL.Core.LlSetOptionString(LlOptionString.ExportsAllowedInPreview, "PRN;PDF;PICTURE_EMF;PICTURE_JPEG;PICTURE_PNG;PICTURE_TIFF;TTY")
            LL.Core.LlSetOptionString(LlOptionString.PreviewFilename, prvFile)
            LL.Core.LlPreviewSetTempPath(LocalApplicationDataFolder())
        End If

        bprintStarted = True
        If posIndex = 0 Then
            ' Calls LlPrint again for as long as it returns 0.
            Do
            Loop While LL.Core.LlPrint() = 0
        End If

        ' Resets object states so the next position's data starts from fresh object states.
        LL.Core.LlPrintResetObjectStates()
    End Sub

    ''' <summary>
    ''' Opens the layout designer with the current position's data defined, so the designer shows
    ''' real fields. It runs only when the position has a Code with an OriginalOrderCode, and LL is
    ''' disposed afterwards.
    ''' </summary>
    Public Overrides Sub StartDesigner(wHandle As IntPtr)
        Dim productData As IProductData = TryCast(m_psCurrPosition, IProductData)
        If productData Is Nothing Then
            Return
        End If

        Dim prr As ICode = productData.Code
        Dim translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If prr IsNot Nothing AndAlso prr.OriginalOrderCode IsNot Nothing Then

            Dim printObject As ProductDataDetailReportBase = CType(m_psCurrPosition.GetPrintObject(), ProductDataDetailReportBase)
            If printObject Is Nothing Then
                Return
            End If

            LLDefineDataForPrint()
            LL.Fields.AddFromDataRow(ProjectTable.DefaultView(0).Row)

            ' define print object sites
            printObject.LLDefineDataForPrint(LL, False)
            Try
                If System.IO.File.Exists(m_prjFileName) = False Then
                    Throw New Exception(translationService.Translate("No project file found."))
                End If

                LL.Core.LlDefineLayout(wHandle, translationService.Translate("Design Report"), LlProject.List, m_prjFileName)

            Catch ex As Exception
                ' Designer errors are only shown to the user and are not rethrown.
                XtraMessageBox.Show(translationService.Translate("Information: ") + ex.Message & vbCrLf & translationService.Translate("This information was generated by a List & Label custom exception."), translationService.Translate("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

            LL.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Only the two free-position options print, and any other option prints nothing. In every case
    ''' the List &amp; Label object is disposed, so this instance cannot print again afterwards.
    ''' </summary>
    Public Overrides Sub StartPrinting(mpOption As PrintOptions, wHandle As IntPtr)
        Select Case mpOption
            Case PrintOptions.PrintFreePosition
                PrintCurrPosition(False, wHandle)
            Case PrintOptions.PreviewFreePosition
                PrintCurrPosition(True, wHandle)
        End Select
        LL.Dispose()
    End Sub

    ''' <summary>
    ''' Passes only the PrintOptions from the configuration to the overload above.
    ''' </summary>
    Public Overrides Sub StartPrinting(ByRef mpOption As PrintConfiguration, wHandle As IntPtr)
        StartPrinting(mpOption.PrintOptions, wHandle)
    End Sub

End Class
