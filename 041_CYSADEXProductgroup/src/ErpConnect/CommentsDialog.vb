' Provides a dialog for writing free-text comments to an ERP export file, with reusable text
' patterns stored as .sat files in a chosen folder. On construction it reads the pattern folder
' and the per-ERP export path from the settings service, then lets the caller's export path win.
' On load it translates captions, fills the pattern list and pushes the project name and export
' file into the header control. The header control and the dialog keep the project name and export
' path in step through change events and property setters. Closing with OK validates through the
' header control and writes the comments, and after any close the folder and export path go back
' to settings.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Namespace ErpConnect
Friend Class CommentsDialog

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(CommentsDialog).FullName)

    Private Shared ReadOnly LogTypeName As String = "CommentsDialog"

    Private _ErpParameter As ErpParameterBase
    Private _InitialComment As String
    Private _ExportFilePath As String
    Private _TemplateFolder As String
    Private _ProjectName As String

    ''' <summary>
    ''' The getter falls back to a fixed file name in My Documents when the stored path's directory
    ''' no longer exists, and keeps that fallback in the field. The setter ignores paths whose
    ''' directory is missing; otherwise it also pushes the path to the header control.
    ''' </summary>
    Friend Property ExportFilePath As String
        Get
            If Not Directory.Exists(Path.GetDirectoryName(_ExportFilePath)) Then
                _ExportFilePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ln-reg5u6.txt")
            End If

            Return _ExportFilePath
        End Get
        Private Set(value As String)
            If Directory.Exists(Path.GetDirectoryName(value)) Then
                _ExportFilePath = value
                Me.ErpExportHeaderControl1.ExportFile = ExportFilePath
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter forwards the name to the header control, whose ProjectNameChanged handler sets
    ''' this property again from the control.
    ''' </summary>
    Friend Property ProjectName As String
        Get
            Return _ProjectName
        End Get
        Private Set(value As String)
            _ProjectName = value
            Me.ErpExportHeaderControl1.ProjectName = ProjectName
        End Set
    End Property

    ''' <summary>
    ''' A missing folder falls back to My Documents. Setting an existing folder shows it in
    ''' txtFolder and reloads the list, while a non-existent folder is ignored, so partly typed
    ''' paths leave the list as it was.
    ''' </summary>
    Private Property TemplateFolder As String
        Get
            If Not Directory.Exists(_TemplateFolder) Then
                _TemplateFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If

            Return _TemplateFolder
        End Get
        Set(value As String)
            If Directory.Exists(value) Then
                _TemplateFolder = value
                txtFolder.Text = value
                UpdateTemplateList()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The extension has no dot; it builds the save filter, the file search mask and the names
    ''' looked up when expanding words in the comment.
    ''' </summary>
    Private ReadOnly Property TemplateFileExtension As String
        Get
            Return "sat"
        End Get
    End Property

    Private Property InitialComment As String
        Get
            Return _InitialComment
        End Get
        Set(value As String)
            _InitialComment = value
        End Set
    End Property

    Private ReadOnly Property ErpParameter As ErpParameterBase
        Get
            Return _ErpParameter
        End Get
    End Property

    Private Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' _ErpParameter must be set before LoadDataFromSettings, which switches on its ERP type. The
    ''' caller's export path is assigned afterwards and replaces the one read from settings.
    ''' </summary>
    Friend Sub New(parameter As ErpParameterBase, initialComments As String, projectName As String, exportFilePath As String)
        Me.New()

        _ErpParameter = parameter
        _InitialComment = initialComments
        _ProjectName = projectName

        LoadDataFromSettings()
        _ExportFilePath = exportFilePath
    End Sub

    Private Sub ErpExportHeaderControl1_ProjectNameChanged() Handles ErpExportHeaderControl1.ProjectNameChanged
        ProjectName = Me.ErpExportHeaderControl1.ProjectName
    End Sub

    ''' <summary>
    ''' Keeps the dialog's copy of the path in step when the user edits the header control.
    ''' </summary>
    Private Sub ErpExportHeaderControl1_ExportFileChanged() Handles ErpExportHeaderControl1.ExportFileChanged
        ExportFilePath = Me.ErpExportHeaderControl1.ExportFile
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnFolder_Click(sender As Object, e As EventArgs) Handles btnFolder.Click
        Me.OpenTemplateFolderDialog.SelectedPath = TemplateFolder
        If Me.OpenTemplateFolderDialog.ShowDialog() = DialogResult.OK Then
            TemplateFolder = Me.OpenTemplateFolderDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Searches the content of the patterns after the current selection, ignoring case, and selects
    ''' the first match, which fires SelectedIndexChanged to show it. With nothing selected
    ''' (SelectedIndex -1) the search starts at the first item. It does not wrap around, and files
    ''' that fail to load are skipped.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim searchItem = InputBox("Suchen nach:", "Dateien")
        If Not String.IsNullOrWhiteSpace(searchItem) Then
            Dim templateText As String = Nothing
            For index = lstTemplateList.SelectedIndex + 1 To lstTemplateList.Items.Count - 1
                templateText = LoadTemplate(DirectCast(lstTemplateList.Items(index), FileInfo).FullName)
                If Not String.IsNullOrWhiteSpace(templateText) AndAlso templateText.ToUpperInvariant().Contains(searchItem.ToUpperInvariant()) Then
                    lstTemplateList.SelectedIndex = index
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnSaveTemplateFile_Click(sender As Object, e As EventArgs) Handles btnSaveTemplateFile.Click
        With SavePatternDialog
            .InitialDirectory = TemplateFolder
            .DefaultExt = TemplateFileExtension
            .Filter = $"(*.{TemplateFileExtension})|*.{TemplateFileExtension}"

            ' Proposes the selected pattern's name, so saving without changing it overwrites that
            ' file.
            If lstTemplateList.SelectedItem IsNot Nothing Then
                .FileName = CType(lstTemplateList.SelectedItem, FileInfo).Name
            End If

            If .ShowDialog = DialogResult.OK Then
                If SaveTemplate(.FileName, txtTemplate.Text) Then
                    ' Switching the folder reloads the list, so the saved file can then be found
                    ' by full path and selected.
                    TemplateFolder = Path.GetDirectoryName(.FileName)

                    Dim fileInfo = lstTemplateList.Items.OfType(Of FileInfo)().FirstOrDefault(Function(f) f.FullName = .FileName)
                    If fileInfo IsNot Nothing Then
                        lstTemplateList.SelectedItem = fileInfo
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub CommentsDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()

        ' Each caption set here fires btn_TextChanged, which resizes that button to fit.
        Translate()

        txtFolder.Text = TemplateFolder
        txtComments.Text = InitialComment

        UpdateTemplateList()

        With ErpExportHeaderControl1
            .ErpParameter = ErpParameter
            .ProjectName = ProjectName
            .ExportFile = ExportFilePath
        End With
    End Sub

    ''' <summary>
    ''' Runs after any close, including a cancelled one, and stores the folder and the current
    ''' _ExportFilePath.
    ''' </summary>
    Private Sub CommentsDialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        SaveDataToSettings()
    End Sub

    ''' <summary>
    ''' Only a close with OK exports. Both header checks run, and if either fails the close is
    ''' cancelled and nothing is written. Trimmed values are stored before the comments are written.
    ''' </summary>
    Private Sub CommentsDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = DialogResult.OK Then
            If Not ErpExportHeaderControl1.EnsureValidProjectName Then e.Cancel = True
            If Not ErpExportHeaderControl1.EnsureValidExportFile Then e.Cancel = True

            If Not e.Cancel Then
                ExportFilePath = ErpExportHeaderControl1.ExportFile.Trim()
                ProjectName = ErpExportHeaderControl1.ProjectName.Trim()

                ErpFileManager.WriteCommentsToFile(ErpParameter, ProjectName, txtComments.Text, ExportFilePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts the previewed pattern at the caret, replacing any selected text in the comment.
    ''' </summary>
    Private Sub lstTemplateList_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstTemplateList.MouseDoubleClick
        txtComments.SelectedText = txtTemplate.Text
        txtComments.Focus()
    End Sub

    Private Sub lstTemplateList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTemplateList.SelectedIndexChanged
        If lstTemplateList.SelectedItem IsNot Nothing Then
            txtTemplate.Text = LoadTemplate(DirectCast(lstTemplateList.SelectedItem, FileInfo).FullName)
            lstTemplateList.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Expands a typed pattern name into its content. Walking back from the caret one character at
    ''' a time towards a space or the line start, it appends the extension to the word so far and
    ''' looks for a file with exactly that name. Example: comment "see abc" with the caret at 7 and
    ''' a file abc.sat. At start 6, "c.sat" matches only as a suffix; at start 4, "abc.sat" matches
    ''' exactly, so characters 4 to 7 are replaced by the file's content.
    ''' </summary>
    Private Sub txtComments_TextChanged(sender As Object, e As EventArgs) Handles txtComments.TextChanged
        ' Names are lowercased so the match ignores case.
        Dim templateFiles = lstTemplateList.Items.OfType(Of FileInfo)()
        Dim templateNames As New List(Of String)()
        For Each file In templateFiles
            templateNames.Add(file.Name.ToLowerInvariant())
        Next
        With txtComments
            Dim start = .SelectionStart
            Dim [end] = start + .SelectionLength

            Dim text = .Text

            While start > GetFirstCharIndexOfCurrentLine(txtComments) AndAlso .Text(start - 1) <> " "
                start -= 1

                text = $"{ .Text.Substring(start, [end] - start)}.{TemplateFileExtension}".ToLowerInvariant()
                If templateNames.Any(Function(p) p.EndsWith(text)) Then
                    For Each templateFile As FileInfo In lstTemplateList.Items
                        If templateFile IsNot Nothing AndAlso templateFile.Name.ToLowerInvariant() = text Then
                            .SelectionStart = start
                            .SelectionLength = [end] - start
                            .SelectedText = LoadTemplate(templateFile.FullName)
                            Exit While
                        End If
                    Next
                End If
            End While
        End With
    End Sub

    ''' <summary>
    ''' Each edit tries to switch folders, but the setter only accepts existing directories.
    ''' </summary>
    Private Sub txtFolder_TextChanged(sender As Object, e As EventArgs) Handles txtFolder.TextChanged
        TemplateFolder = txtFolder.Text
    End Sub

    Private Sub btn_TextChanged(sender As Object, e As EventArgs) Handles btnSearch.TextChanged, btnSaveTemplateFile.TextChanged, btnWriteToERP.TextChanged, btnClose.TextChanged
        Dim button = DirectCast(sender, DevExpress.XtraEditors.SimpleButton)
        button.Size = button.CalcBestSize()
    End Sub

    ''' <summary>
    ''' Fills the list with FileInfo objects for the folder's .sat files; the other handlers cast
    ''' the items back to FileInfo.
    ''' </summary>
    Private Sub UpdateTemplateList()
        Dim directory As New DirectoryInfo(TemplateFolder)
        lstTemplateList.Items.Clear()

        lstTemplateList.Items.AddRange(directory.GetFiles($"*.{TemplateFileExtension}"))
    End Sub

    ''' <summary>
    ''' Reads the whole file with code page 1252. On any error it logs and returns Nothing.
    ''' </summary>
    Private Function LoadTemplate(fileName As String) As String
        Dim template As String = Nothing

        Dim sr As StreamReader = Nothing
        Try
            sr = New StreamReader(fileName, Encoding.GetEncoding(1252))
            template = sr.ReadToEnd()
        Catch ex As Exception
            Log.Error(ex)
        Finally
            If sr IsNot Nothing Then
                sr.Close()
            End If
        End Try

        Return template
    End Function

    ''' <summary>
    ''' Overwrites the file (append is False) with code page 1252, the same encoding LoadTemplate
    ''' reads. Returns False and logs on error.
    ''' </summary>
    Private Function SaveTemplate(fileName As String, text As String) As Boolean
        Dim success As Boolean = False

        Dim sw As StreamWriter = Nothing
        Try
            sw = New StreamWriter(fileName, False, Encoding.GetEncoding(1252))
            sw.AutoFlush = True
            sw.Write(text)
            success = True
        Catch ex As Exception
            Log.Error(ex)
        Finally
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Scans backwards from the end of the selection and returns the index of the nearest CR or LF
    ''' before it, or 0 if there is none. Example: "ab", CRLF, "cd" with the caret at 6 gives 3, the
    ''' LF, and the caller's word scan does not go below that index.
    ''' </summary>
    Private Function GetFirstCharIndexOfCurrentLine(memo As DevExpress.XtraEditors.MemoEdit) As Integer
        Dim index As Integer = memo.SelectionStart + memo.SelectionLength

        While index > 0
            index -= 1
            If memo.Text.Substring(index, 1) = vbCr OrElse memo.Text.Substring(index, 1) = vbLf Then
                Exit While
            End If
        End While
        Return index
    End Function

    ''' <summary>
    ''' Only BaaN and LN have a stored export path; for other ERP types the field keeps its value.
    ''' </summary>
    Private Sub LoadDataFromSettings()
        Dim settings = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService).GetUnsavedSettings(Of SettingsERPData)(Nothing)

        _TemplateFolder = settings.PatternPath

        Select Case ErpParameter.Erp
            Case ErpAgent.Erp.BaaN
                _ExportFilePath = settings.ExportFileFullNameBaaN
            Case ErpAgent.Erp.LN
                _ExportFilePath = settings.ExportFileFullNameLN
        End Select
    End Sub

    ''' <summary>
    ''' Saves the field rather than the property, so the My Documents fallback is stored only if the
    ''' getter has already put it there.
    ''' </summary>
    Private Sub SaveDataToSettings()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()

        Dim settings = settingsService.GetUnsavedSettings(Of SettingsERPData)(Nothing)
        settings.PatternPath = TemplateFolder

        Select Case ErpParameter.Erp
            Case ErpAgent.Erp.BaaN
                settings.ExportFileFullNameBaaN = _ExportFilePath
            Case ErpAgent.Erp.LN
                settings.ExportFileFullNameLN = _ExportFilePath
        End Select

        settingsService.Save(Of SettingsERPData)(Nothing)
    End Sub

    Private Sub Translate()
        With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)
            btnSearch.Text = .Translate("Search for")
            btnSaveTemplateFile.Text = .Translate("Save text pattern")
            ' The ERP name is inserted into the translated format text.
            btnWriteToERP.Text = String.Format(.Translate("Write to the {0} file"), ErpParameter.ErpName)
            btnClose.Text = .Translate("Close")

            lblFolder.Text = .Translate("Load patterns from")
        End With
    End Sub

End Class
End Namespace
