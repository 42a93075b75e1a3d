' Provides two UI helpers: grid column captions taken from translation keys, and a save dialog for
' choosing an Excel export file. The dialog opens in the folder stored in the application
' settings, or in the common documents folder when that setting is empty, unusable or missing.
' When the user confirms, the chosen file's folder is written back to settings and saved, so the
' next export starts there. Translation and settings services are resolved from the service
' locator on each use.
Imports System.IO
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Public Module Translate

    ''' <summary>
    ''' Each caption's key is the prefix plus the column Name, e.g. prefix "grid." and column
    ''' "colPrice" give key "grid.colPrice".
    ''' </summary>
    Public Sub TranslateGridViewColumns(obj As Object, _sPrefixForTranslation As String)
        If obj Is Nothing Then Exit Sub
        Dim gridView As GridView
        ' obj must be a GridView; any other type fails this conversion at runtime.
        gridView = obj
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gridView.Columns
            column.Caption = Translate(_sPrefixForTranslation & column.Name.ToString)
        Next
    End Sub
    ''' <summary>
    ''' Translates a value.
    ''' </summary>
    ''' <param name="_s">The given value.</param>
    ''' <returns>A translated value.</returns>
    Private Function Translate(_s As String) As String
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_s)
    End Function

    Public Function ExcelExportFile() As FileInfo
        Dim sFile As FileInfo = Nothing
        Using dlg As New SaveFileDialog
            With dlg
                .AutoUpgradeEnabled = True
                ' The filter text is rebuilt, and its labels re-translated, each time the dialog
                ' opens.
                .Filter = ExcelFilter
                .RestoreDirectory = True
                .InitialDirectory = DataFolder.FullName
                If .ShowDialog() = DialogResult.OK Then
                    ' Without multiselect only one name is returned, so First is the chosen file.
                    sFile = New FileInfo(.FileNames.First)
                    ' Assigning through the property setter also saves the settings immediately.
                    DefaultFolder = sFile.DirectoryName
                End If
            End With
        End Using
        ' Nothing when the user cancels, so callers must check before exporting.
        Return sFile
    End Function

    Private Function DataFolder() As DirectoryInfo
        Dim DataDirectory As DirectoryInfo = Nothing
        If Not String.IsNullOrEmpty(DefaultFolder) Then
            Try
                ' An invalid path makes the constructor throw; the catch leaves DataDirectory as
                ' Nothing, which sends it to the fallback.
                DataDirectory = New DirectoryInfo(DefaultFolder)
            Catch
                ' ignore folders that cannot be accessed
            End Try
            ' A stored folder that no longer exists is discarded the same way.
            If DataDirectory Is Nothing OrElse Not DataDirectory.Exists Then
                DataDirectory = Nothing
            End If
        End If
        If DataDirectory Is Nothing Then
            Return New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments))
        End If
        Return DataDirectory
    End Function

    ''' <summary>
    ''' Gets or sets default folder for export.
    ''' </summary>
    Private Property DefaultFolder As String
        Get
            Return ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsApplicationData).DataFolder
        End Get
        Set(value As String)
            Dim _settings = ServiceLocator.Current.GetInstance(Of ISettingsService)
            ' The value goes into the unsaved settings copy and is only persisted by the Save call
            ' that follows.
            _settings.GetUnsavedSettings(Of SettingsApplicationData).DataFolder = value

            _settings.Save(Of SettingsApplicationData)()
        End Set
    End Property
    Private ReadOnly Property ExcelFilter() As String
        Get
            Static filterMapping As New Dictionary(Of String, String) From {
                {"xlsx", "Excel Workbook"},
                {"xls", "Excel 97-2003 Workbook"}
            }

            ' The static list is reused across calls; the Finally clears it so entries do not pile
            ' up from one call to the next.
            Static filterList As New List(Of String)
            Try
                Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                ' Each entry becomes "<translated label> (*.xlsx)|*.xlsx"; joined with "|", this
                ' gives the description|pattern pairs that SaveFileDialog.Filter expects.
                filterList.AddRange(filterMapping.Select(Function(i) String.Format("{0} (*.{1})|*.{1}", translatingService.Translate(i.Value), i.Key)))
                Return String.Join("|", filterList)
            Finally
                filterList.Clear()
            End Try
        End Get
    End Property

End Module
