' Drives report jobs on the ListLabel engine held by the printer, using protected state that
' derived classes fill: the project-info table, the current product data, the printer and the
' layout template path. PrintPage is the core step. It defines variables and fields from the first
' table row and from the product's print object, opens the job when posIndex is 0, prints title
' and preliminary pages as needed, then prints the data tables. PrintAllPositions walks the
' project tree, calls PrintPage once per matching product in tree order, ends the job and shows
' the preview. Print, PrintCurrPosition and StartPrinting preview only the current product.
Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Services.SpecificationText
Imports System.Windows.Forms
Imports System.Configuration

Public Class Report
    Implements IReport

#Region "Members"

    ''' <summary>
    ''' Rows need an ItemID Guid column. The first row of DefaultView supplies the report fields,
    ''' and every row is resolved to data by GetDatas. PrintPage needs this table to have at least
    ''' one row.
    ''' </summary>
    Protected _projectInfos As DataTable
    ''' <summary>
    ''' The product currently being printed. PrintAllPositions overwrites it for each position, and
    ''' Print, PrintCurrPosition and StartDesigner dereference it, so it must be set before they
    ''' run.
    ''' </summary>
    Protected _data As IProductData
    Protected _printer As Printer
    ''' <summary>
    ''' The layout file must exist or printing throws. Its file name, with the extension changed to
    ''' .ll, also names the preview file.
    ''' </summary>
    Protected _templateFilename As String

#End Region

#Region "Constants"
    ''' <summary>
    ''' Saved printer configuration in the local settings folder; PrintPage restores it only for
    ''' export jobs and only when the file exists.
    ''' </summary>
    Protected Shared ReadOnly Property PrintSettings As String
        Get
            Return Path.GetFullPath(Path.Combine(LocalApplicationDataFolder, "LLDetailReport.lsp"))
        End Get
    End Property
#End Region


#Region "IReport Implementation"
    ''' <summary>
    ''' Does nothing in this class, so the protected fields must be filled by an override or other
    ''' derived code before printing.
    ''' </summary>
    Public Overridable Sub InitializeData(printer As Printer, projectInfos As DataTable, data As IData) Implements IReport.InitializeData
    End Sub

    Public Overridable Sub OpenDesigner(handle As IntPtr) Implements IReport.OpenDesigner
    End Sub

    ''' <summary>
    ''' Always runs as a preview of the current product at position 0 with no option dialog;
    ''' printOptions is not read.
    ''' </summary>
    Public Overridable Sub Print(printOptions As PrintOptions, handle As IntPtr) Implements IReport.Print
        Dim bPreview = True
        ' A new GUID in front of the template name keeps preview files unique per call; template
        ' "Detail.lst" gives "<guid>Detail.ll".
        Dim filename = Guid.NewGuid.ToString & Path.GetFileName(Path.ChangeExtension(_templateFilename, ".ll"))
        Dim targetformat = "PRV"
        Dim translatorService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        If Not File.Exists(_templateFilename) Then Throw New Exception(translatorService.Translate("No project file found."))

        ' Casting to either order-code interface keeps the same reference, so printing depends
        ' only on the original order code being present.
        Dim data = _data.Code.OriginalOrderCode
        Dim oc = TryCast(data, Tools.Interchange.OrderCode.IOrdercodeBase)
        Dim xoc = TryCast(data, IOrderCode)
        If oc IsNot Nothing Then
            data = oc
        ElseIf xoc IsNot Nothing Then
            data = xoc
        End If

        If data IsNot Nothing Then
            PrintPage(bPreview, handle, 0, filename, targetformat, True, False, False)
        End If
    End Sub
#End Region

    Protected Overridable Sub LLDefineDataForPrint()
    End Sub


    ''' <summary>
    ''' Switches the named table objects of the layout on or off together; ":Tree" is enabled in
    ''' every case. LL_DefineFields turns the tables off while it feeds tree rows and back on
    ''' afterwards.
    ''' </summary>
    Protected Sub SetPrintObjects(ByVal isSet As Boolean)
        With _printer.ListLabel.Core
            .LlPrintEnableObject(":OCTable", isSet)
            .LlPrintEnableObject(":DataTable0", isSet)
            .LlPrintEnableObject(":DataTable1", isSet)
            .LlPrintEnableObject(":DataTable2", isSet)
            .LlPrintEnableObject(":ResultFirstTable", isSet)
            .LlPrintEnableObject(":ResultSecondTable", isSet)
            .LlPrintEnableObject(":DataTableFirst", isSet)
            .LlPrintEnableObject(":DataTableXCube1", isSet)
            .LlPrintEnableObject(":DataTableXCube2", isSet)
            .LlPrintEnableObject(":DataTableXCube3", isSet)
            .LlPrintEnableObject(":DataTableXCube4", isSet)
            .LlPrintEnableObject(":DataTableXCube5", isSet)
            .LlPrintEnableObject(":Tree", True)
        End With
    End Sub

    ''' <summary>
    ''' Adds a Language depending Dictionary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub AddDictionary()
        ' Each text is translated at call time, so the layout shows labels in the current
        ' language.
        Dim translatorService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim vars = _printer.ListLabel.Variables
        vars.Add("Dic.Date", translatorService.Translate("Date: "))
        vars.Add("Dic.Page", translatorService.Translate("Page"))
        vars.Add("Dic.Header.ProjectStructure", translatorService.Translate("Project Structure"))
        vars.Add("Dic.SpecificationText", translatorService.Translate("Specification Text"))
        vars.Add("Dic.Version", translatorService.Translate("Version"))
    End Sub

    ''' <summary>
    ''' Collects product data for the table's rows, prints them as pages of one job, ends the job
    ''' and, for preview, displays and then deletes the preview files. Every failure path ends a
    ''' started job before handling the error.
    ''' </summary>
    Protected Overridable Sub PrintAllPositions(ByVal bpreview As Boolean, ByVal wHandle As IntPtr)
        With _printer.ListLabel

            Dim filename = Guid.NewGuid.ToString & Path.GetFileName(Path.ChangeExtension(_templateFilename, ".ll"))
            Dim targetformat = "PRV"
            Dim translatorService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)
            Dim bprintStarted = False

            Try
                If Not File.Exists(_templateFilename) Then Throw New Exception(translatorService.Translate("No project file found."))

                Dim i = 0

                Dim datas = GetDatas()

                Dim positions As New List(Of IProductData)

                ' A deferred query over the already built list, so each Contains call
                ' re-enumerates the list without calling the service again.
                Dim ids As IEnumerable(Of Guid) = (From data In datas Select data.Id)

                Dim root = projectService.GetProjectItem

                ' An explicit stack gives a pre-order depth-first walk. Children are pushed in
                ' reverse so the first child is popped first: for a root with children A and B, B
                ' is pushed and then A, and A with its subtree is visited before B. Positions are
                ' therefore printed in tree order rather than table order.
                Dim stack As New Stack(Of AbstractItem)
                stack.Push(root)
                Do
                    Dim currentItem = stack.Pop

                    If ids.Contains(currentItem.Id) Then

                        positions.Add(projectService.GetDataById(Of IProductData)(currentItem.Id))
                    End If

                    For Each item In currentItem.Items.Reverse
                        stack.Push(item)
                    Next
                Loop Until stack.Count = 0

                ' Index 0 opens the job and prints the title page; bprintStarted is passed ByRef,
                ' so PrintPage marks the job as started.
                For Each position In positions
                    _data = position

                    PrintPage(bpreview, wHandle, i, filename, targetformat, bprintStarted, True, True)

                    i += 1
                Next

                ' The flag is cleared after ending, so a later exception in the preview display
                ' does not end the job a second time.
                If bprintStarted Then
                    .Core.LlPrintEnd(0)
                End If
                bprintStarted = False

                ' View print results
                If targetformat = "PRV" Then
                    ' targetformat is ByRef-updated by PrintPage: it stays "PRV" in preview, while
                    ' export replaces it with the chosen format, and then no preview is shown.
                    .Core.LlPreviewDisplay(filename, LocalApplicationDataFolder, wHandle)
                    .Core.LlPreviewDeleteFiles(filename, LocalApplicationDataFolder)
                End If

            Catch ex1 As evrilix.ListLabel23.LL_User_Aborted_Exception
                ' Will be reached when the user cancels the print job (Esc)
                If bprintStarted Then
                    ' Errors from ending the job after a cancel are swallowed, so the cancel stays
                    ' silent.
                    Try
                        .Core.LlPrintEnd(0)
                    Catch

                    End Try
                End If
            Catch lex As evrilix.ListLabel23.LL_Exporting_Exception
                If bprintStarted Then
                    Try
                        .Core.LlPrintEnd(0)
                    Catch

                    End Try
                End If
                ' Export errors end as an information box and are not rethrown.
                DevExpress.XtraEditors.XtraMessageBox.Show(lex.Message, translatorService.Translate("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception

                If bprintStarted Then
                    Try
                        .Core.LlPrintEnd(0)
                    Catch

                    End Try
                End If

                ' Other errors are rethrown with the same message and the original as the inner
                ' exception.
                Throw New Exception(ex.Message, ex)

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Druckt die gerade angezeigte Position
    ''' </summary>
    ''' <remarks>Name historisch begründet</remarks>
    Public Sub PrintCurrPosition(ByVal bpreview As Boolean, ByVal wHandle As IntPtr)
        ' Same flow as Print, except that the preview flag comes from the caller.
        Dim filename = Guid.NewGuid.ToString & Path.GetFileName(Path.ChangeExtension(_templateFilename, ".ll"))
        Dim targetformat = "PRV"
        Dim translatorService = ServiceLocator.Current.GetInstance(Of ITranslatingService)


        If Not File.Exists(_templateFilename) Then Throw New Exception(translatorService.Translate("No project file found."))

        Dim data = _data.Code.OriginalOrderCode
        Dim oc = TryCast(data, Tools.Interchange.OrderCode.IOrdercodeBase)
        Dim xoc = TryCast(data, IOrderCode)
        If oc IsNot Nothing Then
            data = oc
        ElseIf xoc IsNot Nothing Then
            data = xoc
        End If

        If data IsNot Nothing Then
            PrintPage(bpreview, wHandle, 0, filename, targetformat, True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Prints one position. TargetFormat and bprintStarted are ByRef outputs read by
    ''' PrintAllPositions. posIndex 0 opens the job, and printAll with posIndex 0 adds a title page.
    ''' </summary>
    Public Overridable Sub PrintPage(ByVal isPreView As Boolean,
                      ByVal handle As IntPtr,
                      ByVal posIndex As Integer,
                      ByVal filename As String,
                      ByRef TargetFormat As String,
                      ByRef bprintStarted As Boolean,
                      ByVal printAll As Boolean,
                      Optional ByVal bWithOptionDialog As Boolean = True)

        Dim list = _printer.ListLabel


        ' CType throws if the print object has another type; a Nothing result skips the whole
        ' page.
        Dim conf = CType(_data.GetPrintObject, ProductDataDetailReportBase)

        ' DefaultView(0) requires at least one row in the table.
        If (conf IsNot Nothing) AndAlso (_projectInfos IsNot Nothing) AndAlso (_projectInfos.DefaultView IsNot Nothing) AndAlso (_projectInfos.DefaultView(0).Row IsNot Nothing) Then
            ' An overridable hook that runs before the first row's fields are added; it is empty
            ' in this class.
            LLDefineDataForPrint()
            ' Die Platzhalter mit Werten aus der DB füllen (durch den Spaltennamen ist automatisch die zugehörige Bezeichnung eingetragen)
            list.Fields.AddFromDataRow(_projectInfos.DefaultView(0).Row)

            ' The wizard print object is optional; when it exists, conf is told so and the wizard
            ' adds its own data after conf.
            Dim wizardData = TryCast(_data.GetWizardPrintObject, WizardDataBase)
            Dim hasWizard = (wizardData IsNot Nothing)

            Dim translatorService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            conf.PreDefineLLVariables(list)

            If (hasWizard) Then
                conf.LLDefineDataForPrint(list, True)
                wizardData.LLDefineDataForPrint(list)
            Else
                conf.LLDefineDataForPrint(list, False)
            End If

            'Es muss am Anfang in LL eine neue Datei eröffnet werden
            If posIndex = 0 Then
                Dim projectPath As String = ""
                ' Combining with an empty string leaves the Personal folder path, which becomes
                ' the save-as folder below.
                Dim tmpDestination = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), projectPath)

                If (isPreView) Then
                    ' With reportDesignMode enabled, a preview request opens the layout designer
                    ' instead of starting a preview job.
                    If IsDesignMode() Then
                        list.Core.LlDefineLayout(handle, translatorService.Translate("Design Report"), evrilix.ListLabel23.LlProject.List, _templateFilename)
                    Else
                        list.Core.LlPrintWithBoxStart(evrilix.ListLabel23.LlProject.List, _templateFilename, evrilix.ListLabel23.LlPrintMode.Preview,
                        evrilix.ListLabel23.LlBoxType.NormalWait, handle, translatorService.Translate("Printing report..."))
                    End If
                    TargetFormat = "PRV"

                Else
                    ' Export mode restores the saved printer configuration and shows the options
                    ' dialog unless bWithOptionDialog is False.
                    list.Core.LlPrintWithBoxStart(evrilix.ListLabel23.LlProject.List, _templateFilename, evrilix.ListLabel23.LlPrintMode.Export,
                        evrilix.ListLabel23.LlBoxType.NormalWait, handle, translatorService.Translate("Printing report..."))

                    If System.IO.File.Exists(PrintSettings) Then
                        list.Core.LlPrintCopyPrinterConfiguration(PrintSettings, evrilix.ListLabel23.LlPrinterConfiguration.Restore)
                    End If

                    If Not bWithOptionDialog Then
                        'Nothing
                    Else
                        list.Core.LlPrintOptionsDialog(handle, translatorService.Translate("Print report"))
                    End If

                    bprintStarted = True
                    ' The chosen export format is returned through TargetFormat.
                    TargetFormat = list.Core.LlPrintGetOptionString(evrilix.ListLabel23.LlPrintOptionString.Export)
                End If

                ' These options are set only on the first position, so they hold for the whole
                ' job.
                list.Core.LlSetOptionString(evrilix.ListLabel23.LlOptionString.SaveAsPath, tmpDestination)
                list.Core.LlSetOptionString(evrilix.ListLabel23.LlOptionString.ExportsAllowedInPreview, "PRN;PDF;PICTURE_EMF;PICTURE_JPEG;PICTURE_PNG;PICTURE_TIFF;TTY")
                list.Core.LlSetOptionString(evrilix.ListLabel23.LlOptionString.PreviewFilename, filename) ' for temporary files
                list.Core.LlPreviewSetTempPath(LocalApplicationDataFolder)


            End If


            ' Both page flags are reset on every call so that earlier pages cannot leak them.
            list.Variables.Add("IsTitleSite", False)
            list.Variables.Add("IsPreliminarySite", False)

            bprintStarted = True

            ' The title page is printed only for the first position of a print-all job; LlPrint is
            ' repeated until it returns True.
            If (posIndex = 0) And printAll Then
                ' Print only header of project (without data-items)
                list.Variables.Add("IsTitleSite", True)
                While Not list.Core.LlPrint
                End While

                'Workaround for LL issue. Assigning the Image Identifier as data source
                'causes that the first image in the definition is only rendered once and is always valid event in the 
                'additional printsites, regardless of the data
                'Redefine Fields is a possible workaround
                LL_DefineFields()


                ' End of printing Title Site
                list.Variables.Add("IsTitleSite", False)

                'Print Preliminary Texts, if the case
                PrintPreliminarySite()
            Else
                ' A single-position print skips the title page but still prints preliminary texts;
                ' later positions print neither.
                If posIndex = 0 Then
                    'Print Preliminary Texts, if the case
                    PrintPreliminarySite()
                Else
                    'Nothing
                End If
            End If


            ' Diagram tables are declared before the page is printed, and both kinds of tables are
            ' printed after it.
            conf.LLDeclareDiagramTables(list, True)

            While Not list.Core.LlPrint
            End While

            conf.LLPrintDiagramTables(list, True)

            conf.LLPrintTables(list, True)

            ' LlPrintFieldsEnd is called again while it returns -998; each repeat sets
            ' ShowInfoText to False and Specification.Top to 73 again.
            While list.Core.LlPrintFieldsEnd = -998
                'Ab hier erscheint der Spezifikationstext
                list.Variables.Add("ShowInfoText", False)
                list.Variables.Add("Specification.Top", 73)
            End While


            'Zurücksetzen der Objektzustände für den "Mehrfachausdruck" notwendig, siehe auch Online-Manual
            list.Core.LlPrintResetObjectStates()

        End If
    End Sub

    ''' <summary>
    ''' A missing or unparsable "reportDesignMode" setting gives False. Boolean.TryParse ignores
    ''' case, so "True" and "true" both give True, while "yes" gives False.
    ''' </summary>
    Private Function IsDesignMode() As Boolean
        Dim designMode As String = ConfigurationManager.AppSettings("reportDesignMode")
        If designMode Is Nothing Then
            Return False
        Else
            Dim result As Boolean
            If Boolean.TryParse(designMode, result) Then
                Return result
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Drucken aller Vorabtexte zu Anpassungen
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub PrintPreliminarySite()
        ' Keeps only the first preliminary text for each text type, so two products of type "A"
        ' yield one page. Each non-empty text is printed as its own page with IsPreliminarySite
        ' set, followed by the tree fields.
        With _printer.ListLabel
            Dim vorabDictionary = New Dictionary(Of String, String)

            For Each data As IData In GetDatas
                Dim pData = TryCast(data, IProductData)
                If (pData IsNot Nothing) AndAlso (pData.HasPreliminaryText) AndAlso (Not vorabDictionary.ContainsKey(pData.PreliminaryTextType)) Then
                    vorabDictionary.Add(pData.PreliminaryTextType, pData.PreliminaryText)
                End If
            Next

            ' Im Dictionary sind keine möglichen Dubletten mehr Enthalten
            Dim praeText As String = String.Empty
            For Each praeText In vorabDictionary.Values
                ' Empty texts produce no page.
                If praeText <> "" Then

                    'Muss hier NEU gesetzt werden, da erst nach army_LlPrint kommt wieder die Abfrage auf die  Variable PreliminaryText
                    .Variables.Add("PreliminaryText", praeText)
                    .Variables.Add("IsPreliminarySite", True)

                    While Not .Core.LlPrint
                    End While
                    LL_DefineFields()
                    'Spez-Text
                    While .Core.LlPrintFieldsEnd = -998
                    End While

                    ' Object states are reset after each page so that the next preliminary page
                    ' starts fresh.
                    .Core.LlPrintResetObjectStates()
                End If
            Next
            'Wert aus der Variablen PreliminaryText wird nicht gemeincht, deshalb größere Lbl als in der Plausprache
            .Variables.Add("IsPreliminarySite", False)
        End With
    End Sub

    ''' <summary>
    ''' Every table row is passed as fields for the tree object while the other table objects are
    ''' disabled. LlPrint is repeated for as long as LlPrintFields returns -998.
    ''' </summary>
    Protected Overridable Sub LL_DefineFields()

        'Muss hier als Feld und extra Daten-Tabelle definiert werden, ansonsten wird kein Bild dargestellt
        'Es muss auch den Datensatz bekommen aus der Tabelle, der die Bild-Nr bzw. ItemID enhält!!!!
        ' bzw. Feld HauptID

        Dim lllist = _printer.ListLabel.Core
        SetPrintObjects(False)

        'bind data
        Dim currItem As DataRowView
        For i As Integer = 0 To _projectInfos.Rows.Count - 1
            currItem = _projectInfos.DefaultView(i)
            lllist.Fields.AddFromDataRow(currItem.Row)
            While lllist.LlPrintFields = -998
                lllist.LlPrint()
            End While
        Next

        SetPrintObjects(True)

    End Sub

    ''' <summary>
    ''' Defines the same variables and fields as PrintPage so that the designer can offer them, but
    ''' only when the product has an original order code. A missing template or a designer error
    ''' ends in an information box rather than an exception.
    ''' </summary>
    Public Overridable Sub StartDesigner(ByVal wHandle As IntPtr)
        With _printer.ListLabel
            Dim code = _data.Code
            Dim translatorService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            If Not (code.OriginalOrderCode Is Nothing) Then

                Dim conf = CType(_data.GetPrintObject, ProductDataDetailReportBase)
                conf.PreDefineLLVariables(_printer.ListLabel)

                LLDefineDataForPrint()
                ' Die Platzhalter mit Werten aus der DB füllen (durch den Spaltennamen ist automatisch die zugehörige Bezeichnung eingetragen)
                .Fields.AddFromDataRow(_projectInfos.DefaultView(0).Row)

                conf.LLDefineDataForPrint(_printer.ListLabel, False)

                Try
                    If Not (File.Exists(_templateFilename)) Then Throw New Exception(translatorService.Translate("No project file found."))

                    .Core.LlDefineLayout(wHandle, translatorService.Translate("Design Report"), evrilix.ListLabel23.LlProject.List, _templateFilename)
                Catch ex As Exception
                    DevExpress.XtraEditors.XtraMessageBox.Show(translatorService.Translate("Information: ") & ex.Message & vbNewLine & translatorService.Translate("This information was generated by a List & Label custom exception."), translatorService.Translate("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ignores printOptions and previews the current position.
    ''' </summary>
    Protected Overridable Sub StartPrinting(printOptions As PrintOptions, wHandle As IntPtr)
        PrintCurrPosition(True, wHandle)
    End Sub

    ''' <summary>
    ''' Returns one entry per table row in row order, or an empty sequence when there is no table.
    ''' DirectCast requires ItemID to hold a Guid.
    ''' </summary>
    Protected Function GetDatas() As IEnumerable(Of IData)
        If (_projectInfos Is Nothing) Then
            Return Enumerable.Empty(Of IData)()
        End If

        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)
        Dim datas As New List(Of IData)

        For Each row As DataRow In _projectInfos.Rows
            Dim itemId As Guid = DirectCast(row("ItemID"), Guid)
            Dim data As IData = projectService.GetDataById(Of IData)(itemId)
            datas.Add(data)
        Next
        Return datas
    End Function


    ''' <summary>
    ''' Liest den zur Kombination von Config und PrelimTextID passenden Vorabtext aus der DB aus.
    ''' </summary>
    Protected Overridable Function GetPreliminaryText(ByVal config As String, ByVal prelimTextID As String) As String
        ' In VB, Nothing = "" is True, so both Nothing and an empty config return Nothing without
        ' querying the service.
        Dim specTextService = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)

        If config = "" Then Return Nothing

        Return specTextService.GetPreliminaryText(config, prelimTextID)
    End Function

    ''' <summary>
    ''' Gets the Project Title
    ''' </summary>
    ''' <returns></returns>
    Protected Function GetProjectTitle(ByVal data As IData) As String
        ' The data argument is not read; the title always comes from the root project item.
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)
        Return projectService.GetProjectItem.Title
    End Function


    Protected Shared Function LocalApplicationDataFolder() As String
        ' A Static local is initialised only on the first call, so the path is resolved once per
        ' process and later calls return the cached value.
        Static localSettings As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService).CurrentLocalSettingsPath.FullName
        Return localSettings
    End Function
End Class
