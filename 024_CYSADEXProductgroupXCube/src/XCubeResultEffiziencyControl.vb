' Shows the efficiency figures of the currently selected XCube result as a two-column property
' grid, plus an efficiency logo, a Eurovent logo and two eco-design checkbox labels. Initialize
' builds the grid columns and view options and then calls UpdateData. UpdateData reads
' XCubeData.XCubeResultData.CurrentResultSelection, turns it into a DataTable and refreshes the
' logos and checkboxes. The DataTable column names match the grid columns' FieldName values, which
' is how rows reach the grid. Texts come from ITranslatingService via ServiceLocator, and
' UpdateLanguage sets label texts and tooltips separately from the data refresh.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Productgroup.XCube.Data.Calculator
Imports Tools.Interchange
Imports System.IO


''' <summary>
''' Usercontrol zur Anzeige von Properties aus XCube-Results
''' </summary>
Public Class XCubeResultEffiziencyControl

    Inherits UserControl

#Region "Constants"

    Private Const IdKey As String = "Id"
    ''' <summary>
    ''' Used as the DataTable column name, as the grid column FieldName and as the translation key
    ''' for the header caption, so these three must stay identical.
    ''' </summary>
    Private Const NameKey As String = "Property"
    Private Const ValueKey As String = "Value"
    ''' <summary>
    ''' Only the four-argument AddRow uses these two keys, so any table passed to it must already
    ''' contain columns with these names.
    ''' </summary>
    Private Const WinterKey As String = "Winter"
    Private Const SummerKey As String = "Summer"


#End Region

#Region "Properties"

    ''' <summary>
    ''' Must be assigned before Initialize or UpdateData for anything to show. The private update
    ''' helpers read it without a null check and are only reached after UpdateData has checked it.
    ''' </summary>
    Public Property XCubeData As XCubeData

#End Region

#Region "Public Methods"

    Public Sub Initialize()
        Me.InitializeControls()
        Me.AddEventHandler()
        Me.UpdateData(True)
    End Sub

    Private Sub InitializeControls()
        Me.InitializePropertyGridControl()
        ' Passing False hides the column headers of the property grid.
        Me.SetGridViewOptions(Me.propertiesGridView, False)
        Me.SetEuroVentLogo()
        Me.UpdateData(True)
    End Sub

    Private Sub InitializePropertyGridControl()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim view As GridView = propertiesGridView
        ' Clearing first keeps a repeated call from adding the two columns twice.
        view.Columns.Clear()
        ' The captions are translated once here, and UpdateLanguage does not touch them.
        Me.AddGridColumn(1, view, NameKey, translator.Translate(NameKey))
        Me.AddGridColumn(2, view, ValueKey, translator.Translate(ValueKey))
    End Sub

    Private Sub AddEventHandler()
    End Sub

    Private Sub RemoveEventHandler()
    End Sub


    ''' <summary>
    ''' Gives a display-only grid: no filtering, grouping or menus, single row selection, and only
    ''' the focused row highlighted; column moving, resizing and sorting stay allowed.
    ''' </summary>
    Private Sub SetGridViewOptions(ByVal gridView As GridView, ByVal showHeaders As Boolean)
        gridView.OptionsCustomization.AllowColumnMoving = True
        gridView.OptionsCustomization.AllowColumnResizing = True
        gridView.OptionsCustomization.AllowFilter = False
        gridView.OptionsCustomization.AllowGroup = False
        gridView.OptionsCustomization.AllowSort = True
        gridView.OptionsMenu.EnableColumnMenu = False
        gridView.OptionsMenu.EnableFooterMenu = False
        gridView.OptionsMenu.EnableGroupPanelMenu = False
        gridView.OptionsSelection.EnableAppearanceFocusedCell = False
        gridView.OptionsSelection.EnableAppearanceFocusedRow = True
        gridView.OptionsSelection.MultiSelect = False
        gridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
        gridView.OptionsHint.ShowColumnHeaderHints = False
        gridView.OptionsNavigation.UseTabKey = False
        gridView.OptionsView.ColumnAutoWidth = True
        gridView.OptionsView.ShowColumnHeaders = showHeaders
        gridView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        gridView.OptionsView.ShowGroupPanel = False
        gridView.OptionsView.ShowIndicator = False
    End Sub

    ''' <summary>
    ''' Builds a read-only column with Name and FieldName both set to the given key, so it binds to
    ''' the DataTable column of the same name, and adds it to the view.
    ''' </summary>
    Private Function AddGridColumn(ByVal visibleIndex As Integer, ByVal gridView As GridView, ByVal name As String, ByVal caption As String) As GridColumn
        Dim gc As New GridColumn() With { _
            .Name = name, _
            .FieldName = name, _
            .Caption = caption, _
            .VisibleIndex = visibleIndex, _
            .Visible = True _
        }


        gc.OptionsColumn.AllowEdit = False
        gc.MinWidth = 100

        gc.AppearanceHeader.Options.UseTextOptions = True
        With gc.AppearanceHeader.TextOptions
            .WordWrap = WordWrap.Wrap
            .Trimming = Trimming.None
            .VAlignment = VertAlignment.Center
            .HAlignment = HorzAlignment.Center
        End With
        gc.AppearanceCell.Options.UseTextOptions = True
        ' Value columns are right-aligned. The Property column, at index 1, keeps the default
        ' alignment, while the Value column at index 2 is aligned Far.
        If gc.VisibleIndex > 1 Then
            gc.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
        Else
            gc.MinWidth = 100
        End If

        gridView.Columns.Add(gc)
        Return gc
    End Function


    ''' <summary>
    ''' Führt die Übersetzung der im Code benutzten Labels aus
    ''' </summary>
    Public Sub UpdateLanguage()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.LbCtrlXCubeCofiguratorRemark.Text = translator.Translate("XCubeCofiguratorRemark")
        ' The tooltip joins the translated phrase, the year and the translated word, for example
        ' "<phrase> 2016 <complied>".
        Me.lbEcoDesign2016.ToolTip = $"{translator.Translate("Eco design requirements for RVUs")} 2016 {translator.Translate("complied")}"
        Me.lbEcoDesign2018.ToolTip = $"{translator.Translate("Eco design requirements for RVUs")} 2018 {translator.Translate("complied")}"
        Me.LBcTRltRemark.Text = translator.Translate("XCubeRltRemark")
    End Sub

    ''' <summary>
    ''' Aktualisiert nur die Einheiten-Labels. Wird beim Einheitenwechsel aktualisiert.
    ''' </summary>
    ''' <remarks>In dieser Usercontrol wird keine Einheit angezeigt</remarks>
    Public Sub UpdateSystemOfUnits()
    End Sub

    Public Sub UpdatePriceSettings()
    End Sub

    Public Sub UpdateMarketArea()
    End Sub


    Private Sub CleanResult()
        ' An empty result still yields the five property rows with translated names and empty
        ' values, so the grid keeps its layout. The logos keep their last class and visibility.
        Me.gridResultProperties.DataSource = Me.CreatePropertiesDataTable(Nothing)
        Me.UpdateEcoDesign()
    End Sub

    Public Sub UpdateData(ByVal writeToControl As Boolean)
        ' Nothing happens when no data is attached or writeToControl is False.
        If ((Not XCubeData Is Nothing) AndAlso writeToControl) Then
            Dim result As XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection
            If result Is Nothing Then
                CleanResult()
                Return
            End If
            ' The table is rebuilt on every call and replaces the previous DataSource, so no old
            ' rows remain.
            Me.BindPropertiesDataSource(Me.CreatePropertiesDataTable(result))
            Me.UpdateEfficiencyLogo()
            ' The logos are made visible only after a result has been shown; clearing does not
            ' hide them again.
            Me.EfficiencyLogo.Visible = True
            Me.UpdateEuroventLogo()
            Me.EuroventLogo.Visible = True
            Me.UpdateEcoDesign()
        End If
    End Sub

    Private Sub UpdateEfficiencyLogo()
        Dim result As XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection
        If Not (result Is Nothing) Then
            Dim label As EnergyLabel = result.EnergyLabel
            ' An EnergyLabel outside the mapped cases throws in ToEfficiencyClass, and that
            ' exception leaves UpdateData.
            Me.EfficiencyLogo.Class = ToEfficiencyClass(label)
        End If
    End Sub

    Private Sub UpdateEuroventLogo()
        Dim result As XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection
        If Not (result Is Nothing) Then
            Dim euroClass As EuroventClass = result.EuroventLabel
            Me.EuroventLogo.Class = euroClass
        End If
    End Sub

    Private Sub UpdateEcoDesign()
        Dim resultData As XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection
        ' Both checkboxes are drawn empty unless there is a result and neither compliance flag is
        ' Nothing. Otherwise each flag picks the checked or empty image on its own.
        If Not IsNothing(resultData) AndAlso Not IsNothing(resultData.EcoDesign2016Complied) AndAlso Not IsNothing(resultData.EcoDesign2018Complied) Then
            If resultData.EcoDesign2016Complied Then
                Me.lbEcoDesign2016.Appearance.Image = My.Resources.CheckBoxHS
            Else
                Me.lbEcoDesign2016.Appearance.Image = My.Resources.CheckBoxEmpty
            End If
            If resultData.EcoDesign2018Complied Then
                Me.lbEcoDesign2018.Appearance.Image = My.Resources.CheckBoxHS
            Else
                Me.lbEcoDesign2018.Appearance.Image = My.Resources.CheckBoxEmpty
            End If
        Else
            Me.lbEcoDesign2016.Appearance.Image = My.Resources.CheckBoxEmpty
            Me.lbEcoDesign2018.Appearance.Image = My.Resources.CheckBoxEmpty
        End If
    End Sub

#End Region

#Region "Private Methods"
    Private Sub BindPropertiesDataSource(ByVal dataTable As DataTable)
        Me.gridResultProperties.DataSource = dataTable
    End Sub

    Private Function CreatePropertiesDataTable(ByVal result As XCubeResult) As DataTable
        ' A new table is created on each call, so Clear only guards the fresh column collection.
        Dim table As New DataTable("XCubePropertyResults")
        table.Columns.Clear()
        AddPropertiesColumns(table)
        ToPopulateProperties(table, result)
        Return table
    End Function

    Private Sub AddPropertiesColumns(ByVal table As DataTable)
        AddColumn(table, NameKey, GetType(String))
        AddColumn(table, ValueKey, GetType(String))
    End Sub

    ''' <summary>
    ''' Every row is added whether or not there is a result; without a result all values stay empty
    ''' strings.
    ''' </summary>
    Private Sub ToPopulateProperties(ByVal dataTable As DataTable, ByVal result As XCubeResult)
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim geschwindigkeit As String = ""
        Dim hKlasse As String = ""
        Dim vKlasse As String = ""
        Dim pKlasse As String = ""
        Dim sfpWertSK As String = ""
        Dim sfpvWert As String = ""


        If Not (result Is Nothing) Then
            ' Math.Round uses banker's rounding and the interpolation uses the current culture.
            ' For example, 2.456 gives "2.46 m/s", and an SFPv of 1234.5 rounds to even as 1234.
            geschwindigkeit = $"{Math.Round(result.Geschwindigkeit, 2)} m/s"
            hKlasse = result.HKlasse.ToString()
            vKlasse = result.VKlasse.ToString()
            pKlasse = result.PKlasse.ToString()
            sfpWertSK = $"{Math.Round(result.SFPWert, 0)} Ws/m³ / {result.SFPClass.ToString()}"
            sfpvWert = $"{Math.Round(result.SFPvWert, 0)} Ws/m³/ {result.SFPvClass.ToString()}"

        End If

        Me.AddRow(dataTable, translator.Translate("Air velocity"), geschwindigkeit)
        Me.AddRow(dataTable, translator.Translate("Class H"), hKlasse)
        Me.AddRow(dataTable, translator.Translate("Class V"), vKlasse)
        Me.AddRow(dataTable, translator.Translate("Class P"), pKlasse)
        ' The label combines two translations, giving "SFPv value/SFPv class", and the value shows
        ' the rounded SFPv figure followed by its class.
        Me.AddRow(dataTable, translator.Translate("SFPv value") + "/" + translator.Translate("SFPv class"), sfpvWert)
    End Sub

    ''' <summary>
    ''' Reads SystemOfUnitsShortCut from the unsaved SettingsUnitsData and wraps it in a clsUnits
    ''' instance.
    ''' </summary>
    Private Shared Function GetMetricShortCut() As clsUnits
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim shortCut As String = settingsService.GetUnsavedSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
        Return New clsUnits(shortCut)
    End Function

    ''' <summary>
    ''' Creates a typed column and appends it, so column order follows call order: Property first,
    ''' then Value.
    ''' </summary>
    Private Shared Function AddColumn(ByVal dataTable As DataTable, ByVal columnName As String, ByVal type As Type) As DataColumn
        Dim column As New DataColumn(columnName)
        column.DataType = type
        dataTable.Columns.Add(column)
        Return column
    End Function

    ''' <summary>
    ''' Hinzufügen einer Zeile.
    ''' </summary>
    Private Sub AddRow(ByVal dataTable As DataTable, ByVal propertyName As String, ByVal value As String)
        ' NewRow yields a row with the table's schema; assigning a column name the table lacks
        ' throws, so the table must contain both keys.
        Dim row As DataRow = dataTable.NewRow()
        row.Item(XCubeResultEffiziencyControl.NameKey) = propertyName
        row.Item(XCubeResultEffiziencyControl.ValueKey) = value
        dataTable.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Hinzufügen einer Zeile.
    ''' </summary>
    Private Sub AddRow(ByVal dataTable As DataTable, ByVal propertyName As String, ByVal winterValue As String, ByVal summerValue As String)
        ' Needs a table containing the Property, Winter and Summer columns; the two-column table
        ' from AddPropertiesColumns does not have the last two.
        Dim row As DataRow = dataTable.NewRow()
        row.Item(XCubeResultEffiziencyControl.NameKey) = propertyName
        row.Item(XCubeResultEffiziencyControl.WinterKey) = winterValue
        row.Item(XCubeResultEffiziencyControl.SummerKey) = summerValue
        dataTable.Rows.Add(row)
    End Sub


    ''' <summary>
    ''' Maps the result's energy label one to one onto the logo's efficiency class, for example
    ''' EnergyLabel.B becomes EfficiencyClass.B.
    ''' </summary>
    Private Function ToEfficiencyClass(ByVal label As EnergyLabel) As EfficiencyClass
        Dim effiziencyClass As EfficiencyClass

        Select Case label
            Case EnergyLabel.APlus
                effiziencyClass = EfficiencyClass.APlus
            Case EnergyLabel.A
                effiziencyClass = EfficiencyClass.A
            Case EnergyLabel.B
                effiziencyClass = EfficiencyClass.B
            Case EnergyLabel.C
                effiziencyClass = EfficiencyClass.C
            ' The error label still produces a logo class instead of an exception.
            Case EnergyLabel.Fehler
                effiziencyClass = EfficiencyClass.Ass   ' Ass wird ausgewertet und der Effizienzlogo dementsprechend angezeigt'
            Case Else
                ' Any label not listed, including values added to the enum later, stops the update
                ' with this exception.
                Throw New InvalidOperationException("Ungültiges Energielabel")
        End Select

        Return effiziencyClass
    End Function

    Private Sub SetEuroVentLogo()
        ' The logo media is looked up by a fixed photo key through IMediaService.
        Dim mediaService As IMediaService = ServiceLocator.Current.GetInstance(Of IMediaService)()
        Dim photoKey As String = String.Format("{0}{1}", "EuroVentLogo", "")
        Dim collection As MediaCollection = mediaService.GetMediaCollectionByPhotoKey(photoKey)
        ' The code goes further only when exactly one media entry matches the key; no match or
        ' several matches leave the control unchanged.
        If ((Not collection Is Nothing) AndAlso (collection.Count = 1)) Then
            Dim filePath As String = String.Empty
            Dim productDataCustomPhoto As ProductDataDetailReportPicture = New ProductDataDetailReportPicture("Eurovent", True, Nothing, New FileInfo(filePath))
        End If
    End Sub

#End Region

End Class
