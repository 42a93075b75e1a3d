' Shows a modal parts-list grid of project product items, with extra columns built from grid
' attributes on the items' data objects and from technical properties of generic products.
' ShowList filters, sorts and binds the items. The DataSourceChanged handler then discovers the
' attributes, adds one unbound column per attribute, fills the _valueItems cache per item Id and
' column index, and sets price column formats and a thread culture. The grid reads its cells back
' from that cache through CustomUnboundColumnData and CustomColumnDisplayText. Quantity edits and
' price updates write to the project data, and PriceChanged rebinds the grid so the cache is
' rebuilt; closing clears the cache, unhooks the price event and restores the culture.
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports CommonServiceLocator
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports CYSADEX.Business.Product.Objects
Imports ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty
Imports CYSADEX.Common.Enums
Imports CYSADEX.Common.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports NLog
Imports Tools
Imports Tools.Interchange
Namespace Controls.ProjectTree
Friend Class PartsListForm
    ''' <summary>
    ''' Commits any open cell editor first, so a pending Quantity edit still reaches
    ''' CellValueChanged. It then drops every cached cell value, inner dictionaries before the outer
    ''' one, and detaches from PricesChanged so the price service stops calling into the closed
    ''' form.
    ''' </summary>
    Private Sub PartsListForm_FormClosing(ByVal sender As Object,
                                      ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If gridViewMain.IsEditing Then
            gridViewMain.CloseEditor()
        End If
        DevExpress.Utils.Extensions.EnumerableExtensions.ForEach(_valueItems, Sub(pair)
                                                                                  pair.Value.Clear()
                                                                              End Sub)
        _valueItems.Clear()
        RemoveHandler _priceService.PricesChanged, AddressOf PriceChanged
    End Sub

    ''' <summary>
    ''' Keeps an item unless its data object's type carries a PartsListRowAttribute with IsVisible
    ''' False. Items with no data object are kept too, and the input order is preserved.
    ''' </summary>
    Private Shared Function GetVisibleItems(allItems As IEnumerable(Of IProductItem), projectService As IProjectService) As List(Of IProductItem)
        Dim items As New List(Of IProductItem)()
        For Each item As IProductItem In allItems
            Dim productData As Model.Positions.IData = projectService.GetDataById(Of Model.Positions.IData)(item.Id)
            If productData IsNot Nothing Then
                Dim attribute As PartsListRowAttribute = productData.GetType().GetCustomAttributes(True).OfType(Of PartsListRowAttribute)().FirstOrDefault()
                If attribute Is Nothing OrElse attribute.IsVisible Then
                    items.Add(item)
                End If
            Else
                items.Add(item)
            End If
        Next
        Return items
    End Function

    ''' <summary>
    ''' Builds, fills and shows the form modally, then disposes it. A Nothing parent falls back to
    ''' the first open form, whose icon, title and screen are then used. DoNotCloneData is held True
    ''' for the whole setup, including the DataSourceChanged work triggered by binding, and is
    ''' restored in Finally even if setup or the dialog throws.
    ''' </summary>
    Public Shared Sub ShowList(parent As Form, allItems As IEnumerable(Of IProductItem), caption As String, simple As Boolean)
        If parent Is Nothing Then
            parent = System.Windows.Forms.Application.OpenForms(0)
        End If
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim partsList As New PartsListForm()
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim doNotCloneData As Boolean = projectService.DoNotCloneData
        Try
            Using New Pastime(translator.Translate("Calculating…"), False)
                partsList._simple = simple
                partsList.Icon = parent.Icon
                partsList.Text = String.Format("{0} - {1}", caption, parent.Text)
                ' Creates the grid's view before binding, so the DataSourceChanged handler finds
                ' gridViewMain ready when the data source is set.
                partsList.grdData.ForceInitialize()
                projectService.DoNotCloneData = True
                Dim visibleItems As List(Of IProductItem) = GetVisibleItems(allItems, projectService)
                Dim projectItem As Model.Projects.ProjectItem = projectService.GetProjectItem()
                ' The row order comes from ProductItemComparer, built from the project's item
                ' list, not from the order of allItems.
                visibleItems.Sort(New ProductItemComparer(projectItem.Items))
                ' Binding raises DataSourceChanged, which adds the attribute columns, fills the
                ' value cache and may set _bJalleDorAssistent. The steps below depend on it having
                ' run.
                partsList.grdData.DataSource = visibleItems
                ' Pins the first column to the left so it stays visible while scrolling
                ' horizontally through the added columns.
                partsList.gridViewMain.Columns(0).Fixed = FixedStyle.Left
                partsList.gridViewMain.BestFitColumns()
                ' Must follow binding, because the JalleDor flag it reads is only set in
                ' DataSourceChanged.
                partsList.JalleDorAssistentGridFormat(partsList.grdData, partsList.gridViewMain)
                Dim workingArea As Rectangle = Screen.FromControl(parent).WorkingArea
                ' Insets the form by 80 pixels on each side of the parent's screen. A 1920 by 1040
                ' working area at 0,0 gives bounds 80, 80, 1760, 880.
                partsList.SetBounds(workingArea.Left + 80, workingArea.Top + 80, workingArea.Width - 160, workingArea.Height - 160)
                partsList.btnExportToExcel.Caption = translator.Translate("Export Excel")
                partsList.btnSearch.Caption = translator.Translate("Search")
                partsList.btnPrint.Caption = translator.Translate("Print")
                ' Kept for btnPrint_ItemClick, which puts it in front of any printing exception
                ' message.
                partsList.ErrorMessage = translator.Translate("Error printing document:")
            End Using
            ' Runs after the Using block, so the Pastime scope has ended before the dialog opens;
            ' the Load handler then runs on showing.
            partsList.ShowDialog(parent)
        Finally
            projectService.DoNotCloneData = doNotCloneData
            partsList.Dispose()
        End Try
        partsList = Nothing
    End Sub

    ''' <summary>
    ''' When the project has a JalleDor wizard and a Path column exists, groups the rows by that
    ''' column.
    ''' </summary>
    Private Sub JalleDorAssistentGridFormat(_gvc As GridControl, _gvm As GridView)
        If _bJalleDorAssistent AndAlso _gvm.Columns("Path") IsNot Nothing Then
            _gvm.Columns("Path").GroupIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid on A4 landscape with margins of 35 hundredths of an inch, showing only the
    ''' print dialog and no page setup dialog. The print fonts, print styles and AutoWidth set here
    ''' stay on gridViewMain afterwards. BestFitColumns also resizes the on-screen columns before
    ''' the document is built.
    ''' </summary>
    Private Sub btnPrint_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrint.ItemClick
        Try
            Using link As New PrintableComponentLink(New PrintingSystem())
                link.Component = grdData
                link.PaperKind = PaperKind.A4
                link.Margins = New System.Drawing.Printing.Margins(35, 35, 35, 35)
                link.Landscape = True
                link.EnablePageDialog = False
                gridViewMain.AppearancePrint.Row.Font = PrintFont
                gridViewMain.AppearancePrint.HeaderPanel.Font = PrintFont
                gridViewMain.OptionsPrint.UsePrintStyles = True
                gridViewMain.OptionsPrint.AutoWidth = False
                gridViewMain.BestFitColumns()
                link.CreateDocument()
                link.PrintDlg()
            End Using
        Catch ex As Exception
            ' Any failure while building or printing is shown with the translated ErrorMessage set
            ' in ShowList, and with the form title as the caption.
            XtraMessageBox.Show(ErrorMessage & VBLang.ControlChars.NewLine & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' FileManager.ExcelExportFile supplies the target; a Nothing result ends the handler without
    ''' exporting.
    ''' </summary>
    Private Sub btnExportToExcel_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExportToExcel.ItemClick
        Try
            Dim exportFile As IO.FileInfo = FileManager.ExcelExportFile()
            If exportFile IsNot Nothing Then
                gridViewMain.OptionsPrint.AutoWidth = False
                gridViewMain.BestFitColumns()
                ' The file extension picks the format. TextExportMode.Value writes the cell values
                ' rather than their display text.
                Select Case exportFile.Extension
                    Case ".xlsx"
                        grdData.ExportToXlsx(exportFile.FullName, New XlsxExportOptions(TextExportMode.Value))
                    Case ".xls"
                        grdData.ExportToXls(exportFile.FullName, New XlsExportOptions(TextExportMode.Value))
                End Select
                ' Opens the written file with the application registered for its file type.
                Process.Start(exportFile.FullName)
            End If
        Catch ex As Exception
            ' Errors from choosing, writing or opening the file are reported under a translated
            ' caption.
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            XtraMessageBox.Show(ex.Message, translator.Translate("File IO Error"), MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Each change of the search bar value shows the find panel and applies the text as its filter,
    ''' so typing filters the rows directly.
    ''' </summary>
    Private Sub btnSearch_EditValueChanged(sender As Object, e As EventArgs) Handles btnSearch.EditValueChanged
        Dim searchText As Object = btnSearch.EditValue
        DirectCast(grdData.DefaultView, GridView).ShowFindPanel()
        DirectCast(grdData.DefaultView, GridView).ApplyFindFilter(searchText.ToString())
        searchText = Nothing
    End Sub

    ''' <summary>
    ''' Computes one cell as a pair: the raw value (Key) and the display text (Value), using the
    ''' attribute that AddColumn stored in the column's Tag. Items without data, columns without an
    ''' attribute, and caught failures return the pair of two empty strings. GetValue turns that
    ''' pair into NaN for numeric columns.
    ''' </summary>
    Private Function GetItemValueInfo(service As IProjectService, productItem As Model.Positions.IData, column As GridColumn) As KeyValuePair(Of Object, String)
        Dim defaultValue As New KeyValuePair(Of Object, String)("", "")
        Dim gridAttribute As GridBrowsableAttributeBase = TryCast(column.Tag, GridBrowsableAttributeBase)
        Dim productData As Model.Positions.IProductData = If(productItem Is Nothing, Nothing, service.GetDataById(Of Model.Positions.IProductData)(productItem.Id))
        If gridAttribute IsNot Nothing AndAlso productItem IsNot Nothing AndAlso productData IsNot Nothing Then
#If PRODUCTGROUP_GENERICADAPTER Then
            ' Generic product columns work as follows. Strategy shows the translated current
            ' strategy name as both value and text. All other columns come from the technical
            ' property whose Guid is the attribute Id. Exceptions are logged, and evaluation
            ' continues with the checks below.
            If TypeOf productData Is GenericProductData AndAlso TypeOf gridAttribute Is GridBrowsableGenericAttribute Then
                Try
                    If gridAttribute.Id = "Strategy" Then
                        Dim strategyName As String = DirectCast(productData, GenericProductData).Business.CurrentStrategyName
                        Dim translatedName As String = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(strategyName)
                        Return New KeyValuePair(Of Object, String)(translatedName, translatedName)
                    End If
                    Return GetInfoByGridAttribute(DirectCast(productData, GenericProductData), DirectCast(gridAttribute, GridBrowsableGenericAttribute))
                Catch ex As Exception
                    Log.Error(ex)
                End Try
            End If
#End If
            ' Reflection columns read the data property that carries the matching attribute Id.
            ' The property is checked to belong to this object's type before GetValue is called.
            If TypeOf gridAttribute Is GridBrowsableAttribute Then
                Dim propertyInfo As Reflection.PropertyInfo = GetPropertyInfoByGridAttribute(productData, DirectCast(gridAttribute, GridBrowsableAttribute))
                If propertyInfo IsNot Nothing AndAlso propertyInfo.DeclaringType.IsInstanceOfType(productData) Then
                    Try
                        Dim value As Object = propertyInfo.GetValue(productData, Nothing)
                        Dim displayValue As String = value?.ToString()
                        ' String columns return the raw value and its ToString unchanged, with no
                        ' rounding.
                        If column.ColumnType = GetType(String) Then
                            Return New KeyValuePair(Of Object, String)(value, displayValue)
                        End If
                        ' Precision is read from the column's attribute, as resolved by AddColumn. Any
                        ' exception in this block, such as a value that is not numeric, is logged and
                        ' the empty default pair is returned.
                        Dim precision As Integer = DirectCast(gridAttribute, GridBrowsableAttribute).Precision
                        ' Example: value 2.34567 with Precision 2 becomes 2.35 for both the cached
                        ' value and its text. A value of Nothing converts through CDbl to 0, so
                        ' the text becomes "0".
                        If Not VBLang.IsNothing(precision) Then
                            value = System.Math.Round(CDbl(value), precision)
                        End If
                        If Not VBLang.IsNothing(precision) Then
                            displayValue = System.Math.Round(CDbl(value), precision).ToString()
                        End If
                        Return New KeyValuePair(Of Object, String)(value, displayValue)
                    Catch ex As Exception
                        Log.Error(ex)
                    End Try
                End If
            End If
        End If
        Return defaultValue
    End Function

    ''' <summary>
    ''' Stores the computed pair for one item and column in _valueItems. It creates the item's inner
    ''' dictionary on first use and overwrites an existing entry, so rerunning it after a rebind
    ''' replaces stale values. The keys are the item Id and the column's AbsoluteIndex, the same
    ''' keys that GetValue and GetDisplayValue read.
    ''' </summary>
    Private Sub InitItem(service As IProjectService, item As Model.Positions.IData, colIndex As Integer)
        Dim valueInfo As KeyValuePair(Of Object, String) = GetItemValueInfo(service, item, gridViewMain.Columns(colIndex))
        Dim columnValues As Dictionary(Of Integer, KeyValuePair(Of Object, String)) = Nothing
        If Not _valueItems.TryGetValue(item.Id, columnValues) Then
            _valueItems.Add(item.Id, New Dictionary(Of Integer, KeyValuePair(Of Object, String))())
        End If
        Dim existingValue As KeyValuePair(Of Object, String) = Nothing
        If Not _valueItems(item.Id).TryGetValue(colIndex, existingValue) Then
            _valueItems(item.Id).Add(colIndex, valueInfo)
        Else
            _valueItems(item.Id)(colIndex) = valueInfo
        End If
    End Sub

    ''' <summary>
    ''' Supplies the value for CustomUnboundColumnData. A string cached for a Decimal or Double
    ''' column, such as the empty default from GetItemValueInfo, is returned as Double.NaN. The
    ''' price columns' NumberFormat shows NaN as the translated "on request". Everything else,
    ''' including Nothing, passes through unchanged.
    ''' </summary>
    Private Function GetValue(id As Guid, column As GridColumn) As Object
        Dim value As Object = GetValue(id, column.AbsoluteIndex)
        Dim result As Object = Nothing
        If TypeOf value Is String And column.ColumnType IsNot GetType(String) Then
            Dim columnType As Type = column.ColumnType
            If columnType = GetType(Decimal) OrElse columnType = GetType(Double) Then
                Return Double.NaN
            End If
        End If
        Return If(result, value)
    End Function

    ''' <summary>
    ''' Returns the raw cached value for an item and column index, or Nothing when there is no
    ''' entry, for example for a row whose data object was not found.
    ''' </summary>
    Private Function GetValue(id As Guid, column As Integer) As Object
        Dim columnValues As Dictionary(Of Integer, KeyValuePair(Of Object, String)) = Nothing
        If _valueItems.TryGetValue(id, columnValues) Then
            Dim valueInfo As KeyValuePair(Of Object, String) = Nothing
            If columnValues.TryGetValue(column, valueInfo) Then
                Return valueInfo.Key
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the cached display text. Nothing means there is no entry, which
    ''' CustomColumnDisplayText takes as leaving the grid's own text in place.
    ''' </summary>
    Private Function GetDisplayValue(id As Guid, column As Integer) As String
        Dim columnValues As Dictionary(Of Integer, KeyValuePair(Of Object, String)) = Nothing
        If _valueItems.TryGetValue(id, columnValues) Then
            Dim valueInfo As KeyValuePair(Of Object, String) = Nothing
            If columnValues.TryGetValue(column, valueInfo) Then
                Return valueInfo.Value
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs on every binding, from ShowList and from RefreshData. It sets the JalleDor flag when
    ''' any wizard item of the project has the wizard name JalleDor. It then collects the data
    ''' objects of the bound rows, skipping rows without one, and rebuilds the columns, cached
    ''' values and price formats.
    ''' </summary>
    Private Sub grdData_DataSourceChanged(sender As Object, e As EventArgs) Handles grdData.DataSourceChanged
        Dim items As IEnumerable(Of IProductItem) = TryCast(gridViewMain.DataSource, IEnumerable(Of IProductItem))
        If items IsNot Nothing Then
            Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim projectItem As Model.Projects.ProjectItem = projectService.GetProjectItem()
            ' The flag is only ever set here and never cleared, so once set it stays set for the
            ' form's lifetime.
            For Each wizardItem As Model.Projects.AbstractItem In projectItem.Items.Where(Function(i) i.TypeCode = Model.Projects.AbstractItem.ItemType.Wizard)
                If projectService.GetDataById(Of Model.Positions.IWizardData)(wizardItem.Id).WizardName = "JalleDor" Then
                    _bJalleDorAssistent = True
                End If
            Next
            Dim dataList As New List(Of Model.Positions.IData)()
            For Each item As IProductItem In items
                Dim data As Model.Positions.IData = projectService.GetDataById(Of Model.Positions.IData)(item.Id)
                If data IsNot Nothing Then
                    dataList.Add(data)
                End If
            Next
            AddAdditionalColumns(dataList)
            ConfigurePriceColumns()
        End If
    End Sub

    ''' <summary>
    ''' When ShowList was called with simple True, only attributes marked Simple are shown. Each
    ''' distinct attribute gets a column, then one cached value per data object, computed with
    ''' DoNotCloneData True and restored afterwards. An attribute whose column already exists reuses
    ''' that column, so repeated bindings refresh the values without adding columns.
    ''' </summary>
    Private Sub AddAdditionalColumns(productDataToBeShown As IEnumerable(Of Model.Positions.IData))
        Dim fields As IEnumerable(Of GridBrowsableAttributeBase) = GetAdditionalFields(productDataToBeShown)
        If _simple Then
            fields = fields.Where(Function(attr) attr.Simple)
        End If
        ' Turns off focus and selection highlighting and always shows group footers. The Sum group
        ' summaries from AddColumn and ConfigurePriceColumns appear in those footers.
        gridViewMain.FocusRectStyle = DrawFocusRectStyle.None
        gridViewMain.OptionsView.GroupFooterShowMode = GroupFooterShowMode.VisibleAlways
        gridViewMain.OptionsSelection.EnableAppearanceFocusedCell = False
        gridViewMain.OptionsSelection.EnableAppearanceFocusedRow = False
        gridViewMain.OptionsSelection.EnableAppearanceHideSelection = False
        ' Applies GridControlExtensions.ApplyAllAttributes to the columns that exist before the
        ' attribute columns are added.
        gridViewMain.Columns.OfType(Of GridColumn)().ToList().ForEach(AddressOf GridControlExtensions.ApplyAllAttributes)
        Dim dataList As List(Of Model.Positions.IData) = productDataToBeShown.ToList()
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim doNotCloneData As Boolean = projectService.DoNotCloneData
        projectService.DoNotCloneData = True
        Try
            ' Order follows ColumnRank from GetAdditionalFields. AddColumn reuses columns that
            ' already exist.
            For Each gridAttribute As GridBrowsableAttributeBase In fields.Distinct()
                Dim columnIndex As Integer = AddColumn(gridAttribute)
                ' Only a non-negative index gets values. For an unknown attribute type, AddColumn
                ' throws rather than returning.
                If columnIndex >= 0 Then
                    For Each data As Model.Positions.IData In dataList
                        InitItem(projectService, data, columnIndex)
                    Next
                End If
            Next
        Finally
            projectService.DoNotCloneData = doNotCloneData
        End Try
    End Sub

    ''' <summary>
    ''' Sets the thread culture from the units settings and the price list, then formats the price
    ''' columns, matched by field name regardless of case. All three columns are hidden unless
    ''' DoGetPrices(False) returns True.
    ''' </summary>
    Private Sub ConfigurePriceColumns()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim showPrices As Boolean = _priceService.DoGetPrices(False)
        Dim unitsSettings As SettingsUnitsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing)
        ' The price list's company country wins. The units settings country is used when there is
        ' no price service, no price list, or no country on it.
        Dim country As String = If(_priceService?.CurrentPriceList?.CompanyCountryIso2Letter, unitsSettings.CountryObject.Iso2LetterCode)
        Dim culture As Globalization.CultureInfo
        Try
            culture = New Globalization.CultureInfo(String.Format("{0}-{1}", unitsSettings.TwoLetterISOLanguageName, country))
        Catch ex As Globalization.CultureNotFoundException
            ' A language and country that form no known culture ("en-DE" under Mono) take the
            ' number and currency format of a culture of the country.
            culture = Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures).First(Function(c) c.Name.EndsWith("-" & country))
        End Try
        ' The configured separator replaces both decimal separators, so a price is written with
        ' that separator in both number and currency formats.
        culture.NumberFormat.NumberDecimalSeparator = unitsSettings.Separator
        culture.NumberFormat.CurrencyDecimalSeparator = unitsSettings.Separator
        ' This changes the culture of the whole UI thread, not just this grid, until Closed
        ' restores _currentCulture. The combined name is, for example, "de" and "AT" giving "de-AT".
        Threading.Thread.CurrentThread.CurrentCulture = culture
        ' The clone gets "on request" as its NaN symbol, so NaN cells in these columns read as
        ' that text. The thread culture's own NaN symbol stays unchanged.
        Dim numberFormat As Globalization.NumberFormatInfo = DirectCast(culture.NumberFormat.Clone(), Globalization.NumberFormatInfo)
        numberFormat.NaNSymbol = translator.Translate("on request")
        For Each column As GridColumn In gridViewMain.Columns
            ' For example, a price list currency of EUR gives " [EUR]". The Contains check stops
            ' the suffix from being appended again on each rebind.
            Dim currencySuffix As String = String.Format(" [{0}]", _priceService?.CurrentPriceList?.CurrencyIso)
            Select Case column.FieldName.ToUpperInvariant()
                Case "TOTAL UNIT PRICE"
                    If Not column.Caption.Contains(currencySuffix) Then
                        column.Caption &= currencySuffix
                    End If
                    column.Visible = showPrices
                    column.DisplayFormat.Format = numberFormat
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    column.DisplayFormat.FormatString = "c2"
                    ' Custom sort mode hands the ordering of this column to
                    ' GridView1_CustomColumnSort.
                    column.SortMode = ColumnSortMode.Custom
                Case "TOTAL PRICE"
                    If Not column.Caption.Contains(currencySuffix) Then
                        column.Caption &= currencySuffix
                    End If
                    column.Visible = showPrices
                    column.DisplayFormat.Format = numberFormat
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    column.DisplayFormat.FormatString = "c2"
                    ' A Sum group summary is added only if none with this column and format
                    ' exists, so rebinding does not stack duplicates.
                    If Not DirectCast(column.View, GridView).GroupSummary.OfType(Of GridGroupSummaryItem)().Any(Function(s) s.ShowInGroupColumnFooter Is column AndAlso s.DisplayFormat = "{0:c2}") Then
                        DirectCast(column.View, GridView).GroupSummary.Add(New GridGroupSummaryItem(DevExpress.Data.SummaryItemType.Sum, column.FieldName, column, "{0:c2}"))
                    End If
                Case "PRICE GROUP"
                    column.Visible = showPrices
                    column.DisplayFormat.Format = numberFormat
                    column.SortMode = ColumnSortMode.Custom
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Collects the column attributes for the given data. It first refreshes each product's price
    ''' list and group, logging failures per item so one bad price does not stop the rest. It then
    ''' adds generic-product fields, and finally reflected GridBrowsableAttribute fields whose Id is
    ''' not yet in the list. The result is ordered by ColumnRank; OrderBy is stable, so equal ranks
    ''' keep this discovery order.
    ''' </summary>
    Private Shared Function GetAdditionalFields(productDataToBeShown As IEnumerable(Of Model.Positions.IData)) As IEnumerable(Of GridBrowsableAttributeBase)
        Dim fields As New List(Of GridBrowsableAttributeBase)()
        For Each data As Model.Positions.IData In productDataToBeShown
            Try
                Dim productData As Model.Positions.IProductData = TryCast(data, Model.Positions.IProductData)
                If productData IsNot Nothing AndAlso productData.Price IsNot Nothing Then
                    productData.Price.UpdatePriceListAndGroup()
                End If
            Catch ex As Exception
                Log.Error(ex)
            End Try
        Next
        For Each data As Model.Positions.IData In productDataToBeShown
#If PRODUCTGROUP_GENERICADAPTER Then
            ' Each generic product contributes a Strategy field plus one numeric field per
            ' technical property relevant to the parts list (input, output and acoustic), keyed by
            ' the property's Guid as text. Several products yield repeated fields, which AddColumn
            ' folds into one column by Id.
            If TypeOf data Is GenericProductData Then
                Dim product As IProduct = DirectCast(data, GenericProductData).Business
                If product IsNot Nothing Then
                    Dim strategyAttribute As New GridBrowsableGenericAttribute("Strategy")
                    strategyAttribute.AllowSummary = False
                    strategyAttribute.ColumnName = strategyAttribute.Id
                    strategyAttribute.DisplayName = "Strategy"
                    strategyAttribute.FieldName = "Strategy"
                    strategyAttribute.FormatType = CYSADEX.Core.Attributes.FormatType.Custom
                    strategyAttribute.State = ComponentModel.EditorBrowsableState.Always
                    strategyAttribute.Type = GetType(String)
                    strategyAttribute.Unit = String.Empty
                    fields.Add(strategyAttribute)
                    Dim technicalProperties As New List(Of ITechnicalProperty)()
                    technicalProperties.AddRange(product.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.PartsList))
                    technicalProperties.AddRange(product.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.PartsList))
                    technicalProperties.AddRange(product.GetRelevantTechnicalPropertiesOutputAcoustic(TechnicalPropertyRelevance.PartsList))
                    For Each technicalProperty As ITechnicalProperty In technicalProperties
                        Dim propertyAttribute As New GridBrowsableGenericAttribute(technicalProperty.Id.ToString())
                        propertyAttribute.AllowSummary = False
                        propertyAttribute.ColumnName = propertyAttribute.Id
                        propertyAttribute.DisplayName = technicalProperty.Name
                        propertyAttribute.FieldName = technicalProperty.Name
                        propertyAttribute.FormatType = CYSADEX.Core.Attributes.FormatType.Numeric
                        propertyAttribute.State = ComponentModel.EditorBrowsableState.Always
                        propertyAttribute.Type = GetType(Double)
                        propertyAttribute.Unit = technicalProperty.DisplayUnit
                        fields.Add(propertyAttribute)
                    Next
                End If
            End If
#End If
        Next
        ' Scans every property of every data object's runtime type, so a type shared by many rows
        ' is scanned repeatedly. Only the first attribute seen for an Id is kept, and its
        ' FieldName is set to the property name.
        Dim properties As List(Of Reflection.PropertyInfo) = productDataToBeShown.SelectMany(Function(x) x.GetType().GetProperties()).ToList()
        For Each propertyInfo As Reflection.PropertyInfo In properties
            Dim propertyName As String = propertyInfo.Name
            Dim gridAttributes As IEnumerable(Of GridBrowsableAttribute) = propertyInfo.GetCustomAttributes(True).OfType(Of GridBrowsableAttribute)()
            For Each gridAttribute As GridBrowsableAttribute In gridAttributes
                Dim attributeId As String = gridAttribute.Id
                If Not fields.Any(Function(att) att.Id = attributeId) Then
                    gridAttribute.FieldName = propertyName
                    fields.Add(gridAttribute)
                End If
            Next
        Next
        Return fields.OrderBy(Function(attr) attr.ColumnRank).ToList()
    End Function

    ''' <summary>
    ''' Returns the AbsoluteIndex of the column for an attribute, creating the column when needed.
    ''' Only the exact types GridBrowsableAttribute and GridBrowsableGenericAttribute are accepted;
    ''' any other type, subclasses included, throws InvalidOperationException. A new column's
    ''' FieldName is the attribute Id, and the attribute is kept in Tag for the value and display
    ''' handlers.
    ''' </summary>
    Private Function AddColumn(gridAttribute As GridBrowsableAttributeBase) As Integer
        Dim id As String = gridAttribute.Id
        Dim column As GridColumn
        Dim attributeType As Type = gridAttribute.GetType()
        If attributeType = GetType(GridBrowsableAttribute) Then
            ' An existing column is found by a FieldName equal to the Id and returned unchanged,
            ' caption and format included.
            Dim existingIndex As Integer = ContainsGridAttributeId(id)
            If existingIndex <> -1 Then
                Return existingIndex
            End If
            Dim browsableAttribute As GridBrowsableAttribute = DirectCast(gridAttribute, GridBrowsableAttribute)
            column = gridViewMain.Columns.AddField(gridAttribute.Id)
            ' Setting VisibleIndex to the column count places the new column after all existing
            ' ones.
            column.VisibleIndex = gridViewMain.Columns.Count
            column.Caption = GetDisplayAndUnitName(browsableAttribute)
            column.DisplayFormat.FormatType = Conversions.ConvertEnums(Of CYSADEX.Core.Attributes.FormatType, DevExpress.Utils.FormatType)(gridAttribute.FormatType)
            If column.FieldName = "Total Unit Price" OrElse column.FieldName = "Total price" Then
                column.FilterMode = ColumnFilterMode.DisplayText
            End If
            ' Precision -1 means the precision is taken from the unit. It is replaced by the
            ' precision for the attribute's DisplayUnit in the configured system of units. The new
            ' value is written back to the attribute before GetFormatString is called below and
            ' before GetItemValueInfo rounds with it.
            If browsableAttribute.Precision = -1 Then
                Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
                Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
                Dim displayUnit As clsUnits.eUnit = browsableAttribute.DisplayUnit
                DirectCast(gridAttribute, GridBrowsableAttribute).Precision = units.Precision(displayUnit)
            End If
            column.DisplayFormat.FormatString = "{0:" & browsableAttribute.GetFormatString() & "}"
        ElseIf attributeType = GetType(GridBrowsableGenericAttribute) Then
            ' An existing generic column returns its existing index, so on a rebind its cached
            ' values are refilled, as for GridBrowsableAttribute columns.
            If ContainsGridGenericAttributeId(DirectCast(gridAttribute, GridBrowsableGenericAttribute)) Then
                ' Finds the AbsoluteIndex of the existing column whose Tag is a generic attribute
                ' with the same Id.
                Return gridViewMain.Columns.FirstOrDefault(Function(c) c.Tag IsNot Nothing AndAlso c.Tag.GetType().Equals(GetType(GridBrowsableGenericAttribute)) AndAlso DirectCast(c.Tag, GridBrowsableGenericAttribute).Id = id).AbsoluteIndex
            End If
            Dim genericAttribute As GridBrowsableGenericAttribute = DirectCast(gridAttribute, GridBrowsableGenericAttribute)
            column = gridViewMain.Columns.AddField(gridAttribute.Id)
            column.VisibleIndex = gridViewMain.Columns.Count
            column.Caption = GetDisplayAndUnitName(genericAttribute)
            column.DisplayFormat.FormatType = Conversions.ConvertEnums(Of CYSADEX.Core.Attributes.FormatType, DevExpress.Utils.FormatType)(gridAttribute.FormatType)
            ' Numeric generic columns show whole numbers ("n0"), for example 12.6 as 13; other
            ' types get no format string.
            column.DisplayFormat.FormatString = If(column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric, "n0", String.Empty)
            If genericAttribute.Type Is GetType(String) Then
                column.FilterMode = ColumnFilterMode.DisplayText
                column.UnboundType = DevExpress.Data.UnboundColumnType.String
            End If
        Else
            Throw New InvalidOperationException()
        End If
        ' Summable columns get a Sum in the footer and in each group footer, both using the
        ' column's format string.
        If gridAttribute.AllowSummary Then
            column.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            column.SummaryItem.DisplayFormat = column.DisplayFormat.FormatString
            gridViewMain.GroupSummary.Add(New GridGroupSummaryItem(DevExpress.Data.SummaryItemType.Sum, gridAttribute.FieldName, column, column.DisplayFormat.FormatString))
        End If
        ' Sets the unbound type from the attribute's Type. For string generic columns this repeats
        ' the String type set above.
        column.UnboundType = GetUnboundType(gridAttribute)
        column.OptionsColumn.AllowEdit = False
        column.Tag = gridAttribute
        column.Visible = True
        Return column.AbsoluteIndex
    End Function

    ''' <summary>
    ''' Returns the index of the first column whose FieldName equals the Id exactly, or -1 when
    ''' there is none.
    ''' </summary>
    Private Function ContainsGridAttributeId(id As String) As Integer
        Dim column As GridColumn = gridViewMain.Columns.FirstOrDefault(Function(c) c.FieldName = id)
        If column Is Nothing Then
            Return -1
        Else
            Return gridViewMain.Columns.IndexOf(column)
        End If
    End Function

    ''' <summary>
    ''' Returns True when some column's Tag is exactly a GridBrowsableGenericAttribute with the same
    ''' Id. Columns with other tags are ignored.
    ''' </summary>
    Private Function ContainsGridGenericAttributeId(gridAttribute As GridBrowsableGenericAttribute) As Boolean
        For Each column As GridColumn In gridViewMain.Columns
            If column.Tag IsNot Nothing AndAlso column.Tag.GetType().Equals(GetType(GridBrowsableGenericAttribute)) Then
                Dim tagId As String = DirectCast(column.Tag, GridBrowsableGenericAttribute).Id
                If tagId IsNot Nothing AndAlso tagId = gridAttribute.Id Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The caption is the translated DisplayName, a space, and "[unit]" from
    ''' UnitsHelper.ActualUnit. With DisplayUnit -1 the unit part is empty, leaving a trailing
    ''' space. An empty DisplayName is filled from FieldName on the attribute itself.
    ''' </summary>
    Private Shared Function GetDisplayAndUnitName(gridAttribute As GridBrowsableAttribute) As String
        If String.IsNullOrWhiteSpace(gridAttribute.DisplayName) Then
            gridAttribute.DisplayName = gridAttribute.FieldName
        End If
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim unit As String = String.Empty
        If gridAttribute.DisplayUnit <> -1 Then
            unit = String.Format("[{0}]", UnitsHelper.ActualUnit(gridAttribute.DisplayUnit))
        End If
        Return String.Format("{0} {1}", translator.Translate(gridAttribute.DisplayName), unit)
    End Function

    ''' <summary>
    ''' Same caption rule for generic attributes, with the unit taken as plain text. Before
    ''' translation, DisplayName "Pressure" with Unit "Pa" gives "Pressure [Pa]", and an empty Unit
    ''' gives "Pressure ".
    ''' </summary>
    Private Shared Function GetDisplayAndUnitName(gridAttribute As GridBrowsableGenericAttribute) As String
        If String.IsNullOrWhiteSpace(gridAttribute.DisplayName) Then
            gridAttribute.DisplayName = gridAttribute.FieldName
        End If
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim unit As String = If(String.IsNullOrEmpty(gridAttribute.Unit), String.Empty, String.Format("[{0}]", gridAttribute.Unit))
        Return String.Format("{0} {1}", translator.Translate(gridAttribute.DisplayName), unit)
    End Function

    ''' <summary>
    ''' Maps the attribute's Type by its simple name. For example, System.Double gives Decimal, and
    ''' any type not listed, such as Guid, falls back to Object.
    ''' </summary>
    Private Shared Function GetUnboundType(gridAttribute As GridBrowsableAttributeBase) As DevExpress.Data.UnboundColumnType
        Select Case gridAttribute.Type.Name
            Case "Integer", "Int16", "Int32", "Int64"
                Return DevExpress.Data.UnboundColumnType.Integer
            Case "Date", "DateTime"
                Return DevExpress.Data.UnboundColumnType.DateTime
            Case "Single", "Double", "Decimal"
                Return DevExpress.Data.UnboundColumnType.Decimal
            Case "String"
                Return DevExpress.Data.UnboundColumnType.String
            Case "Boolean"
                Return DevExpress.Data.UnboundColumnType.Boolean
            Case Else
                Return DevExpress.Data.UnboundColumnType.Object
        End Select
    End Function

    Private Sub grdData_DoubleClick(sender As Object, e As EventArgs) Handles grdData.DoubleClick
    End Sub

    ''' <summary>
    ''' Refreshes the footer and group sums after any edit. A Quantity edit is written to the row's
    ''' product data and to the project service. It is then copied to each ProductSubItem of the
    ''' row, so parts follow their parent's quantity, and the view reloads its data.
    ''' </summary>
    Private Sub grdViewMain_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridViewMain.CellValueChanged
        gridViewMain.UpdateGroupSummary()
        gridViewMain.UpdateSummary()
        If String.Compare(e.Column.FieldName, "Quantity", True) = 0 Then
            Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim productItem As IProductItem = TryCast(grdData.DefaultView.GetRow(e.RowHandle), IProductItem)
            Dim productData As Model.Positions.IProductData = projectService.GetDataById(Of Model.Positions.IProductData)(productItem.Id)
            If productData IsNot Nothing Then
                productData.Quantity = CInt(e.Value)
                projectService.UpdateQuantity(productItem.Id, CInt(e.Value))
                Dim item As Model.Projects.ProductItem = TryCast(grdData.DefaultView.GetRow(e.RowHandle), Model.Projects.ProductItem)
                If item IsNot Nothing Then
                    For Each subItem As Model.Projects.ProductSubItem In item.Items.OfType(Of Model.Projects.ProductSubItem)()
                        ' Sub-items take item.Quantity from the row object, while UpdateQuantity
                        ' receives the edited value.
                        subItem.ProductQuantity = item.Quantity
                        productData = projectService.GetDataById(Of Model.Positions.IProductData)(subItem.Id)
                        If productData IsNot Nothing Then
                            productData.Quantity = subItem.ProductQuantity
                            projectService.UpdateQuantity(subItem.Id, CInt(e.Value))
                        End If
                    Next
                End If
            End If
            gridViewMain.RefreshData()
        End If
    End Sub

    ''' <summary>
    ''' The search editor's button only opens the find panel; filtering happens in
    ''' btnSearch_EditValueChanged.
    ''' </summary>
    Private Sub txtSearch_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtSearch.ButtonClick
        DirectCast(grdData.DefaultView, GridView).ShowFindPanel()
    End Sub

    ''' <summary>
    ''' Replaces the grid's text for attribute columns with the cached display text. For the two
    ''' price field names, a cached value that is non-zero and not NaN keeps the grid's
    ''' currency-formatted text. Zero, Nothing or NaN shows the translated "on request" instead.
    ''' Rows with no cached text keep the grid's own text.
    ''' </summary>
    Private Sub GridView_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gridViewMain.CustomColumnDisplayText
        If e.ListSourceRowIndex <> Integer.MinValue AndAlso TypeOf e.Column.Tag Is GridBrowsableAttributeBase Then
            ' The list-source index is mapped to a row handle to get the bound IProductItem and
            ' its Id.
            Dim productItem As IProductItem = TryCast(DirectCast(grdData.MainView, GridView).GetRow(e.Column.View.GetRowHandle(e.ListSourceRowIndex)), IProductItem)
            If productItem IsNot Nothing Then
                Dim displayText As String = GetDisplayValue(productItem.Id, e.Column.AbsoluteIndex)
                If displayText IsNot Nothing Then
                    If e.Column.FieldName = "Total Unit Price" OrElse e.Column.FieldName = "Total price" Then
                        If e.ListSourceRowIndex <> Integer.MinValue Then
                            Dim value As Object = GetValue(productItem.Id, e.Column.AbsoluteIndex)
                            If value IsNot Nothing AndAlso Not value.ToString().Equals("0") AndAlso Not Double.IsNaN(CDbl(value)) Then
                                Return
                            End If
                            displayText = _translatingService.Translate("on request")
                        End If
                    End If
                    e.DisplayText = displayText
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Supplies unbound cell values from the cache through the GridColumn overload of GetValue, so
    ''' string placeholders in numeric columns become NaN.
    ''' </summary>
    Private Sub grdViewMain_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles gridViewMain.CustomUnboundColumnData
        If TypeOf e.Column.Tag Is GridBrowsableAttributeBase Then
            Dim productItem As IProductItem = TryCast(e.Row, IProductItem)
            e.Value = GetValue(productItem.Id, e.Column)
        End If
    End Sub

    ''' <summary>
    ''' Editing is allowed only where ProjectTree.AllowsEditingQuantity approves the focused row.
    ''' The attribute columns are already made read-only by AddColumn.
    ''' </summary>
    Private Sub gridViewMain_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles gridViewMain.ShowingEditor
        Dim item As Model.Projects.AbstractItem = TryCast(gridViewMain.GetRow(gridViewMain.FocusedRowHandle), Model.Projects.AbstractItem)
        e.Cancel = Not ProjectTree.AllowsEditingQuantity(item)
    End Sub

    ''' <summary>
    ''' Finds the property of the data object's type whose GridBrowsableAttribute has the same Id.
    ''' For order codes starting with "TAM", only attributes whose Id contains "price", in any case,
    ''' can match; all others return Nothing, so those cells stay empty. Exit For leaves only the
    ''' inner loop, so a later property with the same Id replaces an earlier match.
    ''' </summary>
    Private Shared Function GetPropertyInfoByGridAttribute(dataObject As Model.Positions.IProductData, gridAttribute As GridBrowsableAttribute) As Reflection.PropertyInfo
        Dim result As Reflection.PropertyInfo = Nothing
        Dim browsableProperties As IEnumerable(Of Reflection.PropertyInfo) = dataObject.GetType().GetProperties().Where(Function(p) AttributeExtensions.HasAttribute(Of GridBrowsableAttribute)(p))
        For Each propertyInfo As Reflection.PropertyInfo In browsableProperties
            For Each attribute As Object In propertyInfo.GetCustomAttributes(GetType(GridBrowsableAttribute), True)
                If dataObject.OrderCodePresentation IsNot Nothing AndAlso dataObject.OrderCodePresentation.StartsWith("TAM") AndAlso Not gridAttribute.Id.ToLowerInvariant().Contains("price") Then
                    Return Nothing
                End If
                If TryCast(attribute, GridBrowsableAttribute).Id = gridAttribute.Id Then
                    result = propertyInfo
                    Exit For
                End If
            Next
        Next
        Return result
    End Function

#If PRODUCTGROUP_GENERICADAPTER Then
    ''' <summary>
    ''' Builds the value pair for a generic technical-property column. When the property is relevant
    ''' to the parts list and not NaN, the pair is its Value and DisplayValue; otherwise it is
    ''' Nothing with empty text. A missing property gives the same empty pair. An Id that is not a
    ''' Guid throws from Guid.Parse, which GetItemValueInfo logs.
    ''' </summary>
    Private Shared Function GetInfoByGridAttribute(dataObject As GenericProductData, gridAttribute As GridBrowsableGenericAttribute) As KeyValuePair(Of Object, String)
        Dim technicalProperty As ITechnicalProperty = Nothing
        If Not dataObject.Business.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(gridAttribute.Id), technicalProperty) Then
            Return New KeyValuePair(Of Object, String)(Nothing, String.Empty)
        End If
        If TechnicalPropertyRelevanceHelper.IsRelevant(technicalProperty.Relevance, TechnicalPropertyRelevance.PartsList) AndAlso Not Double.IsNaN(technicalProperty.Value) Then
            Return New KeyValuePair(Of Object, String)(technicalProperty.Value, technicalProperty.DisplayValue)
        Else
            Return New KeyValuePair(Of Object, String)(Nothing, String.Empty)
        End If
    End Function

    ''' <summary>
    ''' Returns the string form of the technical property's value under the same relevance and NaN
    ''' rule. The dictionary indexer throws when the Id is not present.
    ''' </summary>
    Private Shared Function GetPropertyInfoByGridAttribute(dataObject As GenericProductData, gridAttribute As GridBrowsableGenericAttribute) As String
        Dim technicalProperty As ITechnicalProperty = dataObject.Business.TechnicalPropertiesByIdDict(Guid.Parse(gridAttribute.Id))
        If TechnicalPropertyRelevanceHelper.IsRelevant(technicalProperty.Relevance, TechnicalPropertyRelevance.PartsList) AndAlso Not Double.IsNaN(technicalProperty.Value) Then
            Return technicalProperty.Value.ToString()
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Display-text counterpart of the function above, returning DisplayValue under the same rule.
    ''' </summary>
    Private Shared Function GetPropertyDisplayInfoByGridAttribute(dataObject As GenericProductData, gridAttribute As GridBrowsableGenericAttribute) As String
        Dim technicalProperty As ITechnicalProperty = dataObject.Business.TechnicalPropertiesByIdDict(Guid.Parse(gridAttribute.Id))
        If TechnicalPropertyRelevanceHelper.IsRelevant(technicalProperty.Relevance, TechnicalPropertyRelevance.PartsList) AndAlso Not Double.IsNaN(technicalProperty.Value) Then
            Return technicalProperty.DisplayValue
        Else
            Return String.Empty
        End If
    End Function
#End If

    ''' <summary>
    ''' Receives failures from price updates and cell evaluation, which are logged rather than shown
    ''' to the user.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = LogManager.GetLogger(GetType(PartsListForm).FullName)
    Private Shared ReadOnly LogType As String = "PartsListForm"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.


        InitializeComponent()

        ' Outside the development environment, the price service is resolved and, since the field
        ' is WithEvents, its PricesChanged is wired to PriceChanged. In the development
        ' environment the field stays Nothing.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            _priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        End If

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Set by ShowList before binding and read by AddAdditionalColumns.
    ''' </summary>
    Private _simple As Boolean = False
    Private ErrorMessage As String = String.Empty

    ''' <summary>
    ''' True if the active wizard is JalleDorAssistent
    ''' </summary>
    ''' <remarks></remarks>
    Private _bJalleDorAssistent As Boolean = False

    ''' <summary>
    ''' Shared by all instances and applied to rows and headers when printing.
    ''' </summary>
    Private Shared ReadOnly PrintFont As New Font("Tahoma", 8)

    Private ReadOnly _translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

    Friend WithEvents _priceService As IPriceService
    ''' <summary>
    ''' Cache of computed cells, mapping item Id to column AbsoluteIndex to (raw value, display
    ''' text). It is filled in DataSourceChanged, read by the unbound-data and display-text
    ''' handlers, and cleared on closing.
    ''' </summary>
    Private ReadOnly _valueItems As New Dictionary(Of Guid, Dictionary(Of Integer, KeyValuePair(Of Object, String)))
    ''' <summary>
    ''' Captured when the form is constructed, before ConfigurePriceColumns replaces the thread
    ''' culture, so that Closed can put the original back.
    ''' </summary>
    Private _currentCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' Runs when ShowDialog shows the form, after ShowList has bound the grid. The PriceRefresher
    ''' is disposed right after its attempt to update the project prices.
    ''' </summary>
    Private Sub PartsListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Using refresher As New PriceRefresher()
            refresher.TryUpdateProjectPrices(Nothing)
        End Using
    End Sub

    ''' <summary>
    ''' Acts only for the two price columns when their type is Double. It compares the two rows'
    ''' field values from the DataView source as Double and marks the sort handled; other cases are
    ''' left to the grid's own comparison.
    ''' </summary>
    Private Sub GridView1_CustomColumnSort(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnSortEventArgs) Handles gridViewMain.CustomColumnSort
        If String.Compare(e.Column.FieldName, "Total Unit price", True) = 0 OrElse String.Compare(e.Column.FieldName, "Total price", True) = 0 Then
            If e.Column.ColumnType Is GetType(Double) Then
                Dim view As DataView = TryCast(gridViewMain.DataSource, DataView)
                Dim dr1 As DataRowView = view(e.ListSourceRowIndex1)
                Dim dr2 As DataRowView = view(e.ListSourceRowIndex2)
                e.Handled = True
                e.Result = CDbl(dr1(e.Column.FieldName)).CompareTo(CDbl(dr2(e.Column.FieldName)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies new prices into the shown rows' product data, then rebinds the grid on the UI thread.
    ''' Only rows with an order code are matched. The key is the order code string with the parent
    ''' series and parent order code, and rows whose key is absent keep their price.
    ''' </summary>
    Public Sub PriceChanged(prices As IDictionary(Of PriceKey, IPrice), id As String) Handles _priceService.PricesChanged
        If gridViewMain.DataSource IsNot Nothing Then
            Dim proj = ServiceLocator.Current.GetInstance(Of IProjectService)

            For Each item As IProductItem In DirectCast(gridViewMain.DataSource, List(Of IProductItem))

                Dim productData = proj.GetDataById(Of Model.Positions.IProductData)(item.Id)
                If productData IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(productData.OrderCodePresentation) Then
                    Dim ordercodeString As String = PriceRefresher.GetOrdercodeAsString(productData)
                    If Not String.IsNullOrWhiteSpace(ordercodeString) Then
                        Dim key = New PriceKey(ordercodeString,
                                               productData.Code.ParentSeries,
                                               productData.Code.ParentOrdercode)
                        If prices.ContainsKey(key) Then
                            Dim dataById = proj.GetDataById(Of Model.Positions.IProductData)(item.Id)
                            dataById.Price = prices(key)
                        End If
                    End If
                End If
            Next

            ' The price service may call from another thread. Invoke runs the rebind on the form's
            ' thread and waits for it to finish.
            If InvokeRequired Then
                Invoke(New Action(Of IProjectService)(Sub(service As IProjectService)
                                                          RefreshData(service)
                                                      End Sub), proj)
            Else
                RefreshData(proj)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebinding raises DataSourceChanged again, which recomputes the cached values with the new
    ''' prices and re-applies the price formats.
    ''' </summary>
    Private Sub RefreshData(proj As IProjectService)
        Me.grdData.ForceInitialize()
        ' Rebinding uses a new list of the rows currently shown, in their current order, so the
        ' grid keeps the items passed to ShowList.
        Me.grdData.DataSource = GetVisibleItems(DirectCast(Me.gridViewMain.DataSource, List(Of IProductItem)), proj)
        Me.gridViewMain.RefreshData()
    End Sub

    ''' <summary>
    ''' Undoes the thread culture change made in ConfigurePriceColumns.
    ''' </summary>
    Private Sub PartsListForm_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Threading.Thread.CurrentThread.CurrentCulture = _currentCulture
    End Sub
End Class
End Namespace
