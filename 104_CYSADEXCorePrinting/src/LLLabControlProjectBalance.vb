' Builds one merged print preview: a project-structure header report is followed by a page set for
' each LabControl room. PrintHeaderPreview renders the header from ProjectTable into a preview
' file. PrintPreviewPages has the printing service render each matching WizardData from Rooms into
' further files. StartPrinting merges all the files into the first one and displays it. The whole
' sequence runs twice, first to learn the header's page count and then again so the header can
' show a total. File names, page counters and options are kept in the Shared PrintConfig, and the
' instance counter numbers the files so they can be merged in order.
Imports evrilix.ListLabel23
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Linq
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Positions

Public Class LLLabControlProjectBalance
    Inherits LLReport

    Private Shared _bInstance_Flag As Boolean = False
    Public Shared ReadOnly Property Instance_Flag() As Boolean
        Get
            Return _bInstance_Flag
        End Get
    End Property

    Private WizardItemList As List(Of String)
    Private counter As Integer = 0

    ''' <summary>
    ''' Rooms, Header and PrintConfig are Shared, so every instance of the class reads and replaces
    ''' the same values.
    ''' </summary>
    Private Shared Property _Rooms() As List(Of WizardData)
    Public Shared Property Rooms() As List(Of WizardData)
        Get
            Return _Rooms
        End Get
        Set(ByVal value As List(Of WizardData))
            _Rooms = value
        End Set
    End Property

    Private Shared Property _Header() As DataTable
    Public Shared Property Header() As DataTable
        Get
            Return _Header
        End Get
        Set(ByVal value As DataTable)
            _Header = value
        End Set
    End Property

    Private Shared Property _PrintConfig() As PrintConfiguration
    Public Shared Property PrintConfig() As PrintConfiguration
        Get
            ' The configuration is created lazily on first read. It starts with TotalPage -1,
            ' PageCounter 0, the print-from-current-point-with-sub-items option and the preview
            ' data folder as output location.
            If (_PrintConfig Is Nothing) Then
                _PrintConfig = New PrintConfiguration
                _PrintConfig.TotalPage = -1
                _PrintConfig.PageCounter = 0
                _PrintConfig.PrintOptions = PrintOptions.PrintFromCurrPointToEndAlSub
                _PrintConfig.Location = PreviewDataFolder()
            End If
            Return _PrintConfig
        End Get
        Set(ByVal value As PrintConfiguration)
            _PrintConfig = value
        End Set
    End Property

    Protected Sub New(ByVal PrjInfos As DataTable, ByVal pRooms As List(Of WizardData))
        MyBase.New(PrjInfos)
        ' Assigning the Shared Rooms here means the most recently constructed report decides which
        ' rooms any instance prints.
        Rooms = pRooms
        Me.m_prjFileName = System.IO.Path.GetFullPath(System.IO.Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName, "LLLabControlProjectBalance.lst"))
    End Sub

    Public Shared Function GetReport(ByVal PrjInfos As DataTable, ByVal data As List(Of WizardData)) As LLReport
        ' When Instance_Flag is True, callers get Nothing instead of a report and must check for
        ' it.
        If Instance_Flag Then
            Return Nothing
        Else
            Return New LLLabControlProjectBalance(PrjInfos, data)
        End If
    End Function

    ''' <summary>
    ''' Registers every variable the template uses, translating captions through
    ''' ITranslatingService. FileName is the translated "Unknown" only when the application settings
    ''' allow file names in prints. TotalPageAdvanced copies PrintConfig.TotalPage, so it is "-1"
    ''' during the counting pass and the real total during the final pass.
    ''' </summary>
    Private Sub DefineVariables(ByVal handle As System.IntPtr)
        Dim text = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        With LL.Variables
            .Add("Dic.Date", text.Translate("Date: "))
            .Add("Dic.Page", text.Translate("Page"))
            .Add("Dic.Header.ProjectStructure", text.Translate("Project Structure"))
            .Add("Dic.Version", text.Translate("Version"))

            Dim logoPath As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName & "\Data\LOGO.wmf"

            .Add("LogoPath", logoPath)
            .Add("IsTitleSite", True)
            .Add("UPageBegin", 17)
            .Add("UPageEnd", 194)

            Dim settingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
            Dim translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim env = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
            Dim proj = ServiceLocator.Current.GetInstance(Of IProjectService)()
            If settingsService.GetSettings(Of SettingsApplicationData)().AllowPrintAndExportFilename Then
                .Add("FileName", translate.Translate("Unknown"))
            Else
                .Add("FileName", String.Empty)
            End If

            Dim p = proj.GetProjectItem()
            Dim prjFullName As String = String.Format("{0} \ {1}", p.SourceFile, p.Title)

            .Add("Dic.Version", text.Translate("Version"))
            ' As in other reports, the text before the first backslash is cut away, so the
            ' SourceFile path loses its leading segment (for example its drive part).
            prjFullName = prjFullName.Substring(prjFullName.IndexOf("\") + 1)

            .Add("CurrentPageAdvanced", "-1")
            .Add("TotalPageAdvanced", LLLabControlProjectBalance.PrintConfig.TotalPage.ToString)

            .Add("ReportName", translate.Translate(settingsService.GetSettings(Of SettingsGlobalData)().ProgramTitel))
            .Add("Country", settingsService.GetSettings(Of SettingsUnitsData)().CountryObject.Iso2LetterCode)
            .Add("ProductVersion", String.Format("{0}: CYSADEX {1}", translate.Translate("Version"), env.DisplayVersion))
            .Add("BuiltDate", env.DisplayBuildDate)
            .Add("PositionName", prjFullName)
            .Add("ProjectTitle", p.Title)

            ' Row 0 of the project table supplies the report fields, so ProjectTable must have at
            ' least one row. PrintHeaderPreview starts its loop at row 1 for this reason.
            LL.Fields.AddFromDataRow(Me.ProjectTable.DefaultView.Item(0).Row)
        End With
    End Sub


    Public Overrides Sub StartDesigner(ByVal handle As IntPtr)

        Dim text = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.DefineVariables(handle)

        LL.Core.LlDefineLayout(handle, text.Translate("Design Report"), evrilix.ListLabel23.LlProject.List, Me.m_prjFileName)
        ' LL is disposed once the designer closes, so this instance is not meant to print
        ' afterwards.
        LL.Dispose()
    End Sub

    Public Overrides Sub StartPrinting(ByVal mpOption As PrintOptions, ByVal handle As IntPtr)

        Try

            ' Old preview files are removed first; otherwise the "Prv*" search below would merge
            ' files from an earlier run.
            If IO.Directory.Exists(PreviewDataFolder) Then
                For Each file2 As String In System.IO.Directory.GetFiles(PreviewDataFolder)
                    IO.File.Delete(file2)
                Next
            Else
                System.IO.Directory.CreateDirectory(PreviewDataFolder)
            End If

            counter = 0
            PrintConfig.PageCounter = 0
            PrintConfig.TotalPage = -1

            'Alle nur um die Anzahl der Seiten zu ermitteln
            PrintHeaderPreview(handle)
            Dim hStgsys As System.IntPtr = LL.Core.LlStgsysStorageOpen(PrintConfig.Filename, PrintConfig.Location, False, True)
            Dim TotalPages As Integer = LL.Core.LlStgsysGetPageCount(hStgsys)
            PrintConfig.PageCounter = TotalPages
            LL.Core.LlStgsysStorageClose(hStgsys)
            PrintPreviewPages(handle)

            'Start Printing
            PrintConfig.TotalPage = PrintConfig.PageCounter
            PrintConfig.PageCounter = 1
            counter = 0
            ' The counting pass's files are deleted so that only the final pass's files get
            ' merged.
            For Each file2 As String In System.IO.Directory.GetFiles(PreviewDataFolder)
                IO.File.Delete(file2)
            Next

            PrintHeaderPreview(handle)
            ' Resetting PageCounter to the header's page count makes the room pages continue
            ' numbering after the header pages, just as they did in the counting pass.
            PrintConfig.PageCounter = TotalPages
            counter += 1
            PrintPreviewPages(handle)

            Dim PreviewFiles As String() = System.IO.Directory.GetFiles(PreviewDataFolder, "Prv*")
            ' Files are sorted by the number after "Prv", because a plain name sort would put
            ' "Prv10 (...)" before "Prv2 (...)". ThenBy keeps the order fixed when two names share
            ' an index.
            PreviewFiles = PreviewFiles.OrderBy(Function(f) PreviewFileIndex(f)).ThenBy(Function(f) f).ToArray()
            ' The first file in sort order (the header) is the target: every later file is
            ' appended to it, and each source storage is closed once appended. The merged first
            ' file is what the user sees.
            Dim hStgsys0 As System.IntPtr = LL.Core.LlStgsysStorageOpen(PreviewFiles(0), PrintConfig.Location, False, True)
            Dim hStgt As System.IntPtr
            For i As Integer = 1 To PreviewFiles.Count - 1
                hStgt = LL.Core.LlStgsysStorageOpen(PreviewFiles(i), PrintConfig.Location, False, True)
                LL.Core.LlStgsysAppend(hStgsys0, hStgt)
                LL.Core.LlStgsysStorageClose(hStgt)
            Next
            LL.Core.LlStgsysStorageClose(hStgsys0)
            ShowPreviewFile(PreviewFiles(0), PrintConfig.Location, handle)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Sub StartPrinting(ByRef mpOption As PrintConfiguration, ByVal wHandle As System.IntPtr)
        ' Only the PrintOptions of the configuration are passed on.
        Me.StartPrinting(mpOption.PrintOptions, wHandle)
    End Sub

    Private Sub PrintHeaderPreview(ByVal handle As System.IntPtr)

        Me.DefineVariables(handle)

        ' The name holds the running counter plus a new GUID. The counter sets the merge order,
        ' and the GUID keeps names unique within the folder.
        PrintConfig.Filename = "Prv" & _
                                counter.ToString & " (" & _
                                System.Guid.NewGuid.ToString & ").ll"


        ' Saved printer settings are restored only if their file exists; otherwise the engine's
        ' current configuration is used.
        If System.IO.File.Exists(Me.m_printerSettings) Then
            LL.Core.LlPrintCopyPrinterConfiguration(Me.m_printerSettings, LlPrinterConfiguration.Restore)
        End If

        ' The list project is started in export mode with the PRV export target, writing quietly
        ' to PrintConfig.Filename inside PrintConfig.Location.
        LL.Core.LlPrintStart(LlProject.List, Me.m_prjFileName, LlPrintMode.Export)
        LL.Core.LlPrintSetOptionString(LlPrintOptionString.Export, "PRV")

        LL.Core.LlXSetParameter(LlExtensionType.Export, "PRV", "Export.File", PrintConfig.Filename)
        LL.Core.LlXSetParameter(LlExtensionType.Export, "PRV", "Export.Path", PrintConfig.Location)
        LL.Core.LlXSetParameter(LlExtensionType.Export, "PRV", "Export.Quiet", "1")

        ' Two option strings are set by numeric id: a semicolon list of export format names, and
        ' the current file name.
        LL.Core.LlSetOptionString(CType(47, LlOptionString), "PRV;PRN;PDF;PICTURE_EMF;PICTURE_JPEG;PICTURE_PNG;PICTURE_TIFF;TTY")
        LL.Core.LlSetOptionString(CType(46, LlOptionString), PrintConfig.Filename)

        LL.Core.LlPreviewSetTempPath(PrintConfig.Location)
        LL.Core.LlPrint()

        WizardItemList = New List(Of String)
        Dim pRow As DataRowView
        ' Column 5 holds the item type, and only Wizard and ControlModule rows are printed. Each
        ' Wizard's KeyFieldID is recorded. A ControlModule is printed only when its ParentFieldID
        ' is already recorded, and its own key is then recorded as well, so a parent row must come
        ' before its children in the view.
        For i As Integer = 1 To ProjectTable.Rows.Count - 1
            pRow = ProjectTable.DefaultView.Item(i)
            Select Case CType(pRow.Row(5), Model.Projects.AbstractItem.ItemType)

                Case Model.Projects.AbstractItem.ItemType.Wizard, Model.Projects.AbstractItem.ItemType.ControlModule
                    If CType(pRow.Row(5), Model.Projects.AbstractItem.ItemType) = Model.Projects.AbstractItem.ItemType.Wizard Then
                        Dim wd = pRow.Row("KeyFieldID").ToString
                        If Not String.IsNullOrEmpty(wd) Then
                            If Not WizardItemList.Any(Function(X) X = wd) Then
                                WizardItemList.Add(wd)
                            End If
                        End If
                    Else
                        Dim cm = pRow.Row("ParentFieldID").ToString
                        If WizardItemList.Any(Function(X) X = cm) Then
                            Dim rm = pRow.Row("KeyFieldID").ToString
                            If Not String.IsNullOrEmpty(rm) Then
                                If Not WizardItemList.Any(Function(X) X = rm) Then
                                    WizardItemList.Add(rm)
                                End If
                            End If

                        Else
                            Continue For
                        End If
                    End If

                    LL.Fields.AddFromDataRow(pRow.Row)
                    ' The same row is sent again after each LlPrint for as long as LlPrintFields
                    ' returns -998.
                    Dim i2 As Integer = LL.Core.LlPrintFields
                    While i2 = -998
                        LL.Core.LlPrint()
                        i2 = LL.Core.LlPrintFields
                    End While
            End Select
        Next
        LL.Core.LlPrintEnd()

        ' The counter is advanced so the next file gets a higher index than this header file.
        counter += 1

    End Sub

    Private Sub PrintPreviewPages(ByVal handle As System.IntPtr)
        Dim svc = ServiceLocator.Current.GetInstance(Of IPrintingService)()
        ' Only rooms whose WizardName is exactly "LabControl" are printed. Each gets its own file,
        ' named before the call, with the header and detail objects from that WizardData and the
        ' shared PrintConfig.
        For Each w1 In Rooms.Where(Function(f) f.WizardName = "LabControl")
            PrintConfig.Filename = "Prv" & _
                                    counter.ToString & " (" & _
                                    System.Guid.NewGuid.ToString & ").ll"
            svc.PrintReport(w1.GetPrintHeaderObject(), _
                            w1.GetPrintDetailsObject(), _
                            PrintConfig, _
                            handle)

            counter += 1
        Next
    End Sub

    Private Sub ShowPreviewFile(ByVal name As String, ByVal path As String, ByVal handle As System.IntPtr)
        ' IncrementalPreview is switched off while the finished file is displayed, then set back
        ' to True no matter what it was before.
        LL.IncrementalPreview = False
        LL.Core.LlPreviewDisplay(name, path, handle)
        LL.IncrementalPreview = True
    End Sub

    Private Shared Function PreviewFileIndex(ByVal fileName As String) As Integer
        Dim name As String = System.IO.Path.GetFileName(fileName)
        ' The first three characters ("Prv") are skipped and the following digits parsed. For
        ' example, "Prv12 (…).ll" yields 12. A name with no digits there gives Integer.MaxValue,
        ' which places it last.
        Dim digits As String = New String(name.Skip(3).TakeWhile(Function(c) Char.IsDigit(c)).ToArray())
        Dim index As Integer
        If Integer.TryParse(digits, index) Then
            Return index
        End If
        Return Integer.MaxValue
    End Function

    Private Sub PrintPreviewFile(ByVal name As String, ByVal path As String)

        ' The preview file is opened with German language and printed, then closed.
        Dim pFile As PreviewFile = New evrilix.ListLabel23.PreviewFile(name, False, path, LlLanguage.German)
        pFile.Print()
        pFile.Close()
    End Sub

End Class
