' Builds and prints a position report through the LL engine from the project information table, a
' set of position data objects and a layout file next to the application. The two print entry
' points choose what to print: every selectable position in project-tree order, or only the
' current one. Both call PrintPage once per page, and PrintPage starts the job on its first call.
' PrintPage can ask for a supplement page through a ByRef flag, and the caller then prints the
' same position again. The field currentPrintableDataObject carries the position being printed
' through every step, and its data, table, designer and preview calls all go through the LL member
' of the base class.
Imports System.IO
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.ProductData.WizardOutput.UI
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Extensions

''' <summary>
''' Report for project positions. It sends position data, specification text and project rows into
''' LL variables and fields before each page is printed.
''' </summary>
Public Class LLPositionsReport
    Inherits LLReport

#Region "Konstrukor + Dispose"

    ''' <summary>
    ''' The position whose data is put into LL variables. The constructor sets it, PrintAllPositions
    ''' replaces it for each position, and LLDefineDataForPrint, PrintPage, PrintCurrPosition and
    ''' StartDesigner read it.
    ''' </summary>
    Private currentPrintableDataObject As IData

    ''' <summary>
    ''' Shared across all instances. GetReport returns Nothing while it is True, and both the
    ''' constructor and Dispose reset it to False.
    ''' </summary>
    Private Shared _bInstance_Flag As Boolean = False

    Public Shared ReadOnly Property Instance_Flag() As Boolean
        Get
            Return _bInstance_Flag
        End Get
    End Property

    ' Singleton Erzeugung
    Protected Sub New(ByVal PrjInfos As System.Data.DataTable,
                      ByVal dataPositions As System.Collections.Generic.Dictionary(Of Integer, IData))
        MyBase.New(PrjInfos, dataPositions)
        ' The first dictionary entry becomes the current position, so an empty dictionary makes
        ' ElementAt throw and no report is created.
        currentPrintableDataObject = dataPositions.ElementAt(0).Value
        Const reportName As String = "LLPositionsReport.lst"
        ' The layout file is resolved against the application startup folder, not the working
        ' directory. The print and designer methods check that this file exists before they start.
        m_prjFileName = Path.GetFullPath(Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, reportName))
        _bInstance_Flag = False
    End Sub

    ''' <summary>
    ''' Adds translated labels under the "Dic." prefix, so the layout can show localized fixed
    ''' captions such as the page and date labels.
    ''' </summary>
    Private Sub AddDictionary()
        Dim tls = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        With LL.Variables
            .Add("Dic.Date", tls.Translate("Date: "))
            .Add("Dic.Page", tls.Translate("Page"))
            .Add("Dic.Header.ProjectStructure", tls.Translate("Project Structure"))
            .Add("Dic.SpecificationText", tls.Translate("Description"))
            .Add("Dic.Version", tls.Translate("Version"))
        End With
    End Sub

    Public Overrides Sub Dispose()
        ' The flag is cleared before the base class releases its resources.
        _bInstance_Flag = False
        MyBase.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Factory over the protected constructor. Callers must handle a Nothing result when the shared
    ''' flag is set.
    ''' </summary>
    Public Overloads Shared Function GetReport(ByVal PrjInfos As System.Data.DataTable,
                                               ByVal data As Dictionary(Of Integer, IData)) As LLReport
        If Instance_Flag Then
            Return Nothing
        Else
            Return New LLPositionsReport(PrjInfos, data)
        End If
    End Function

    ''' <summary>
    ''' Prints the project table rows into the ":Tree" object on the current page. Every other table
    ''' object is switched off so the rows go only to the tree, and all of them are switched back on
    ''' at the end.
    ''' </summary>
    Public Sub LL_DefineFields()
        ' If these objects stayed enabled, they would also consume the project rows handed to
        ' LlPrintFields below.
        LL.Core.LlPrintEnableObject(":OCTable", False)
        LL.Core.LlPrintEnableObject(":DataTable0", False)
        LL.Core.LlPrintEnableObject(":DataTable1", False)
        LL.Core.LlPrintEnableObject(":DataTable2", False)
        LL.Core.LlPrintEnableObject(":ResultFirstTable", False)
        LL.Core.LlPrintEnableObject(":ResultSecondTable", False)
        LL.Core.LlPrintEnableObject(":DataTableFirst", False)
        LL.Core.LlPrintEnableObject(":DataTableXCube1", False)
        LL.Core.LlPrintEnableObject(":DataTableXCube2", False)
        LL.Core.LlPrintEnableObject(":DataTableXCube3", False)
        LL.Core.LlPrintEnableObject(":DataTableXCube4", False)
        LL.Core.LlPrintEnableObject(":DataTableXCube5", False)
        LL.Core.LlPrintEnableObject(":DataTableGeneric", False)

        ' ":Tree" is not disabled again at the end of this method, so it stays enabled for the
        ' pages that follow.
        LL.Core.LlPrintEnableObject(":Tree", True)

        Dim dvRow As DataRowView

        ' Rows are read through DefaultView, so any sort or filter on that view decides the order
        ' in which rows are printed.
        For i As Integer = 0 To ProjectTable.Rows.Count - 1
            dvRow = ProjectTable.DefaultView(i)

            LL.Fields.AddFromDataRow(dvRow.Row)
            ' While LlPrintFields returns -998, LlPrint is called and the same row is sent again.
            ' The loop moves to the next row only once the call returns a different value.
            While LL.Core.LlPrintFields() = -998
                LL.Core.LlPrint()
            End While
        Next
        ' Turns the table objects back on so that the position pages printed after a title or
        ' preliminary page show their tables.
        LL.Core.LlPrintEnableObject(":OCTable", True)
        LL.Core.LlPrintEnableObject(":DataTable0", True)
        LL.Core.LlPrintEnableObject(":DataTable1", True)
        LL.Core.LlPrintEnableObject(":DataTable2", True)
        LL.Core.LlPrintEnableObject(":ResultFirstTable", True)
        LL.Core.LlPrintEnableObject(":ResultSecondTable", True)
        LL.Core.LlPrintEnableObject(":DataTableFirst", True)
        LL.Core.LlPrintEnableObject(":DataTableXCube1", True)
        LL.Core.LlPrintEnableObject(":DataTableXCube2", True)
        LL.Core.LlPrintEnableObject(":DataTableXCube3", True)
        LL.Core.LlPrintEnableObject(":DataTableXCube4", True)
        LL.Core.LlPrintEnableObject(":DataTableXCube5", True)
        LL.Core.LlPrintEnableObject(":DataTableGeneric", True)
    End Sub

    ''' <summary>
    ''' Sets the LL variables shared by every page of a position: page-type flags reset to defaults,
    ''' the file name, program and version data, the project and position names, and the combined
    ''' specification text. The page-type flags set here are overridden later by PrintPage and
    ''' PrintPreliminarySite.
    ''' </summary>
    Private Sub LLDefineDataForPrint()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)
        Dim textService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim application = ServiceLocator.Current.GetInstance(Of IEnvironmentService)
        Dim projectService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)
        Dim specTextService As CYSADEX.Core.Services.SpecificationText.ISpecificationTextService = Nothing

        Dim productData = TryCast(currentPrintableDataObject, IProductData)


        ' The specification text service is looked up by the position's plug-in name, so it is
        ' only present for IProductData positions. Without it, material and control texts are
        ' never appended.
        If productData IsNot Nothing Then specTextService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.SpecificationText.ISpecificationTextService)(productData.PlugInName)

        ' DirectCast throws if the print object is of another type. A Nothing print object is
        ' allowed, and the method then falls back to the service text.
        Dim reportDataObject = DirectCast(currentPrintableDataObject.GetPrintObject(), ProductDataDetailReportBase)
        Dim posName As String

        With LL.Variables
            ' Default values so the layout finds every flag even on pages that never set them.
            ' PrintPage and PrintPreliminarySite overwrite them before printing.
            .Add("IsTitleSite", False)
            .Add("ShowInfoText", False)
            .Add("PreliminaryText", String.Empty)
            .Add("IsPreliminarySite", True)
            .Add("IsXCube", False)
            .Add("IsFollowingSide", False)
            .Add("Supplement", String.Empty)
            .Add("IsSupplementSite", False)
            .Add("SupplementText", String.Empty)
            .Add("IsGeneric", False)
            .Add("NoSpaceOptimization", False)
            .Add("SpecificationTopOffset", 0.0)

            ' set filename in the LL project
            If settingsService.GetSettings(Of SettingsApplicationData)().AllowPrintAndExportFilename Then
                ' The file name variable holds a translated placeholder when the setting allows
                ' it, and stays empty otherwise.
                .Add("FileName", textService.Translate("Unknown"))
            Else
                .Add("FileName", String.Empty)
            End If

            'Die Verpackung selbst hat eine Positionsbezeichnung
            Dim posItem = projectService.GetItemById(DirectCast(currentPrintableDataObject, IProductData).Id)
            ' The text before the first backslash is cut off. For example, Path "Proj\Hall\Floor"
            ' and Title "P1" give "Proj\Hall\Floor \ P1", which becomes "Hall\Floor \ P1". A Path
            ' with no backslash, such as "Proj", leaves " P1".
            posName = $"{DirectCast(posItem, IProductItem).Path} \ {posItem.Title}"
            posName = posName.Substring(posName.IndexOf("\") + 1)

            ' Program title, country code, version and build age come from settings and the
            ' environment service, so the layout needs no direct access to them.
            .Add("ReportName", textService.Translate(settingsService.GetSettings(Of SettingsGlobalData)().ProgramTitel))
            .Add("Country", settingsService.GetSettings(Of SettingsUnitsData)().CountryObject.Iso2LetterCode)
            .Add("ProductVersion", application.DisplayVersion)
            .Add("BuiltDate", application.BuildDateDiffInDays)
            .Add("ProjectName", GetProjectTitle(currentPrintableDataObject))
            .Add("PositionName", posName)

            ' Text the print object defines for itself takes priority. Otherwise the plug-in
            ' service supplies the description, and an empty string is used when neither exists.
            Dim specText As String
            If (reportDataObject IsNot Nothing AndAlso reportDataObject.HasSpezificSpecificationText()) Then
                specText = reportDataObject.GetSpecificationText()
            Else
                If (specTextService IsNot Nothing) Then
                    specText = specTextService.GetDescriptionText(currentPrintableDataObject)
                Else
                    specText = String.Empty
                End If
            End If
            ' Appends the non-blank material and control texts on separate lines after the base
            ' text. For example, material "Steel" with a blank control text gives specText, a line
            ' feed, then "Steel". When the service is missing or specText is Nothing, no
            ' SpecificationText variable is added here.
            If (specText IsNot Nothing AndAlso specTextService IsNot Nothing) Then
                Dim materialText = specTextService.GetMaterialText(currentPrintableDataObject)
                Dim controlText = specTextService.GetControlComponentText(currentPrintableDataObject)

                Select Case True
                    Case String.IsNullOrWhiteSpace(materialText) AndAlso String.IsNullOrWhiteSpace(controlText)
                        .Add("SpecificationText", specText)
                    Case Not String.IsNullOrWhiteSpace(materialText) AndAlso String.IsNullOrWhiteSpace(controlText)
                        .Add("SpecificationText", specText & ControlChars.Lf & materialText)
                    Case String.IsNullOrWhiteSpace(materialText) AndAlso Not String.IsNullOrWhiteSpace(controlText)
                        .Add("SpecificationText", specText & ControlChars.Lf & controlText)
                    Case Not String.IsNullOrWhiteSpace(materialText) AndAlso Not String.IsNullOrWhiteSpace(controlText)
                        .Add("SpecificationText", specText & ControlChars.Lf & materialText & ControlChars.Lf & controlText)
                End Select
            End If
        End With

        ' The wizard variables get empty defaults only when there is no wizard print object.
        ' Otherwise PrintPage lets the wizard data object set them.
        If IsNothing(TryCast(currentPrintableDataObject.GetWizardPrintObject, WizardDataBase)) Then
            LL.Variables.Add("WizardDataAvailable", False)
            LL.Variables.Add("Wizard.Text", "")
            LL.Variables.Add("Wizard.Values", "")
        End If
        ' Labels are added last, after all data variables.
        AddDictionary()
    End Sub

    ''' <summary>
    ''' Climbs Parent links from the position's tree item up to the root item and returns the root's
    ''' title, which is the project name.
    ''' </summary>
    Private Function GetProjectTitle(ByVal currData As IData) As String
        Dim projectService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)
        Dim item = projectService.GetItemById(currData.Id)

        ' Get the root item
        While item.Parent IsNot Nothing
            item = item.Parent
        End While

        Return item.Title
    End Function

    ''' <summary>
    ''' Passes the configuration and text ID to the specification text service, which is resolved
    ''' here without a plug-in key.
    ''' </summary>
    Private Function GetPreliminaryText(ByVal config As String,
                                        ByVal prelimTextID As String) As String
        Dim SpecTextService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.SpecificationText.ISpecificationTextService)()
        If config Is "" Then Return Nothing
        Return SpecTextService.GetPreliminaryText(config, prelimTextID)
    End Function

    ''' <summary>
    ''' Prints every selectable, printable position as one job, in depth-first project-tree order. A
    ''' title page and preliminary pages come before the first position.
    ''' </summary>
    Public Sub PrintAllPositions(ByVal bpreview As Boolean, ByVal wHandle As IntPtr)
        ' A GUID prefix makes the preview file name unique for each run. For example, a layout
        ' named "LLPositionsReport.lst" yields a file ending in "LLPositionsReport.ll".
        Dim prvFile As String = Guid.NewGuid().ToString & Path.GetFileName(Path.ChangeExtension(m_prjFileName, ".ll"))
        ' The format starts as preview. PrintPage replaces it through ByRef with the chosen export
        ' format when printing without preview.
        Dim tormat As String = "PRV"
        Dim textService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim projectService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)
        ' Tells the cleanup code whether LlPrintEnd must be called. PrintPage sets it through
        ' ByRef once the job is open.
        Dim bPrintingStarted As Boolean = False

        Try
            If Not File.Exists(m_prjFileName) Then
                Throw New Exception(textService.Translate("No project file found."))
            End If

            Dim posIndex = 0
            'Get all data ordered by the positions in the project tree
            Dim sortedData As New List(Of IData)
            ' Only tree items whose Id matches one of the report's data objects are collected.
            Dim dataGuids = m_pjProject.Values.Select(Function(data) data.Id)
            Dim currentItem As AbstractItem = projectService.GetProjectItem
            ' Explicit stack walk starting at the project root. Each popped item is checked first,
            ' then its children are pushed.
            Dim itemStack As New Stack(Of AbstractItem)
            itemStack.Push(currentItem)
            Do
                currentItem = itemStack.Pop
                If dataGuids.Contains(currentItem.Id) Then
                    Dim data = projectService.GetDataById(Of IData)(currentItem.Id)
                    ' For generic adapter data, the quantity stored on the tree item
                    ' (ProductSubItem or ProductItem) is copied into the data object, so the
                    ' report prints the tree quantity.
                    If data.PlugInName.Equals("GENERIC_ADAPTER") Then
                        Dim adapterQuantity As Integer
                        If currentItem.GetType.Name.Equals("ProductSubItem") Then
                            adapterQuantity = TryCast(currentItem, ProductSubItem).Quantity
                        Else
                            adapterQuantity = TryCast(currentItem, ProductItem).Quantity
                        End If
                        Dim genData = TryCast(data, GenericProductData)
                        If genData.Quantity <> adapterQuantity Then
                            genData.Quantity = adapterQuantity
                            data = genData
                        End If
                    End If
                    ' Data that is not selectable is left out. IsPrintable is checked again later
                    ' for each page.
                    If data.IsSelectable Then sortedData.Add(data)
                End If

                ' Children are pushed in reverse sorted order so the first sorted child is popped
                ' next. For example, children A, B, C are pushed as C, B, A, so A's whole subtree
                ' is printed before B.
                For Each i In currentItem.Items.GetSortedItems.Reverse
                    itemStack.Push(i)
                Next
            Loop Until itemStack.Count <= 0

            ' The inner loop runs again for the same position while PrintPage reports a supplement
            ' page. The first call sets additionalPage, and the supplement call clears it.
            For Each currData As IData In sortedData
                Dim additionalPage As Boolean = False
                Do
                    currentPrintableDataObject = currData
                    If currentPrintableDataObject.IsPrintable() Then
                        ' posIndex counts printed pages. Only the call with 0 opens the job and
                        ' prints the title or preliminary pages.
                        PrintPage(bpreview, wHandle, posIndex, prvFile, tormat, bPrintingStarted, True, additionalPage)
                        posIndex += 1
                    End If
                Loop While additionalPage
            Next

            ' The job is closed only if a page actually started it. When no position was
            ' printable, nothing is ended.
            If bPrintingStarted Then
                LL.Core.LlPrintEnd(0)
            End If
            bPrintingStarted = False

            ' In preview mode the finished preview file is shown for the window handle, then its
            ' files are deleted from the local application data folder.
            If tormat = "PRV" Then
                LL.Core.LlPreviewDisplay(prvFile, LocalApplicationDataFolder(), wHandle)
                LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
            End If
        Catch exp As evrilix.ListLabel23.LL_User_Aborted_Exception
            ' Cancelling in the engine closes the job and removes preview files, with no message.
            EndInterruptedJob(bPrintingStarted, tormat, prvFile)
        Catch exp As evrilix.ListLabel23.LL_Exporting_Exception
            ' Export errors close the job like a cancel, and then the engine's message is shown as
            ' information instead of being rethrown.
            EndInterruptedJob(bPrintingStarted, tormat, prvFile)
            DevExpress.XtraEditors.XtraMessageBox.Show(exp.Message, textService.Translate("Information"),
                                                       Windows.Forms.MessageBoxButtons.OK,
                                                       Windows.Forms.MessageBoxIcon.Information)
        Catch exp As Exception
            ' Any other error closes the open job, ignoring errors from that call, and then
            ' propagates wrapped in a new exception that keeps the original as inner exception.
            If bPrintingStarted Then

                Try
                    LL.Core.LlPrintEnd(0)

                Catch
                    ' nothing to do here
                End Try
            End If

            Throw New Exception(exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Shared cleanup for cancel and export errors. It does nothing unless the job was started, and
    ''' it ignores failures from ending the job or deleting preview files so the first error is the
    ''' one reported.
    ''' </summary>
    Private Sub EndInterruptedJob(ByVal bPrintingStarted As Boolean, ByVal tormat As String, ByVal prvFile As String)
        If Not bPrintingStarted Then Return
        Try
            LL.Core.LlPrintEnd(0)
        Catch
            ' nothing to do here
        End Try
        ' Preview files exist only in preview mode, so export runs skip the delete.
        If tormat = "PRV" Then
            Try
                LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
            Catch
                ' nothing to do here
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints only the current position, with no title page because printAll is False. It needs an
    ''' IProductData position and a resolvable order code, and does nothing otherwise.
    ''' </summary>
    Public Sub PrintCurrPosition(ByVal bpreview As Boolean, ByVal wHandle As IntPtr)
        Dim currProductData As IProductData = TryCast(currentPrintableDataObject, IProductData)

        If currProductData IsNot Nothing Then
            Dim prvFile As String = Guid.NewGuid().ToString & Path.GetFileName(Path.ChangeExtension(m_prjFileName, ".ll"))
            Dim tormat As String = "PRV"
            Dim textService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Dim bPrintingStarted As Boolean = False

            Try
                If Not File.Exists(m_prjFileName) Then
                    Throw New Exception(textService.Translate("No project file found."))
                End If

                ' The original order code is kept when it implements either order-code interface.
                ' Only a "Free" position whose code matches neither interface switches to its ERP
                ' order code.
                Dim orderCode As Object = currProductData.Code.OriginalOrderCode

                Dim openInventorOrderCode As Tools.Interchange.OrderCode.IOrdercodeBase = TryCast(orderCode, Tools.Interchange.OrderCode.IOrdercodeBase)
                Dim oipOrderCode As Model.IOC.IOrderCode = TryCast(orderCode, Model.IOC.IOrderCode)

                If openInventorOrderCode IsNot Nothing Then
                    orderCode = openInventorOrderCode
                ElseIf oipOrderCode IsNot Nothing Then
                    orderCode = oipOrderCode
                ElseIf (currProductData.PlugInName = "Free") Then
                    orderCode = currProductData.ErpOrderCode
                End If

                ' With no order code at all, the method returns without opening a job or showing a
                ' message.
                If orderCode IsNot Nothing Then
                    Dim additionalPage As Boolean = False
                    Dim pagecounter = 0
                    Do
                        ' pagecounter starts at 0, so the first call opens the job. The loop
                        ' repeats while PrintPage asks for a supplement page.
                        PrintPage(bpreview, wHandle, pagecounter, prvFile, tormat, bPrintingStarted, False, additionalPage)
                        pagecounter += 1
                    Loop While additionalPage

                    If bPrintingStarted Then
                        LL.Core.LlPrintEnd(0)
                    End If
                    bPrintingStarted = False

                    If (tormat = "PRV") Then
                        LL.Core.LlPreviewDisplay(prvFile, LocalApplicationDataFolder(), wHandle)
                        LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                    End If
                End If
            Catch exp As evrilix.ListLabel23.LL_User_Aborted_Exception
                EndInterruptedJob(bPrintingStarted, tormat, prvFile)
            Catch exp As evrilix.ListLabel23.LL_Exporting_Exception
                EndInterruptedJob(bPrintingStarted, tormat, prvFile)
                DevExpress.XtraEditors.XtraMessageBox.Show(exp.Message, textService.Translate("Information"),
                                                           Windows.Forms.MessageBoxButtons.OK,
                                                           Windows.Forms.MessageBoxIcon.Information)
            Catch exp As Exception
                If bPrintingStarted Then
                    Try
                        LL.Core.LlPrintEnd(0)

                    Catch
                        ' nothing to do here
                    End Try
                End If

                DevExpress.XtraEditors.XtraMessageBox.Show(textService.Translate("Information: ") & exp.Message & ControlChars.NewLine & ControlChars.NewLine & textService.Translate(
                    "This information was generated by a List & Label custom exception."),
                                                           textService.Translate("Information"),
                                                           Windows.Forms.MessageBoxButtons.OK,
                                                           Windows.Forms.MessageBoxIcon.Information)
                Throw New Exception(exp.Message, exp)
            End Try
        End If
    End Sub

#Region "Print Functions"

    ''' <summary>
    ''' Prints one position page, or its supplement when isPrintingSupplement is True on entry. With
    ''' posIndex 0 it first opens the job, and it also prints the title and preliminary pages if
    ''' asked. Through ByRef it returns the format in use, whether the job started, and whether
    ''' another call is needed for a supplement.
    ''' </summary>
    Public Sub PrintPage(ByVal bpreview As Boolean, ByVal wHandle As IntPtr, ByVal posIndex As Integer,
                         ByVal prvFile As String,
                         ByRef TargetFormat As String,
                         ByRef bprintStarted As Boolean,
                         ByVal printAll As Boolean,
                         ByRef isPrintingSupplement As Boolean,
                         Optional ByVal bWithOptionDialog As Boolean = True)
        ' Positions without a print object produce no page and leave the ByRef flags unchanged.
        Dim reportDataObject = DirectCast(currentPrintableDataObject.GetPrintObject(), ProductDataDetailReportBase)
        If reportDataObject Is Nothing Then
            Return
        End If

        Dim prjTable As System.Data.DataTable = ProjectTable
        ' Pages are printed only when the project table has a first row in its default view,
        ' because that row supplies the LL fields.
        If prjTable IsNot Nothing AndAlso prjTable.DefaultView IsNot Nothing AndAlso prjTable.DefaultView(0).Row IsNot Nothing Then


            ' Shared variables are set first, so the print object's own definitions below can
            ' overwrite any with the same name.
            LLDefineDataForPrint()

            LL.Fields.AddFromDataRow(ProjectTable.DefaultView(0).Row)

            Dim wizardPosData = TryCast(currentPrintableDataObject.GetWizardPrintObject, WizardDataBase)

            Dim bUseWizardData As Boolean = wizardPosData IsNot Nothing

            Dim textService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            ' The print object sets its variables before the data definitions.
            reportDataObject.PreDefineLLVariables(LL)

            If bUseWizardData Then
                ' the position is selected by the wizard, so take the data that are in the WizardDataObject
                reportDataObject.LLDefineDataForPrint(LL, True)
                wizardPosData.LLDefineDataForPrint(LL)
            Else
                'additional report page
                If isPrintingSupplement Then
                    ' For a supplement page, the print object receives a control dictionary with a
                    ' page marker and the position's report text. The else branch at the end of
                    ' this method clears that dictionary again.
                    Dim dataControl As New Dictionary(Of String, Object)
                    Dim productPosition = TryCast(currentPrintableDataObject, IProductData)
                    dataControl.Add("additionalReportPage", 1)
                    LL.Variables.Add("IsSupplementSite", True)
                    dataControl.Add("SupplementText", productPosition.ReportText)
                    reportDataObject.DataObject.ReportDataControl = dataControl
                End If

                reportDataObject.LLDefineDataForPrint(LL, False)
            End If

            Dim projName As String = ProjectTable.Rows(0).Item("Title")

            ' Only the first page opens the job. Later pages are appended to it.
            If posIndex = 0 Then
                Dim outFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal),
                                                     Path.GetRandomFileName())

                ' Preview writes to the preview file and keeps the format "PRV". Export also
                ' restores saved printer settings and may show the options dialog.
                If bpreview Then
                    LL.Core.LlPrintWithBoxStart(evrilix.ListLabel23.LlProject.List, m_prjFileName,
                                                evrilix.ListLabel23.LlPrintMode.Preview,
                                                evrilix.ListLabel23.LlBoxType.NormalWait, wHandle,
                                                textService.Translate("Printing report..."))

                    TargetFormat = "PRV"
                Else
                    LL.Core.LlPrintWithBoxStart(evrilix.ListLabel23.LlProject.List, m_prjFileName,
                                                evrilix.ListLabel23.LlPrintMode.Export,
                                                evrilix.ListLabel23.LlBoxType.NormalWait, wHandle,
                                                textService.Translate("Printing report..."))

                    ' Printer settings saved earlier are restored only if the settings file
                    ' exists.
                    If IO.File.Exists(m_printerSettings) Then
                        LL.Core.LlPrintCopyPrinterConfiguration(m_printerSettings, evrilix.ListLabel23.LlPrinterConfiguration.Restore)
                    End If
                    If bWithOptionDialog Then
                        ' When running as a service, the export target is preset to PDF before the
                        ' options dialog.
                        If ServiceLocator.Current.GetInstance(Of IEnvironmentService).IsRunningAsService Then
                            LL.Core.LlPrintSetOptionString(evrilix.ListLabel23.LlPrintOptionString.Export, "PDF")
                        End If
                        LL.Core.LlPrintOptionsDialog(wHandle, textService.Translate("Print report"))
                    End If

                    bprintStarted = True
                    ' The export format picked in the options dialog is sent back to the caller,
                    ' so the caller skips the preview display unless it is still "PRV".
                    TargetFormat = LL.Core.LlPrintGetOptionString(evrilix.ListLabel23.LlPrintOptionString.Export)
                End If

                ' Sets the export output path to a random file name in the user's documents
                ' folder, the export formats allowed from the preview, and the preview file and
                ' temp folder.
                LL.Core.LlSetOptionString(evrilix.ListLabel23.LlOptionString.SaveAsPath, outFile)
                LL.Core.LlSetOptionString(evrilix.ListLabel23.LlOptionString.ExportsAllowedInPreview, "PRN;PDF;PICTURE_EMF;PICTURE_JPEG;PICTURE_PNG;PICTURE_TIFF;TTY")
                LL.Core.LlSetOptionString(evrilix.ListLabel23.LlOptionString.PreviewFilename, prvFile)
                LL.Core.LlPreviewSetTempPath(LocalApplicationDataFolder())
            End If

            ' Page-type flags are reset before the title, preliminary or content page is chosen
            ' below.
            LL.Variables.Add("IsTitleSite", False)
            LL.Variables.Add("IsPreliminarySite", False)
            LL.Variables.Add("IsFollowingSide", False)

            Dim genData = TryCast(currentPrintableDataObject, GenericProductData)

            If genData IsNot Nothing Then
                Dim diagramSeries() As Integer = {1427, 1428, 1429, 1430, 1431, 1432}

                ' The vertical offset of the specification block depends on the generic product's
                ' series ID: 6 listed IDs use -8.0, two others use 50, and every other ID and
                ' non-generic data uses 0.0.
                If (diagramSeries.Contains(genData.OrderCode.SerieId)) Then
                    LL.Variables.Add("SpecificationTopOffset", -8.0)

                ElseIf ({1088, 1140}.Contains((genData.OrderCode.SerieId))) Then
                    LL.Variables.Add("SpecificationTopOffset", 50)
                Else
                    LL.Variables.Add("SpecificationTopOffset", 0.0)
                End If
            Else
                LL.Variables.Add("SpecificationTopOffset", 0.0)
            End If


            ' Set in preview mode too, so the caller always ends the job once a page has been
            ' printed.
            bprintStarted = True

            Dim projectService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)

            ' The title page is printed once, on the first page of a full print, unless the
            ' project service turns it off. It then prints the project tree and the preliminary
            ' pages. A single-position print gets only the preliminary pages.
            If posIndex = 0 And printAll AndAlso Not projectService.DoNotPrintTitleSide Then
                ' print title page
                LL.Variables.Add("IsTitleSite", True)
                Do
                Loop Until LL.Core.LlPrint()
                LL_DefineFields()
                LL.Variables.Add("IsTitleSite", False)
                PrintPreliminarySite()
            Else
                If posIndex = 0 Then
                    PrintPreliminarySite()
                End If
            End If

            ' Diagram tables are declared before the page starts. LlPrint is repeated until its
            ' result evaluates as True, and then the diagram and other tables are filled.
            reportDataObject.LLDeclareDiagramTables(LL, True)
            Do
            Loop Until LL.Core.LlPrint()

            reportDataObject.LLPrintDiagramTables(LL, True)
            reportDataObject.LLPrintTables(LL, True)

            ' While ending the fields returns -998, another page follows. The variables for
            ' follow-on pages (no info text, shifted specification, follow-page flag, table
            ' height) are set each time.
            While LL.Core.LlPrintFieldsEnd() = -998
                LL.Variables.Add("ShowInfoText", False)
                LL.Variables.Add("Specification.Top", 73)
                LL.Variables.Add("IsFollowingSide", True)
                LL.Variables.Add("UOCTableHeight", -10)
            End While
            ' Object states are reset so the next position's page does not carry over table state
            ' from this one.
            LL.Core.LlPrintResetObjectStates()
            ' After a normal page, a position with an additional site sets the flag and returns,
            ' and the caller calls again to print the supplement. After the supplement, the flag,
            ' the page-type variable and the control dictionary are cleared.
            If Not isPrintingSupplement Then
                Dim productPosition = TryCast(currentPrintableDataObject, IProductData)
                If productPosition.HasAdditionalSite Then
                    isPrintingSupplement = True
                    Exit Sub
                End If
            Else
                isPrintingSupplement = False
                LL.Variables.Add("IsSupplementSite", False)
                reportDataObject.DataObject.ReportDataControl = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the layout designer on the report file, with variables and fields filled from the
    ''' current position so the designer shows real values. It needs an IProductData with an
    ''' original order code and a print object.
    ''' </summary>
    Public Overrides Sub StartDesigner(ByVal wHandle As IntPtr)
        Dim currProductData As IProductData = TryCast(currentPrintableDataObject, IProductData)

        If currProductData IsNot Nothing Then
            Dim Code As CYSADEX.Core.Model.Positions.ICode = currProductData.Code

            Dim textService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            ' bestellbare Position!
            If Code.OriginalOrderCode Is Nothing Then
                ' Positions without an original order code cannot be designed, so the method
                ' returns without opening the designer.
                Exit Sub
            Else

                Dim reportDataObject = DirectCast(currentPrintableDataObject.GetPrintObject(), ProductDataDetailReportBase)
                If reportDataObject Is Nothing Then
                    Exit Sub
                End If
                ' Variables are defined in the same order as in PrintPage, so the designer shows
                ' the same values as a normal page.
                reportDataObject.PreDefineLLVariables(LL)

                LLDefineDataForPrint()

                LL.Fields.AddFromDataRow(ProjectTable.DefaultView(0).Row)

                reportDataObject.LLDefineDataForPrint(LL, False)
                Try
                    If Not File.Exists(m_prjFileName) Then
                        Throw New Exception(textService.Translate("No project file found."))
                    End If
                    ' Errors from the missing-file check or the designer are shown as information
                    ' and not rethrown.
                    LL.Core.LlDefineLayout(wHandle, textService.Translate("Design Report"),
                                           evrilix.ListLabel23.LlProject.List, m_prjFileName)
                Catch exp As Exception
                    DevExpress.XtraEditors.XtraMessageBox.Show(
                        textService.Translate("Information: ") & exp.Message & ControlChars.NewLine & textService.Translate(
                            "This information was generated by a List & Label custom exception."),
                        textService.Translate("Information"),
                        Windows.Forms.MessageBoxButtons.OK,
                        Windows.Forms.MessageBoxIcon.Information)
                End Try
                ' LL is disposed after the designer closes, both on success and after an error
                ' message.
                LL.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps each print option to preview or direct output. The list-with-image options use the same
    ''' all-positions print. LL is disposed afterwards for every option, including ones not matched
    ''' here.
    ''' </summary>
    Public Overrides Sub StartPrinting(ByVal mpOption As PrintOptions, ByVal wHandle As IntPtr)
        Select Case mpOption
            Case PrintOptions.PrintCurrentPosition
                PrintCurrPosition(True, wHandle)
            Case PrintOptions.PrintCurrentPositionNow
                PrintCurrPosition(False, wHandle)
            Case PrintOptions.PrintAllPositions
                PrintAllPositions(True, wHandle)
            Case PrintOptions.PrintAllPositionsNow
                PrintAllPositions(False, wHandle)
            Case PrintOptions.PrintListWithImage
                PrintAllPositions(True, wHandle)
            Case PrintOptions.PrintListWithImageNow
                PrintAllPositions(False, wHandle)
        End Select

        LL.Dispose()
    End Sub

    ''' <summary>
    ''' Uses only the PrintOptions value of the configuration.
    ''' </summary>
    Public Overrides Sub StartPrinting(ByRef mpOption As PrintConfiguration, ByVal wHandle As IntPtr)
        StartPrinting(mpOption.PrintOptions, wHandle)
    End Sub

    ''' <summary>
    ''' Prints one preliminary page for each distinct preliminary text type found among all report
    ''' positions. For a type that appears more than once, the text of the first position
    ''' encountered is used.
    ''' </summary>
    Private Sub PrintPreliminarySite()
        Dim PrelimTexts As New Dictionary(Of String, String)
        ' Every dictionary value is used as IProductData here, and positions without preliminary
        ' text are skipped.
        For Each p As IProductData In m_pjProject.Values
            If p.HasPreliminaryText Then
                If Not PrelimTexts.ContainsKey(p.PreliminaryTextType) Then
                    PrelimTexts.Add(p.PreliminaryTextType, p.PreliminaryText)
                End If
            End If
        Next

        Dim prelimText As String = String.Empty

        ' Each text gets its own page: the variables are set, the page is started, the project
        ' tree rows are printed, and the fields are closed, repeating while the call returns -998.
        For Each val As String In PrelimTexts.Values
            prelimText = val
            If Not prelimText Is "" Then
                LL.Variables.Add("PreliminaryText", prelimText)
                LL.Variables.Add("IsPreliminarySite", True)
                Do
                Loop Until LL.Core.LlPrint()
                ' Object states are reset after each preliminary page so the next page starts
                ' fresh.
                LL_DefineFields()
                Do
                Loop While LL.Core.LlPrintFieldsEnd() = -998
                LL.Core.LlPrintResetObjectStates()
            End If
        Next
        ' The flag is cleared at the end so the content pages that follow are not drawn as
        ' preliminary pages.
        LL.Variables.Add("IsPreliminarySite", False)
    End Sub

#End Region

End Class
