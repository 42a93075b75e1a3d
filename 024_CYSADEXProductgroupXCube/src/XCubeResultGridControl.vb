' Shows X-Cube calculation results in a banded DevExpress grid, with warning and error icons and
' optional prices. Initialize must run after XCubeData is set: it builds the bands and columns,
' sets view options, asks for prices and subscribes to the price service. UpdateData then turns
' each XCubeResult into a row of a DataTable, binds it, and restores the earlier selection. Prices
' arrive asynchronously through OnPricesChanged and are written into the bound rows by order code.
' Focus changes write the chosen result back into XCubeData, but never let a row whose message
' type is "error" become the selection.
Imports CommonServiceLocator
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Productgroup.XCube.Data.Calculator
Imports Tools
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

Public Class XCubeResultGridControl

#Region "Localisation"

    ''' <summary>
    ''' Each key is at once the DataTable column name and the grid column's FieldName, so AddColumns
    ''' and InitializeGridControl must use the same constants for cells to bind. MessageKey and
    ''' MessageType are also passed to the translation service as captions of the hidden message
    ''' bands.
    ''' </summary>
    Private Const XCubeTypeKey = "XCubeType"
    Private Const RueckwaermzahlKey = "Rückwärmzahl"
    Private Const AnschlussleistungKey = "Anschlussleistung"
    Private Const AbmessungenKey = "Abmessungen"
    Private Const GewichtKey = "Gewicht"
    Private Const PriceKey = "Preis"
    Private Const MessageKey = "Message"
    Private Const MessageType = "MessageType"

#End Region

#Region "field"

    ''' <summary>
    ''' Task ID sent with every price request. OnPricesChanged ignores any price response whose task
    ''' ID differs from this one, ignoring case.
    ''' </summary>
    Private _priceTaskId As String = String.Empty
    ''' <summary>
    ''' Last price set received, kept so that a DataTable rebuilt by UpdateData can fill its price
    ''' cells at once, before a new response arrives.
    ''' </summary>
    Private _prices As IDictionary(Of PriceKey, IPrice) = New Dictionary(Of PriceKey, IPrice)()

#End Region

#Region "Properties"

    ''' <summary>
    ''' Must be set, with its XCubeResultData, before Initialize. Otherwise the grid is only
    ''' disabled and no columns are built.
    ''' </summary>
    Public Property XCubeData As XCubeData

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised after a focus change has stored a result in CurrentResultSelection, including the
    ''' case where an error row was refused and the earlier selection was kept.
    ''' </summary>
    Public Event XCubeResultSelectionChanged As EventHandler

#End Region

#Region "Public interface"

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Initialize()
        ' Builds the columns before subscribing to the price service, so a price response always
        ' finds the grid already set up.
        InitializeControls()
        AddEventHandler()
    End Sub

    Private Sub InitializeControls()
        ' Without result data there is nothing to lay out, so the grid is disabled and no bands,
        ' options or price request are set up.
        If XCubeData Is Nothing OrElse XCubeData.XCubeResultData Is Nothing Then
            gridControl.Enabled = False
            Return
        End If

        InitializeGridControl()
        SetGridViewOptions()
        UpdatePrices()
    End Sub

    Private Sub InitializeGridControl()
        ' Bands are cleared first, so calling Initialize again rebuilds the layout instead of
        ' adding a second set of bands.
        gridView.Bands.Clear()
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim bandType = gridView.Bands.AddBand(translationService.Translate("TypeXCUBE"))
        Dim bandRückwärmzahl = gridView.Bands.AddBand(translationService.Translate("Thermal efficiency"))
        Dim bandAnschlussleistung = gridView.Bands.AddBand(translationService.Translate("El. power"))
        Dim bandAbmessungen = gridView.Bands.AddBand(translationService.Translate("Dimensions"))
        Dim bandGewicht = gridView.Bands.AddBand(translationService.Translate("Weight"))
        Dim bandMessage = gridView.Bands.AddBand(translationService.Translate(MessageKey))
        Dim bandMessageType = gridView.Bands.AddBand(translationService.Translate(MessageType))

        bandType.Fixed = FixedStyle.Left
        ' The message bands stay hidden. Their columns exist only so the drawing and focus code
        ' can read the message text and type from each row.
        bandMessage.Visible = False
        bandMessageType.Visible = False

        'get Width Band caption
        For Each band As GridBand In gridView.Bands
            Using captionGraphics = gridControl.CreateGraphics()
                ' Minimum width is the measured caption width plus 4 pixels of padding. A caption
                ' measuring 80.6 px gives 84 after CInt rounds it to 81.
                band.MinWidth = CInt(captionGraphics.MeasureString(band.Caption, gridControl.Font).Width) + 4
            End Using
            band.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
        Next

        ' Overrides the measured minimum for the type band, which was set in the loop above.
        bandType.MinWidth = 60

        Dim bandPrice As GridBand = Nothing

        ' The price band is added after the measuring loop, so its width is measured separately
        ' here.
        If CanShowPries() Then
            bandPrice = gridView.Bands.AddBand(translationService.Translate("Price (without Accessories)"))
            Using captionGraphics = gridControl.CreateGraphics()
                bandPrice.MinWidth = CInt(captionGraphics.MeasureString(bandPrice.Caption, gridControl.Font).Width) + 4
            End Using
            bandPrice.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
        End If

        bandType.Name = XCubeTypeKey

        ' Visible indices 1 to 7 fix the column order within the bands. The price column, when
        ' present, takes 9 and so always comes last.
        AddGridColumn(1, XCubeTypeKey, " ").OwnerBand = bandType
        AddGridColumn(2, RueckwaermzahlKey, translationService.Translate("[%]")).OwnerBand = bandRückwärmzahl
        AddGridColumn(3, AnschlussleistungKey, "[kW]").OwnerBand = bandAnschlussleistung
        AddGridColumn(4, AbmessungenKey, $"{translationService.Translate("L x T x H")} [mm]").OwnerBand = bandAbmessungen
        AddGridColumn(5, GewichtKey, "[kg]").OwnerBand = bandGewicht
        AddGridColumn(6, MessageKey, " ").OwnerBand = bandMessage
        AddGridColumn(7, MessageType, " ").OwnerBand = bandMessageType

        ' The caption shows the current price list's currency in brackets. The null-conditional
        ' operators leave it as "[]" when no service or price list is available.
        If CanShowPries() AndAlso bandPrice IsNot Nothing Then
            Dim currency As String = ServiceLocator.Current.GetInstance(Of IPriceService)()?.CurrentPriceList?.CurrencyIso
            AddGridColumn(9, PriceKey, $"[{currency}]").OwnerBand = bandPrice
        End If

    End Sub

    ''' <summary>
    ''' Images are added in the order info, warning, error, so they sit at indices 0, 1 and 2 of the
    ''' returned collection.
    ''' </summary>
    Public Function GetImageListForMessageColumn() As Images
        Dim collection = New ImageCollection()
        collection.AddImage(My.Resources.info)
        collection.AddImage(My.Resources.Warning18)
        collection.AddImage(My.Resources.AllAnnotations_Error)
        Return collection.Images
    End Function

    Private Function CreateGridBand(gridView As BandedGridView, bandName As String, Optional caption As String = "") As GridBand
        ' A null or blank caption falls back to the band name, and the result is translated before
        ' the band is added.
        If caption Is Nothing Or String.IsNullOrWhiteSpace(caption) Then
            caption = bandName
        End If

        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        caption = translationService.Translate(caption)

        Dim band = gridView.Bands.AddBand(caption)
        band.Name = bandName
        band.OptionsBand.AllowMove = False
        band.OptionsBand.AllowHotTrack = False
        Return band
    End Function

    Private Sub SetGridViewOptions()
        gridView.OptionsCustomization.AllowColumnMoving = False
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

        gridView.OptionsHint.ShowColumnHeaderHints = True

        gridView.OptionsNavigation.UseTabKey = False

        gridView.OptionsView.ColumnAutoWidth = True
        gridView.OptionsView.ShowColumnHeaders = True
        gridView.OptionsView.ShowFilterPanelMode = ShowFilterPanelMode.Never
        gridView.OptionsView.ShowGroupPanel = False
        gridView.OptionsView.ShowIndicator = False
    End Sub

    ''' <summary>
    ''' Every column is read-only, with wrapped, centred header text and right-aligned cells. Name
    ''' and FieldName both equal columnName, which binds the column to the DataTable column of the
    ''' same name.
    ''' </summary>
    Private Function AddGridColumn(visibleIndex As Integer, columnName As String, caption As String) As BandedGridColumn

        Dim column = New BandedGridColumn With {
            .Name = columnName,
            .FieldName = columnName,
            .Caption = caption,
            .VisibleIndex = visibleIndex,
            .Visible = True
        }

        column.OptionsColumn.AllowEdit = False

        column.AppearanceHeader.Options.UseTextOptions = True
        With column.AppearanceHeader.TextOptions
            .WordWrap = WordWrap.Wrap
            .Trimming = Trimming.None
            .VAlignment = VertAlignment.Center
            .HAlignment = HorzAlignment.Center
        End With

        column.AppearanceCell.Options.UseTextOptions = True
        column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far

        gridView.Columns.Add(column)
        Return column
    End Function

    Private Sub CleanResult()
    End Sub

    Private Sub AddEventHandler()
        ' Removing first keeps repeated Initialize calls from subscribing the handlers twice.
        ' RemoveHandler on a handler that was never added has no effect.
        RemoveEventHandler()
        Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        AddHandler priceService.PricesChanged, AddressOf OnPricesChanged
        AddHandler priceService.StateChanged, AddressOf OnPriceStateChanged
    End Sub

    Private Sub RemoveEventHandler()
        Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        RemoveHandler priceService.PricesChanged, AddressOf OnPricesChanged
        RemoveHandler priceService.StateChanged, AddressOf OnPriceStateChanged
    End Sub

    Public Sub UpdateLanguage()

    End Sub

    Public Sub UpdateSystemOfUnits()
    End Sub

    Public Sub UpdatePriceSettings()

    End Sub

    Public Sub UpdateMarketArea()

    End Sub

    ''' <summary>
    ''' With writeToControl False nothing happens beyond the null check. With True the table is
    ''' rebuilt from the current results, bound, and a fresh price request is sent.
    ''' </summary>
    Public Sub UpdateData(writeToControl As Boolean)

        If XCubeData Is Nothing Then
            Return
        End If

        Dim result = XCubeData.XCubeResultData.XCubeResults

        If writeToControl Then
            CleanResult()
            ' Rows are filled from the cached _prices when the table is built. The UpdatePrices
            ' request that follows later overwrites them through OnPricesChanged.
            BindDataSource(CreateDataTable(result))
            UpdatePrices()
        End If

    End Sub

    Private Function CreateDataTable(results As List(Of XCubeResult)) As DataTable
        Dim table = New DataTable("XCubeResults")
        table.Columns.Clear()
        AddColumns(table)
        ToPopulate(table, results)
        Return table
    End Function

    Private Sub AddColumns(table As DataTable)

        Dim columnType = AddColumn(table, XCubeTypeKey, GetType(String))
        AddColumn(table, RueckwaermzahlKey, GetType(Double))
        AddColumn(table, AnschlussleistungKey, GetType(Double))
        AddColumn(table, AbmessungenKey, GetType(String))
        AddColumn(table, GewichtKey, GetType(Double))
        AddColumn(table, MessageKey, GetType(String))
        AddColumn(table, MessageType, GetType(String))


        If CanShowPries() Then
            AddColumn(table, PriceKey, GetType(String))
        End If

        ' XCubeType is the primary key, so two results with the same type make Rows.Add throw a
        ' ConstraintException. SetSelection and the price lookup rely on each type matching one
        ' row.
        table.PrimaryKey = New DataColumn() {columnType}
    End Sub

    Private Shared Function AddColumn(table As DataTable, columnName As String, columnType As Type) As DataColumn
        Dim column = New DataColumn(columnName) With {.DataType = columnType}
        table.Columns.Add(column)
        Return column
    End Function

    Private Sub ToPopulate(table As DataTable, results As List(Of XCubeResult))

        For Each result In results
            Dim row As DataRow = table.NewRow()
            row(XCubeTypeKey) = result.XCubeType.ToString()
            row(RueckwaermzahlKey) = Math.Round(result.Rueckwaermezahl, 1)
            row(AnschlussleistungKey) = Math.Round(result.Anschlussleistung, 2)
            row(AbmessungenKey) = result.Abmessungen
            row(GewichtKey) = Math.Round(result.Gewicht, 2)
            row(MessageKey) = result.Message
            row(MessageType) = result.MessageType
            ' SetRowWarningMessage can rewrite result.Message and result.MessageType. The block
            ' below writes the row's message cells again, so the row holds the text with the
            ' warnings appended rather than the values assigned above.
            SetRowWarningMessage(result, row)

            If Not String.IsNullOrEmpty(result.Message) Then
                ' Marks column 0 and the row as in error with the message text, in addition to the
                ' icon drawn in gridView_CustomDrawCell.
                row.SetColumnError(0, result.Message)
                row.RowError = result.Message
                row(MessageKey) = result.Message
                row(MessageType) = result.MessageType

            End If

            If CanShowPries() Then
                Dim price = GetPriceByXCubeType(result.XCubeType)

                If price IsNot Nothing Then
                    ' Uses the same display-string call as UpdatePrices, so cached prices and
                    ' prices that arrive later are formatted the same way.
                    Dim priceString As String = $"{price.GetPriceDisplayString(PriceType.NetPortoNetPacking, PriceModification.Calculated, False, 1, False)}"
                    row(PriceKey) = priceString
                End If
            End If
            table.Rows.Add(row)
        Next

    End Sub

    Private Sub BindDataSource(table As DataTable)
        ' The earlier selection is read before binding, because binding focuses the first row.
        Dim result As XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection
        gridControl.DataSource = table
        ' Sizes the columns to their content after binding. Without an earlier selection, the row
        ' that binding focused stays focused.
        gridView.BestFitColumns()

        If result IsNot Nothing Then
            SetSelection(result)
        End If

    End Sub

    Private Sub SetSelection(result As XCubeResult)
        Dim selectedType As XCubeType = result.XCubeType

        ' Each row's type string is parsed back into the enum and compared. Setting
        ' FocusedRowHandle raises FocusedRowChanged, which stores the result again and raises
        ' XCubeResultSelectionChanged.
        For i = 0 To gridView.RowCount - 1
            Dim rowView As DataRowView = gridView.GetRow(i)
            Dim resultType As XCubeType = CType(System.Enum.Parse(GetType(XCubeType), rowView.Row(XCubeTypeKey).ToString()), XCubeType)

            If selectedType = resultType Then
                gridView.FocusedRowHandle = i
                Exit Sub
            End If
        Next

    End Sub

#End Region

#Region "Row changed"

    ''' <summary>
    ''' Only the type column gets an icon. Its tooltip text is the row's message, and the icon is
    ''' the error image when the message type is "error" and the warning image otherwise.
    ''' </summary>
    Private Sub gridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gridView.CustomDrawCell
        'Handle of the visualisation of warnings and errors

        Dim message = gridView.GetDataRow(e.RowHandle)(MessageKey).ToString()
        Dim messageTypeValue = gridView.GetDataRow(e.RowHandle)(MessageType).ToString()

        If Not String.IsNullOrEmpty(message) And e.Column.FieldName = XCubeTypeKey Then

            Dim cellViewInfo = CType(e.Cell, GridCellInfo).ViewInfo
            cellViewInfo.ErrorIconText = message
            cellViewInfo.ShowErrorIcon = True
            cellViewInfo.FillBackground = True

            cellViewInfo.ErrorIcon = If(messageTypeValue = "error", My.Resources.AllAnnotations_Error, My.Resources.Warning18)

            ' The cell's view info is recalculated so the icon set above is laid out in this same
            ' drawing pass.
            CType(cellViewInfo, BaseControlViewInfo).CalcViewInfo(e.Graphics)
        End If

    End Sub

    Private Sub OnGridViewFocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gridView.FocusedRowChanged
        Dim rowHandle As Integer = e.FocusedRowHandle
        Dim selectedxCubeResult = GetSelectedXCubeResult(rowHandle)

        If selectedxCubeResult IsNot Nothing Then
            XCubeData.XCubeResultData.CurrentResultSelection = selectedxCubeResult
            RaiseEvent XCubeResultSelectionChanged(Me, e)
        End If
    End Sub

    Private Function GetSelectedXCubeResult(rowHandle As Integer) As XCubeResult

        ' Negative row handles have no data row behind them, so no selection is changed.
        If rowHandle <= -1 Then
            Return Nothing
        End If

        Dim row As DataRow = gridView.GetDataRow(rowHandle)
        If row Is Nothing Then
            Return Nothing
        End If

        ' The result is found by the type in the row, not by row position, so the lookup still
        ' works when the grid is sorted.
        Dim selectedType As Object = System.Enum.Parse(GetType(XCubeType), CStr(row(XCubeTypeKey)))
        Dim cubeResult As XCubeResult = XCubeData.XCubeResultData.XCubeResults.FirstOrDefault(Function(result) result.XCubeType.Equals(selectedType))

        ' An error row is swapped here for the earlier or first valid result before the caller
        ' stores it.
        Return ValidateFocusChange(rowHandle, cubeResult)
    End Function

#End Region

#Region "Price"

    Private Sub UpdatePrices()

        If Not CanShowPries() Then
            Return
        End If

        ' An order code is built for each set of options, and all of them are sent in one request.
        ' The answer comes back later through OnPricesChanged rather than from this call.
        Dim features = XCubeOrderCodeHelper.CreateAll(XCubeData.XCubeOptionsData)
        Dim orderCodeBase As List(Of IOrdercodeBase) = features.ConvertAll(Function(o) CType(New OrdercodeAdapter(o), IOrdercodeBase))
        ServiceLocator.Current.GetInstance(Of IPriceService).GetPrices(orderCodeBase, _priceTaskId)

    End Sub

    Private Sub OnPricesChanged(prices As IDictionary(Of PriceKey, IPrice), taskId As String)

        If String.Compare(taskId, _priceTaskId, StringComparison.InvariantCultureIgnoreCase) <> 0 Then
            Return
        End If

        UpdatePrices(prices)

    End Sub

    Private Sub OnPriceStateChanged(message As String, state As IPriceService.PriceState, taskId As String)

    End Sub

    Private Sub UpdatePrices(prices As IDictionary(Of PriceKey, IPrice))

        ' The dictionary is cached before the table check, so prices that arrive before a table is
        ' bound are still used by the next CreateDataTable.
        _prices = prices
        Dim table As DataTable = CType(gridControl.DataSource, DataTable)
        If table Is Nothing OrElse XCubeData Is Nothing Then
            Return
        End If
        For Each result In XCubeData.XCubeResultData.XCubeResults
            ' The key is built the same way as in GetPriceByXCubeType: the type's integer value
            ' combined with the current options. Results without a matching price keep their old
            ' cell value.
            Dim key As PriceKey = New PriceKey(XCubeOrderCodeHelper.BuildOrderCode(CType(result.XCubeType, Integer), XCubeData.XCubeOptionsData))
            Dim price As IPrice = Nothing
            If prices.TryGetValue(key, price) Then
                Dim enumerableDataRows = table.AsEnumerable().Where(Function(r) r.Field(Of String)(XCubeTypeKey) = result.XCubeType.ToString())
                Dim row As DataRow = enumerableDataRows.Select(Function(r) r).FirstOrDefault()
                If row Is Nothing Then
                    Continue For
                End If
                Dim priceString As String = $"{price.GetPriceDisplayString(PriceType.NetPortoNetPacking, PriceModification.Calculated, False, 1, False)}"
                row.SetField(PriceKey, priceString)
            End If
        Next

        ' The DataSource is set again after the rows are edited, so the grid shows the new price
        ' cells.
        gridControl.DataSource = table
    End Sub

    Private Function CanShowPries() As Boolean
        ' Both the price band and the price column depend on this answer. InitializeGridControl
        ' and AddColumns each ask again, at different times.
        Return ServiceLocator.Current.GetInstance(Of IPriceService).DoGetPrices(False)
    End Function

#End Region

#Region "Handlers"

    Private Function GetPriceByXCubeType(cubeType As XCubeType) As IPrice

        ' With no prices cached yet, price cells are left empty until OnPricesChanged fills them.
        If _prices.Count = 0 Then
            Return Nothing
        End If

        Dim key As PriceKey = New PriceKey(XCubeOrderCodeHelper.BuildOrderCode(CType(cubeType, Integer), XCubeData.XCubeOptionsData))
        Dim price As IPrice = Nothing

        _prices.TryGetValue(key, price)
        Return price

    End Function

    ''' <summary>
    ''' Appends each warning to result.Message as "text " plus a newline. For example, message "A"
    ''' and warning "W1" give "A " + NewLine + "W1 " + NewLine, and a warning whose Id is "error"
    ''' turns the type from "warning" into "error". Because result.Message is changed, a second call
    ''' for the same result would append the warnings again; the check below stops that.
    ''' </summary>
    Private Sub SetRowWarningMessage(ByRef result As XCubeResult, ByRef row As DataRow)
        Dim message As String = String.Empty
        Dim resultMessageType As String = "warning"

        ' Warnings already appended to the message are not appended again.
        If result.Warnings.Count > 0 AndAlso result.Message IsNot Nothing AndAlso
            result.Message.EndsWith(String.Concat(result.Warnings.Select(Function(w) String.Format("{0} {1}", w, Environment.NewLine))), StringComparison.Ordinal) Then
            Return
        End If

        If result.Message IsNot String.Empty Then
            message = String.Format("{0} {1}", result.Message, Environment.NewLine)
        End If

        ' With no warnings, result.Message and MessageType are left unchanged, and so is any
        ' message type set elsewhere.
        If result.Warnings.Count > 0 Then
            For Each warning In result.Warnings
                message = message + String.Format("{0} {1}", warning, Environment.NewLine)

                If warning.Id = "error" Then 'Not the best solution
                    resultMessageType = "error"
                End If

            Next
            result.Message = message
            result.MessageType = resultMessageType

        End If
    End Sub

    ''' <summary>
    ''' For example, a user clicks an error row while result B is selected: focus is moved back to
    ''' B's row and B is returned, so CurrentResultSelection does not change. With no earlier
    ''' selection, the first result whose message type is empty or "warning" is focused instead, or
    ''' Nothing is returned if there is none.
    ''' </summary>
    Private Function ValidateFocusChange(rowHandle As Integer, cubeResult As XCubeResult) As XCubeResult
        'If the Row, the User wants to go to has Errors, it doesn't change the selction
        'Set Selection to the last XCubeResult, that has no Errors, or the First one, if that one has no Errors

        If gridView.GetDataRow(rowHandle)(MessageType).ToString() = "error" Then

            If XCubeData.XCubeResultData.CurrentResultSelection IsNot Nothing Then
                ' SetSelection changes focus from inside the FocusedRowChanged handler, which
                ' raises the handler again for the valid row.
                SetSelection(XCubeData.XCubeResultData.CurrentResultSelection)
                Return XCubeData.XCubeResultData.CurrentResultSelection
            Else
                Dim firstValidResult = XCubeData.XCubeResultData.XCubeResults.FirstOrDefault(Function(r) r.MessageType.Equals("") Or r.MessageType.Equals("warning"))
                If firstValidResult IsNot Nothing Then
                    SetSelection(firstValidResult)
                End If
                Return firstValidResult
            End If

        End If

        Return cubeResult

    End Function

#End Region


End Class
