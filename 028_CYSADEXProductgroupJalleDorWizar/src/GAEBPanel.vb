' Builds a list of order-code rows with a plain and a reformatted description from the project's
' product data, shows it in a grid created in code, and can export that grid to an Excel file.
' Setting BindingData runs InitializeDatabinding, which stores the selected system as a string;
' until then GetGAEBData leaves the list unchanged. Language changes, RefreshTabPage and the table
' button call CreateGAEBData, which refills GAEBItems through GetGAEBData and then rebinds the
' shared grid. ConvertToGAEB realigns tab-separated lines of each text. The report button asks for
' a target file, remembers its folder in the application settings, and exports the same grid
' control.
Imports System.ComponentModel
Imports System.IO

Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.JalleDor.Common

Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CommonServiceLocator
Imports NLog

Friend Class GAEBPanel
    Inherits AbstractSubPanel

#Region " Private Fields "

    ''' <summary>
    ''' Used by ConvertToGAEB to record lines whose tab-separated column count it does not handle.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(GAEBPanel).FullName)
    Private Shared ReadOnly LogType As String = "GAEBPanel"

    ''' <summary>
    ''' The view and grid control are created once in the constructor and reused by every rebuild
    ''' and by the export, so the export always writes the grid as last built.
    ''' </summary>
    Private _gv As GridView
    Private _exdg As DevExpress.XtraGrid.GridControl

    ''' <summary>
    ''' Prefix passed to the column translation helper when the grid columns are captioned.
    ''' </summary>
    Private _sPrefixForTranslation As String = "ELNOLOR"

    ''' <summary>
    ''' Rows shown in the grid; cleared and refilled by each GetGAEBData run, with OrderCode kept
    ''' unique within one run through IsInGAEBItems.
    ''' </summary>
    Private GAEBItems As List(Of GAEBItem)

    ''' <summary>
    ''' Stays empty until InitializeDatabinding runs; while it is empty, GetGAEBData neither clears
    ''' nor fills GAEBItems.
    ''' </summary>
    Private _sSelectedELNOLORSystem As String = String.Empty


#End Region

#Region "Public Methods / Functions"

    'when language changed translate all controls on tabpages
    Public Sub OnLanguageChanged(message As LanguageChangedMessage, service As ITranslatingService)

        lgGAEB.Text = service.Translate("ELNOLOR" & lgGAEB.Name.ToString())

        btnGAEBTable.Text = service.Translate("TNCbtnAddGEABtoText")
        btnGAEBTable.ToolTip = service.Translate("TNCbtnAddGEABtoTextTooltip")
        btnGAEBReport.Text = service.Translate("TNCbtnAddGEABtoExcel")
        btnGAEBReport.ToolTip = service.Translate("TNCbtnAddGEABtoExcelTooltip")

        ' Rebuilding is needed because the row texts are looked up through translation keys while
        ' GetGAEBData runs.
        CreateGAEBData()
    End Sub

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lciGEABTable.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ' In the development environment Translate returns Nothing, so the group caption receives
        ' no translated text there.
        lgGAEB.Text = Translate("ELNOLOR" & lgGAEB.Name.ToString())

        ' The fields have no initializers, so these checks create the list and grid objects before
        ' any handler can call CreateGAEBData.
        If GAEBItems Is Nothing Then
            GAEBItems = New List(Of GAEBPanel.GAEBItem)
        End If

        If Me._gv Is Nothing Then
            Me._gv = New GridView()
        End If

        If Me._exdg Is Nothing Then
            Me._exdg = New DevExpress.XtraGrid.GridControl()
        End If

    End Sub

    Public Overrides Property BindingData As WizardDataBinding
        Get
            Return Me._BindingData
        End Get
        Set(value As WizardDataBinding)
            ' Only a non-null binding that is not equal to the current one triggers rebinding;
            ' assigning the same object again does nothing.
            If value IsNot Nothing AndAlso Not value.Equals(Me._BindingData) Then
                Me._BindingData = value

                InitializeDatabinding()
            End If
        End Set
    End Property

    Public Overrides Sub InitializeDatabinding()
        Me.DataBindings.Clear()
        Me._BindingSource = New BindingSource()

        Me._BindingSource.DataSource = Me._BindingData

        ' The system value is kept as a string; its emptiness gates GetGAEBData, and it is part of
        ' the translation keys for the leading text row.
        _sSelectedELNOLORSystem = _BindingData.SelectedELNOLORSystem.ToString()

        ' Add DataBinding informations to the input components
        AddDataBindings()
    End Sub

    ''' <summary>
    ''' No controls are bound here; the panel reads the binding data directly when it builds its
    ''' rows.
    ''' </summary>
    Protected Overrides Sub AddDataBindings()
    End Sub

    Public Sub RefreshTabPage()
        CreateGAEBData()
    End Sub

#End Region

#Region "SetupLayout"

    Private Sub btnGAEBTable_Click(sender As Object, e As EventArgs) Handles btnGAEBTable.Click
        ' Wait cursor covers the data query and grid rebuild.
        Me.Cursor = Cursors.WaitCursor
        CreateGAEBData()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnGAEBReport_Click(sender As Object, e As EventArgs) Handles btnGAEBReport.Click
        Me.Cursor = Cursors.WaitCursor
        Try

            ' Nothing is returned when the dialog is cancelled, in which case no export happens.
            Dim excelFile = ExcelExportFile()
            If excelFile IsNot Nothing Then
                ' Columns keep their own widths in the exported file instead of being fitted to a
                ' page width.
                Me._gv.OptionsPrint.AutoWidth = False

                ' The extension is compared ignoring case. Only ".xlsx" and ".xls" cause a file to be
                ' written.
                Select Case excelFile.Extension.ToLowerInvariant()
                    Case ".xlsx"
                        Me._exdg.ExportToXlsx(excelFile.FullName)
                    Case ".xls"
                        Me._exdg.ExportToXls(excelFile.FullName)
                    Case Else

                End Select

                Me.Cursor = Cursors.Default

                ' Opens the written file with the application the shell associates with its
                ' extension; any exception from exporting or opening ends in the message box
                ' below.
                Process.Start(excelFile.FullName)
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, translator.Translate("File IO Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function IsInGAEBItems(_sOrderCode As String) As Boolean

        ' Exact, case-sensitive comparison against the order codes already collected.
        Return GAEBItems.Any(Function(x) x.OrderCode = _sOrderCode)

    End Function

    Private Function ConvertToGAEB(_s As String) As String

        Dim sa As String() = New String() {}

        Dim listSpec As New List(Of String)
        ' The text is split into lines by the Wrap extension with width 55; the same 55 serves as
        ' the line width in the spacing calculation below.
        listSpec.AddRange(_s.Wrap(55).ToList)

        ' find longest pos-part for left and right
        Dim maxlength1 = 0
        Dim maxlength2 = 0

        ' Both loops start at index 1, so the first line is never measured or realigned.
        For i As Integer = 1 To listSpec.Count - 1
            If listSpec.Item(i).Contains(vbTab) Then
                sa = listSpec.Item(i).Split(CChar(vbTab))

                ' Trims spaces from every part except the last, so the first part is measured
                ' without spaces and the last part as it stands.
                For is1 As Integer = 0 To sa.GetUpperBound(0) - 1
                    sa(is1) = sa(is1).Trim(" "c)
                Next

                ' maxlength1 is the longest last part and maxlength2 the longest first part over
                ' all tabbed lines.
                maxlength1 = Math.Max(maxlength1, sa(sa.GetUpperBound(0)).Length)
                maxlength2 = Math.Max(maxlength2, sa(0).Length)
            End If
        Next

        For isList As Integer = 1 To listSpec.Count - 1
            If listSpec.Item(isList).Contains(vbTab) Then

                Dim list = New List(Of String)
                ' Empty parts from consecutive or leading tabs are dropped, so the column count
                ' here counts only non-empty parts, while the widths above were measured on the
                ' raw split.
                list.AddRange(listSpec.Item(isList).Split(CChar(vbTab)).Where(Function(s) s.Length > 0).Select(Function(s) s))

                ' Gap left per column boundary. Example: maxlength2 10, maxlength1 8 and 3 parts
                ' give (55 - 10 - 8) \ 2 = 18 spaces.
                Dim intSpcTab = If(list.Count > 1, (55 - maxlength2 - maxlength1) \ (list.Count - 1), 0)

                Select Case list.Count
                    Case 2 'und wenn 2? es gibt z.B. 2 Leistungstexte-Spalten ... .Trim versehentlich ein TextFeld 
                        ' The first part is padded to the widest first part, then the second
                        ' follows directly; a first part at least that wide gets one space
                        ' instead. Example: maxlength2 10 and "Pos 1" give 5 padding spaces.
                        If intSpcTab > 0 Then
                            listSpec.Item(isList) = list.Item(0)
                            If maxlength2 - list.Item(0).Length > 0 Then
                                listSpec.Item(isList) &= Space(maxlength2 - list.Item(0).Length) & list.Item(1)
                            Else
                                listSpec.Item(isList) &= " " & list.Item(1)
                            End If
                        End If
                    Case 3
                        ' First part padded to maxlength2, then the second part, then the computed
                        ' gap before the third.
                        If intSpcTab > 0 Then listSpec.Item(isList) = list.Item(0) & Space(Math.Max(0, maxlength2 - list.Item(0).Length)) & list.Item(1) & Space(intSpcTab) & list.Item(2)
                    Case 8
                        ' Eight-part lines are treated as number columns: leading tabs are removed
                        ' and the split keeps empty parts.
                        sa = listSpec.Item(isList).TrimStart(CChar(vbTab)).Split(CChar(vbTab))

                        Dim strSpec As New System.Text.StringBuilder
                        ' The first value is right-aligned in 7 characters, e.g. "12" becomes five
                        ' spaces and "12"; longer values get no padding.
                        strSpec.Append(Space(Math.Max(0, 7 - sa(0).Length)) & sa(0))

                        For i As Integer = 1 To sa.GetUpperBound(0)
                            ' Each further value is right-aligned in at least 6 characters; a
                            ' value of 6 or more characters is appended without a separating
                            ' space.
                            strSpec.Append(Space(Math.Max(6, sa(i).Length) - sa(i).Length) & sa(i))
                        Next

                        listSpec.Item(isList) = strSpec.ToString()
                    Case Else
                        ' Lines with other column counts are only logged and keep their text until
                        ' the tab replacement below.
                        Log.Info("Specificationtext ""{0}"" contains 1 Tab with {1} cols.", listSpec, list.Count)
                End Select

                ' delete more then one tab in pos-line
                If listSpec.Item(isList).Contains(vbTab) Then listSpec.Item(isList) = listSpec.Item(isList).Replace(vbTab, " ")
            End If
        Next

        Return Join(listSpec.ToArray, Environment.NewLine)
    End Function

    Private Function Translate(_s As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then
            ' Callers receive Nothing instead of a translation in the development environment.
            Return Nothing
        End If

        Dim trans = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Return trans.Translate(_s)
    End Function

    Private Property DefaultFolder As String
        Get
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
            Dim applicationSettings = settingsService.GetSettings(Of SettingsApplicationData)()
            ' Reads the saved settings; the setter changes the unsaved settings copy and saves it
            ' at once.
            Return applicationSettings.DataFolder
        End Get
        Set(value As String)
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
            Dim applicationSettings = settingsService.GetUnsavedSettings(Of SettingsApplicationData)()
            applicationSettings.DataFolder = value
            settingsService.Save(Of SettingsApplicationData)()
        End Set
    End Property

    Private Function ExcelExportFile() As FileInfo
        Dim file As FileInfo = Nothing
        Using dialog = New SaveFileDialog
            With dialog
                .AutoUpgradeEnabled = True
                .Filter = ExcelFilter
                .RestoreDirectory = True
                .InitialDirectory = DataFolder().FullName
                If .ShowDialog() = DialogResult.OK Then
                    ' Only one name is taken from the dialog.
                    file = New FileInfo(.FileNames.First)
                    ' The folder is stored in the settings as soon as a file is chosen, before any
                    ' export is attempted.
                    DefaultFolder = file.DirectoryName
                End If
            End With
        End Using

        Return file
    End Function

    Private Function DataFolder() As DirectoryInfo
        Dim selectedDir As DirectoryInfo = Nothing

        'Try to get remembered default folder
        If Not String.IsNullOrEmpty(DefaultFolder) Then
            Try
                ' An invalid path makes the constructor throw; the error is swallowed and treated
                ' like a missing folder.
                selectedDir = New DirectoryInfo(DefaultFolder)
            Catch
            End Try

            If selectedDir IsNot Nothing AndAlso (Not selectedDir.Exists) Then
                selectedDir = Nothing
            End If
        End If

        'Use the common documents folder, when no other valid default folder exists
        If selectedDir Is Nothing Then
            ' Fallback when no folder is stored, the stored path is invalid, or the folder no
            ' longer exists.
            Return New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments))
        End If

        'Return last used Folder
        Return selectedDir
    End Function

    Private Sub GetGAEBData()
        If Not _sSelectedELNOLORSystem = String.Empty Then
            ' Only project data that implements IProductData is considered.
            Dim items = ServiceLocator.Current.GetInstance(Of IProjectService)().GetData().OfType(Of IProductData)()

            ' Clearing on every call keeps rebuilds from accumulating rows; duplicates are then
            ' avoided only within this one run.
            GAEBItems.Clear()

            Dim _s As String = String.Empty
            ' 'ZA07', 'ZA08', 'ZA11', 'ZA12', 'ZA14' (schmale Steck-Dichtungsringe)
            Dim listZ As New List(Of String) From {"ZA07", "ZA08", "ZA11", "ZA12", "ZA14"}
            Dim _keyPrefix = "_Orderdetails_"
            Dim orderCode As String = String.Empty

            'key not in GAEBItems and selectedELNOLORSystem = classic
            If Not IsInGAEBItems(Translate(_sSelectedELNOLORSystem & " Vortext")) AndAlso _BindingData.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.classic Then
                ' The classic system gets a leading text row; double quotes are stripped from its
                ' GAEB text.
                GAEBItems.Add(New GAEBItem With {.OrderCode = Translate("Vortext"),
                              .Description = Translate("_Orderdetails_" & _sSelectedELNOLORSystem & "ELNOLORVortext"),
                              .DescriptionGAEB = ConvertToGAEB(Translate("_Orderdetails_" & _sSelectedELNOLORSystem & "ELNOLORVortext").Replace("""", "")) _
                                               })
            End If

            For Each item In items
                ' Each entry is looked up in the project again by Id, and only entries of type
                ' TypeOs produce rows.
                Select Case ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(item.Id).TypeCode

                    Case AbstractItem.ItemType.TypeOs 'All Product Datas
                        If TypeOf item Is FreeProductData Then
                            orderCode = item.OrderCodePresentation.Replace("""", "")
                            If Not IsInGAEBItems(orderCode) Then
                                ' Free product data uses its own description joined to the
                                ' manufacturer text by a line feed, or by CR/LF in the GAEB
                                ' column, with double quotes removed.
                                GAEBItems.Add(New GAEBItem With {.OrderCode = item.OrderCodePresentation.Replace("""", ""),
                                              .Description = (CType(CType(item, FreeProductData), EmptyProductData).Description & Chr(10) & item.ManufacturerInfoText).Replace("""", ""),
                                              .DescriptionGAEB = (ConvertToGAEB(CType(CType(item, FreeProductData), EmptyProductData).Description) & vbCrLf & ConvertToGAEB(item.ManufacturerInfoText)).Replace("""", "")})
                            End If
                        End If

                        If TypeOf item Is CYSADEX.Core.ProductData.ProductData Then
                            Dim _pd = CType(item, CYSADEX.Core.ProductData.ProductData)
                            orderCode = item.OrderCodePresentation.Replace("""", "")
                            'clip group for ZA0X ?
                            If _pd.OrderCode.ParentSeries = "FK-EU" AndAlso listZ.Contains(_pd.OrderCode.ParentOrdercode) Then
                                orderCode = _pd.OrderCodePresentation & $"-{_pd.OrderCode.ParentOrdercode}"
                                _s = Translate(_keyPrefix & _pd.OrderCodePresentation & $"-{_pd.OrderCode.ParentOrdercode}")

                                If Not IsInGAEBItems(orderCode) Then
                                    GAEBItems.Add(New GAEBItem With {.OrderCode = (_pd.OrderCodePresentation & $"-{_pd.OrderCode.ParentOrdercode}"),
                                          .Description = (_s & Chr(10) & item.ManufacturerInfoText).Replace("""", ""),
                                          .DescriptionGAEB = (ConvertToGAEB(_s) & vbCrLf & ConvertToGAEB(item.ManufacturerInfoText)).Replace("""", "")})

                                End If
                            Else
                                ' Other products take their text from a key built from the ERP
                                ' order code, which requires the item to implement IErpData or the
                                ' cast fails.
                                If Not IsInGAEBItems(orderCode) Then
                                    GAEBItems.Add(New GAEBItem With {.OrderCode = item.OrderCodePresentation.Replace("""", ""),
                                              .Description = (Translate("_Orderdetails_" & CType(item, IErpData).ErpOrderCode) & Chr(10) & item.ManufacturerInfoText).Replace("""", ""),
                                              .DescriptionGAEB = (ConvertToGAEB(Translate("_Orderdetails_" & CType(item, IErpData).ErpOrderCode)) & vbCrLf & ConvertToGAEB(item.ManufacturerInfoText)).Replace("""", "")})
                                End If
                            End If
                        End If
                End Select
            Next
        End If
    End Sub

    Private Sub CreateGAEBData()
        GetGAEBData()

        ' The grid control is removed and added again after reconfiguration, so the panel only
        ' ever holds this one control.
        pnlGAEB.Controls.Clear()

        _exdg.MainView = Me._gv
        _exdg.Dock = DockStyle.Fill
        _exdg.DataSource = GAEBItems

        Me._gv.OptionsBehavior.EditingMode = GridEditingMode.EditFormInplace

        ' A memo editor and automatic row height let the multi-line descriptions show in full.
        Dim memoEdit As RepositoryItemMemoEdit = New RepositoryItemMemoEdit()
        Me._gv.AppearancePrint.Row.TextOptions.WordWrap = WordWrap.Wrap
        Me._gv.OptionsView.RowAutoHeight = True
        Me._gv.OptionsView.ShowGroupPanel = False

        ' The indexer yields nothing when no "Description" column exists yet, and then the column
        ' setup and translation are skipped.
        If (Me._gv.Columns.Contains(Me._gv.Columns("Description"))) Then
            Me._gv.Columns("Description").ColumnEdit = memoEdit
            Me._gv.Columns("Description").AppearanceCell.TextOptions.VAlignment = VertAlignment.Top
            Me._gv.Columns("Description").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Default

            ' Assumes that a view having a "Description" column also has "DescriptionGAEB", which
            ' holds for columns generated from GAEBItem.
            Me._gv.Columns("DescriptionGAEB").ColumnEdit = memoEdit
            Me._gv.Columns("DescriptionGAEB").AppearanceCell.TextOptions.VAlignment = VertAlignment.Top
            Me._gv.Columns("DescriptionGAEB").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Default
            CYSADEX.Productgroup.JalleDor.Common.Translate.TranslateGridViewColumns(Me._gv, _sPrefixForTranslation)
        End If

        pnlGAEB.Controls.Add(_exdg)

        ' Refreshing both view and control makes the refilled list visible, since the same list
        ' instance stays bound.
        Me._gv.RefreshData()
        Me._exdg.RefreshDataSource()
    End Sub

    ''' <summary>
    ''' Get the excel-filter-string for all supported excel-types
    ''' </summary>
    ''' <value> 
    ''' Contains the Description and wildcard to filter in the OpenFileDialog.
    ''' </value>
    ''' <remarks>
    ''' e.g. {xls, "Excel 97-2003 Workbook"), (xlsx, "Excel Workbook")} => "Excel 97-2003 Workbook (*.xls)|*.xls|Excel Workbook (*.xlsx)|*.xlsx" 
    ''' </remarks>
    Private ReadOnly Property ExcelFilter As String
        Get
            ' Static locals keep the dictionary and list between calls of this property.
            Static supportedFileMasks As Dictionary(Of String, String) =
                New Dictionary(Of String, String) From {
                    {"xlsx", "Excel Workbook"},
                    {"xls", "Excel 97-2003 Workbook"}
                }
            Static content As List(Of String) = New List(Of String)

            Try
                Dim translator As ITranslatingService =
                    ServiceLocator.Current.GetInstance(Of ITranslatingService)

                ' The description of each mask is translated, giving entries of the form
                ' "description (*.ext)|*.ext".
                content.AddRange(
                    supportedFileMasks.Select(
                        Function(i)
                            Return $"{translator.Translate(i.Value)} (*.{i.Key})|*.{i.Key}"
                        End Function))
                Return String.Join("|", content)
            Finally
                ' Clearing in Finally keeps the static list from accumulating entries across
                ' calls, even when translation throws.
                content.Clear()
            End Try
        End Get
    End Property

#End Region

#Region "GAEBItem"
    ''' <summary>
    ''' One grid row; the property names Description and DescriptionGAEB are the field names
    ''' CreateGAEBData configures, and OrderCode is the duplicate key.
    ''' </summary>
    Friend Class GAEBItem
        Public Property OrderCode As String

        Public Property Description As String
        Public Property DescriptionGAEB As String
    End Class

#End Region

End Class
