' Shows a price breakdown for the currently followed position and its chosen accessories in a
' DevExpress grid, together with an editable quantity and a grand total. Notification messages
' drive it: an id change records which position to follow, and a matching data change runs
' SetProductData. SetProductData rebuilds _DataObjects from the position and its accessory groups,
' lays out rows in _GridData through ReInitGridRows, and then either fills them at once in
' UpdatePrices2 or asks the price broker for missing prices. Broker answers arrive through
' PricesAvailable, are matched against _priceTaskId and are filled in on the control's thread.
' Grid handlers tell row kinds apart by their distance from the end of the table, and the
' control's height is derived from the row count.
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions

Imports CYSADEX.Core.Services

Imports System.Drawing

Imports NLog

Imports Tools.Interchange.OrderCode

Namespace Controls.ContentPanels
''' <summary>
''' Row layout built by ReInitGridRows and relied on by every grid handler. Each entry of
''' _DataObjects gets one row holding the object in colDataObject, followed by unlinked rows for
''' each priced attachment or accessory part. After these come two fixed rows: a caption row (second
''' to last) and a quantity/total row (last). Handlers find a row's kind from RowCount minus
''' RowIndex: 1 is the quantity row, 2 is the caption row, and anything larger is a price row.
''' </summary>
Public Class PriceTableControl


#Region "Fields"

    ''' <summary>
    ''' Shared NLog logger; every exception this control catches is logged here and then swallowed.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(PriceTableControl).FullName)


    Private Shared ReadOnly LogType As String = "PriceTableControl"


    ''' <summary>
    ''' Pixel heights summed by CalculatePreferredSize: each grid row adds TABLE_CELL, and the rest
    ''' is added once. With 4 rows the height is 4*19 + 20 + 2*1 + 19 + 2*1 = 119.
    ''' </summary>
    Private Const GROUP_BORDER As Integer = 1

    Private Const GROUP_HEADER As Integer = 19

    Private Const TABLE_BORDER As Integer = 1

    Private Const TABLE_HEADER As Integer = 20

    Private Const TABLE_CELL As Integer = 19

    ''' <summary>
    ''' Applied by GetPriceAsString with CurrentUICulture: 1234.5 becomes "1,234.50" under en-US and
    ''' "1.234,50" under de-DE. FMT_PERCENT has no group separator, so 7.5 becomes "7.50".
    ''' </summary>
    Private Const FMT_PRICE As String = "#,##0.00"

    Private Const FMT_PERCENT As String = "##0.00"


    ''' <summary>
    ''' Declared WithEvents so PricesAvailable is handled; reassigning the field in
    ''' InitializePriceBroker or OnDisposing moves the handler to the new broker or detaches it.
    ''' </summary>
    Protected WithEvents _PriceBroker As IBroker

    ''' <summary>
    ''' Identifies the outstanding broker request; PricesAvailable events whose GuidID differs,
    ''' compared case-insensitively, are ignored. Cleared whenever a broker is created or the
    ''' followed position id changes.
    ''' </summary>
    Private _priceTaskId As String

    Private _priceListAdapter As IPriceListAdapter(Of IProductData)

    ''' <summary>
    ''' Located in Load; WithEvents so SelectedPageChanged can refresh the data when this control's
    ''' tab page becomes visible.
    ''' </summary>
    Private WithEvents _ParentTabControl As DevExpress.XtraTab.XtraTabControl

    Private WithEvents _ParentTabPage As DevExpress.XtraTab.XtraTabPage

    ''' <summary>
    ''' Read in UpdatePrices2 for the CA-2014_CZ label. Other members spell it _MarketArea; VB names
    ''' are case-insensitive, so both spellings refer to this same field.
    ''' </summary>
    Private _marketarea As String = String.Empty

    ''' <summary>
    ''' Stays empty (0,0) until CalculatePreferredSize runs; MaximumSize, MinimumSize and the paint
    ''' handler treat the empty size as "not yet measured".
    ''' </summary>
    Private _PreferredSize As Size = New Size

    Private _MinSize As New Size(0, TABLE_HEADER)

    ''' <summary>
    ''' Holds the main position under key "MAIN" plus one entry per selected accessory, keyed
    ''' "group&gt;&gt;&gt;ordercode#parentSeries#parentOrdercode". Code that needs the main position
    ''' reads the first value, because "MAIN" is added first after each Clear.
    ''' </summary>
    Private _DataObjects As New Dictionary(Of String, IProductData)

    Private _GridData As DataTable

    Private _ShowPrices As Boolean

    ''' <summary>
    ''' Global rebate switch: while True, every price row totals with rebate and its checkbox cannot
    ''' be edited.
    ''' </summary>
    Private _ApplyRebate As Boolean

    Private _ApplySurcharge As Boolean


    ''' <summary>
    ''' Id of the position this control follows; it starts as Guid.Empty and is set by OnIdChanged.
    ''' DataChanged ignores data carrying any other id.
    ''' </summary>
    Private _CurrentPositionIdentifier As Guid = New Guid

#End Region


    ''' <summary>
    ''' Runs only when called through a PriceTableControl reference. Calls through Control or
    ''' IDisposable run the base Dispose instead, which unsubscribes through OnDisposing.
    ''' </summary>
    Public Overloads Sub Dispose()
        RemoveEventHandlers()
        MyBase.Dispose()
    End Sub

#Region "Price Retrieval 2019"


    Private Sub InitializePriceBroker()
        ' The old broker is held until the new one is assigned, so the WithEvents handler has
        ' already moved off it when it is disposed.
        Dim oldBroker As IBroker = Me._PriceBroker
        Me._PriceBroker = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.Prices.IPriceService).GetBroker()
        Me._priceTaskId = String.Empty
        Me._priceListAdapter = New PriceTableControlPriceListAdapter
        If oldBroker IsNot Nothing Then
            CType(oldBroker, IDisposable).Dispose()
        End If
    End Sub


#Region "Retrieve Prices For Multiple Products"

    ''' <summary>
    ''' Clears stale prices, then asks the broker for prices of every given object. A True result
    ''' means the broker answered at once, so the rows are filled immediately; otherwise the answer
    ''' arrives later through PricesAvailable. Null input does nothing, and broker exceptions are
    ''' only logged.
    ''' </summary>
    Public Sub RetrievePricesMissingPricesNew(data As IEnumerable(Of IProductData))
        If data IsNot Nothing Then
            ResetPrices()
            Try
                Dim done As Boolean = _PriceBroker.RequestData(Of IProductData)(data, Me._priceListAdapter, Me._priceTaskId)
                If done Then
                    ' Invoke runs the refill on the control's thread, because UpdatePrices2
                    ' rebuilds the grid rows.
                    Me.Invoke(Sub()
                                  UpdatePrices2()
                              End Sub)
                End If
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Broker notifications may come from another thread, hence the Invoke calls. Only the request
    ''' matching _priceTaskId is processed. GetData copies the prices into the current _DataObjects
    ''' values; if it reports failure, the prices are requested once more after the task id is
    ''' cleared.
    ''' </summary>
    Private Sub _PriceBroker_PricesAvailable(sender As Object, args As PricesAvailableEventArgs) Handles _PriceBroker.PricesAvailable
        If String.Compare(args.GuidID, Me._priceTaskId, True) = 0 Then
            Dim pricedata As IEnumerable(Of IProductData) = _DataObjects.Values
            If pricedata IsNot Nothing Then
                Dim done As Boolean = Me._PriceBroker.GetData(Of IProductData)(pricedata, Me._priceListAdapter)
                If done Then
                    Me.Invoke(Sub()
                                  UpdatePrices2()
                              End Sub)
                Else
                    Me._priceTaskId = String.Empty
                    'already from the importer, get it again?
                    done = _PriceBroker.RequestData(Of IProductData)(pricedata, Me._priceListAdapter, Me._priceTaskId)
                    If done Then
                        Me.Invoke(Sub()
                                      UpdatePrices2()
                                  End Sub)
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Returns the measured size once it is known, and the header-only _MinSize before that. The
    ''' setter ignores assignments, so layout code cannot change the limit. A width of 0 sets no
    ''' width limit in WinForms, so only the height is pinned to _PreferredSize.
    ''' </summary>
    Public Overrides Property MaximumSize As Size
        Get
            If (Me._PreferredSize = New Size) Then
                Return Me._MinSize
            End If
            Return Me._PreferredSize
        End Get
        Set
            ' NOP 
        End Set
    End Property

    ''' <summary>
    ''' Mirrors MaximumSize, so the minimum and maximum height are always equal.
    ''' </summary>
    Public Overrides Property MinimumSize As Size
        Get
            If (Me._PreferredSize = New Size(0, 0)) Then
                Return Me._MinSize
            End If
            Return _PreferredSize
        End Get
        Set
            'NOP
        End Set
    End Property

#Region "Events"

    ''' <summary>
    ''' Reads the market area before the designer setup; all service wiring below is skipped inside
    ''' the design environment.
    ''' </summary>
    Public Sub New()

        Dim settingsservice As Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        Me._MarketArea = settingsservice.GetSettings(Of Settings.Data.SettingsUnitsData)().CountryObject.Marketarea4Country
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeGridData()

        If EnvironmentHelper.InDevelopmentEnvironment Then
        Else
            InitializePriceSettings()
            InitializePriceBroker()

            ' Runs before any rows exist, so isDataAvailable is False and this call only sets the
            ' "unavailable" panel title.
            OnLanguageChanged(Nothing)
            InitializeEventHandlers()

            ' components can be Nothing at this point, so the container is created before the
            ' DisposerComponent is added.
            If components Is Nothing Then
                components = New System.ComponentModel.Container()
            End If
            components.Add(New DisposerComponent(AddressOf OnDisposing))
        End If
    End Sub
#Region "Event registration"

    ''' <summary>
    ''' Subscribes the five message handlers; RemoveEventHandlers undoes this by passing the control
    ''' itself to RemoveSubscriber.
    ''' </summary>
    Private Sub InitializeEventHandlers()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            'NOP
        Else
            Dim notificationservice As INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()

            notificationservice.AddSubscriber(Of DataIdChangedMessage)(AddressOf OnIdChanged)

            notificationservice.AddSubscriber(Of DataChangedMessage)(AddressOf OnDataChanged)

            notificationservice.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)

            notificationservice.AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)

            notificationservice.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChangedChanged)
        End If

    End Sub


    ''' <summary>
    ''' The market area changes the CA-2014_CZ label, so the size is recomputed and
    ''' OnLanguageChanged rebuilds the rows through UpdatePrices2.
    ''' </summary>
    Private Sub OnMarketAreaChangedChanged(message As MarketAreaChangedMessage)
        If EnvironmentHelper.InDevelopmentEnvironment Then
            ' NOP
        Else
            Me._MarketArea = message.MarketArea
            CalculatePreferredSize()
            OnLanguageChanged(Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Sets the panel title and column captions in the current language and currency, then refills
    ''' the rows. When isDataAvailable is False, only the title changes, to the translated "Prices
    ''' (unavailable)". currencyiso can be Nothing through the ?. chain, and String.Format then
    ''' prints an empty unit, as in "UnitPrice []".
    ''' </summary>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        If EnvironmentHelper.InDevelopmentEnvironment Then
            'NOP
        Else
            Dim currencyiso As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.Prices.IPriceService)()?.CurrentPriceList?.CurrencyIso
            Dim TS As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            If Not Me.isDataAvailable() Then
                Me.gcPricePanel.Text = String.Format("{0} ({1})", TS.Translate("Prices"), TS.Translate("unavailable"))
            Else
                Me.gcPricePanel.Text = TS.Translate("Prices")
                Me.colProduct.Caption = TS.Translate("Product")
                Me.colPriceGroup.Caption = TS.Translate("Price group")
                Me.colPriceIncrease.Caption = String.Format("{0} [%]", TS.Translate("Surcharge"))
                Me.colUnitPrice.Caption = String.Format("{0} [{1}]", TS.Translate("UnitPrice"), currencyiso)
                Me.colDiscount.Caption = String.Format("{0} [%]", TS.Translate("Rebate"))
                Me.colAddDiscount.Caption = String.Format("{0} ({1})", TS.Translate("Rebate"), TS.Translate("y/n"))
                Me.colTotalPrice.Caption = String.Format("{0} [{1}]", TS.Translate("Total Unit Price"), currencyiso)
                Me.UpdatePrices2()
                ' isDataAvailable guarantees more than two rows, so Count - 2 is the caption row.
                ' UpdatePrices2 has just rebuilt the rows, and this rewrites that row's captions
                ' in the current language.
                Dim dr As DataRow = Me._GridData.Rows(Me._GridData.Rows.Count - 2)
                dr("colAddDiscount") = TS.Translate("Quantity")
                dr("colTotalPrice") = String.Format("{0} [{1}]", TS.Translate("Total price"), currencyiso)
                Me.gridViewPrices.BestFitColumns()
            End If

            TS = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stores the three switches, then passes resetallprices = True so that every object is
    ''' requested again, not only the stale ones. The size then follows the new row count, and the
    ''' captions are refreshed.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(message As PriceSettingsChangedMessage)
        Me._ShowPrices = message.ShowPrices
        Me._ApplyRebate = message.ApplyRebate
        Me._ApplySurcharge = message.ApplySurcharge
        Me.RetrievePrices(True)
        Me.CalculatePreferredSize()
        Me.OnLanguageChanged(Nothing)
    End Sub

    Private Sub RemoveEventHandlers()
        ' Skipped in the design environment, matching InitializeEventHandlers, which subscribes
        ' nothing there.
        If EnvironmentHelper.InDevelopmentEnvironment Then
        Else
            Dim notificationservice As INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()

            notificationservice.RemoveSubscriber(Me)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Seven text columns whose names equal the grid's field names, plus colDataObject, which links
    ''' a row to its IProductData. Attachment rows, accessory rows and the two trailing rows keep
    ''' DBNull in colDataObject.
    ''' </summary>
    Private Sub InitializeGridData()
        Me._GridData = New DataTable
        Me._GridData.Columns.Add("colProduct")
        Me._GridData.Columns.Add("colPriceGroup")
        Me._GridData.Columns.Add("colPriceIncrease")
        Me._GridData.Columns.Add("colUnitPrice")
        Me._GridData.Columns.Add("colDiscount")
        Me._GridData.Columns.Add("colAddDiscount")
        Me._GridData.Columns.Add("colTotalPrice")
        Me._GridData.Columns.Add("colDataObject", GetType(IProductData))
    End Sub

    ''' <summary>
    ''' SettingsPricesData is fetched separately for each flag; if there is no settings service, all
    ''' three flags stay False.
    ''' </summary>
    Private Sub InitializePriceSettings()
        Dim SS As Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        If SS IsNot Nothing Then
            Me._ShowPrices = SS.GetSettings(Of Settings.Data.SettingsPricesData)().ShowPrices
            Me._ApplyRebate = SS.GetSettings(Of Settings.Data.SettingsPricesData)().ApplyRebate
            Me._ApplySurcharge = SS.GetSettings(Of Settings.Data.SettingsPricesData)().ApplySurcharge
        End If
    End Sub

    ''' <summary>
    ''' Assigning the WithEvents fields hooks SelectedPageChanged of the enclosing tab control. The
    ''' parents are searched on Load, after the control has been placed in its container.
    ''' </summary>
    Private Sub PriceTableControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me._ParentTabPage = Me.GetParent(Of DevExpress.XtraTab.XtraTabPage)()
        Me._ParentTabControl = Me.GetParent(Of DevExpress.XtraTab.XtraTabControl)()

    End Sub


    Private Sub OnDataChanged(message As DataChangedMessage)
        Dim di As IProductData = TryCast(message.Data, IProductData)
        If di IsNot Nothing Then
            DataChanged(di)
        End If
    End Sub

    ''' <summary>
    ''' Applies data only for the followed position id. The main quantity is read before and after
    ''' SetProductData, because RetrieveDataWithSubPositions can carry over a quantity from the
    ''' previous set. If the two differ, a QuantityChangedMessage is published. Example: previous
    ''' main quantity 2, incoming object quantity 5 and no match in the old set, so 5 is published.
    ''' </summary>
    Private Sub DataChanged(dataObject As IProductData)
        If dataObject IsNot Nothing Then
            If dataObject.Id.Equals(Me._CurrentPositionIdentifier) Then
                Dim oldquantity As Integer = dataObject.Quantity
                If (Me._DataObjects IsNot Nothing) AndAlso (Me._DataObjects.Count > 0) Then
                    oldquantity = Me._DataObjects.Values(0).Quantity
                End If
                ' SetProductData touches the grid and the control size, so it runs on the
                ' control's thread.
                If Me.InvokeRequired Then
                    Me.Invoke(Sub() Me.SetProductData(dataObject))
                Else
                    SetProductData(dataObject)
                End If
                Dim newquantity As Integer = dataObject.Quantity
                If (Me._DataObjects IsNot Nothing) AndAlso (Me._DataObjects.Count > 0) Then
                    newquantity = Me._DataObjects.Values(0).Quantity
                End If
                If newquantity <> oldquantity Then
                    CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of QuantityChangedMessage)(New QuantityChangedMessage(newquantity))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only records the new id and clears the request id; the rows are rebuilt when a
    ''' DataChangedMessage for this id arrives.
    ''' </summary>
    Private Sub OnIdChanged(message As DataIdChangedMessage)
        Me._priceTaskId = String.Empty
        Me._CurrentPositionIdentifier = message.DataId
    End Sub

    Private Sub ParentTab_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles _ParentTabControl.SelectedPageChanged
        ' When this control's tab page becomes selected, the current main object goes through
        ' DataChanged again. That rebuilds the rows and fetches prices again if its id is still
        ' the followed one.
        If (e.Page IsNot Nothing) AndAlso e.Page.Equals(Me._ParentTabPage) AndAlso (Me._DataObjects.Count > 0) Then
            DataChanged(Me._DataObjects.Values(0))
        End If
    End Sub

  

#End Region

#Region "Methods"

    ''' <summary>
    ''' Creates a fresh broker first, so answers to earlier requests no longer reach this control.
    ''' Nothing clears both collections. Otherwise objects, rows, prices, captions and size are
    ''' rebuilt in that order, each step reading what the previous one produced.
    ''' </summary>
    Private Sub SetProductData(ByVal dataObject As IProductData)

        Me.InitializePriceBroker()

        If dataObject Is Nothing Then
            Me._DataObjects.Clear()
            Me._GridData.Clear()
        Else
            RetrieveDataWithSubPositions(dataObject)
            RetrievePrices(False)
            Me.OnLanguageChanged(Nothing)
            Me.CalculatePreferredSize()
        End If
    End Sub

    ''' <summary>
    ''' Gives colAddDiscount the checkbox editor only on rows that have a colDiscount value.
    ''' UpdatePrices2 writes colDiscount only on priced rows linked to a data object, so attachment,
    ''' accessory and trailing rows keep the default editor.
    ''' </summary>
    Private Sub GridViewPrices_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs) Handles gridViewPrices.CustomRowCellEdit

        If (e.Column.FieldName = "colAddDiscount") Then
            If Not IsDBNull(Me.gridViewPrices.GetRowCellValue(e.RowHandle, Me.gridViewPrices.Columns("colDiscount"))) Then
                e.RepositoryItem = Me.rchkAddDiscount
            End If
        End If
    End Sub


    ''' <summary>
    ''' Decides by row kind whether the editor may open. On price rows, only the rebate checkbox of
    ''' rows with a discount can be edited, and not while the global rebate applies. The caption row
    ''' is never editable. The quantity row is editable only if AllowsEditingQuantity allows it for
    ''' the main object. Example: with 5 rows, index 3 gives 5 - 3 = 2, the caption row.
    ''' </summary>
    Private Sub GridViewPrices_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles gridViewPrices.ShowingEditor
        Dim dr As DataRow = CType(Me.gridViewPrices.GetFocusedRow, DataRowView).Row
        Dim RowCount As Integer = Me._GridData.Rows.Count
        Dim RowIndex As Integer = Me._GridData.Rows.IndexOf(dr)
        If RowCount - RowIndex > 2 Then
            ' Margin notes 
            e.Cancel = IsDBNull(dr("colDiscount")) OrElse Me._ApplyRebate
        ElseIf RowCount - RowIndex = 2 Then
            ' Total number (Check columns "colAddDiscount" and "colTotalPrice" for a focusable gray field)
            e.Cancel = True
        Else
            e.Cancel = Not Me.AllowsEditingQuantity(Me._DataObjects.Values(0))
        End If
    End Sub

    ''' <summary>
    ''' Handles three cases. A GENERIC_ADAPTER product of type Splitter can be edited only while the
    ''' ERP agent service is activated. An object with an empty id can always be edited. Any other
    ''' object can be edited unless the project service maps its id to a ProductSubItem.
    ''' </summary>
    Private Function AllowsEditingQuantity(ByVal productData As IProductData) As Boolean
        If TypeOf productData Is ProductData.Services.AbstractProductData AndAlso CType(productData, ProductData.Services.AbstractProductData).OrderCode.PlugInName = "GENERIC_ADAPTER" AndAlso CType(productData, ProductData.Services.AbstractProductData).OrderCode.ProductType = "Splitter" Then
            'Kabelsplitter-Model
            Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IErpAgentService)().IsActivated
        ElseIf productData.Id = Guid.Empty Then
            'Kein Projekt-Item in diesem Fall
            Return True
        Else
            Return Not TypeOf CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(productData.Id) Is Model.Projects.ProductSubItem
        End If
    End Function

    ''' <summary>
    ''' Styles the caption row like a header, including the header background image, and
    ''' right-aligns both trailing rows so the captions sit over the totals.
    ''' </summary>
    Private Sub GridViewPrices_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles gridViewPrices.RowCellStyle
        Dim dr As DataRow = Me.gridViewPrices.GetDataRow(e.RowHandle)
        Dim RowCount As Integer = Me._GridData.Rows.Count
        Dim RowIndex As Integer = Me._GridData.Rows.IndexOf(dr)
        If RowCount - RowIndex = 2 Then
            ' Mengenkalkulator Zeile
            e.Appearance.ForeColor = Color.FromArgb(255, 30, 57, 91)
            e.Appearance.BackColor = Color.FromArgb(255, 0, 0, 0)
            e.Appearance.Image = My.Resources.TableHeaderBackground
        End If
        If RowCount - RowIndex <= 2 Then
            e.Appearance.TextOptions.HAlignment = HorzAlignment.Far
            e.Appearance.Options.UseTextOptions = True
        End If
    End Sub

    ''' <summary>
    ''' Draws a top, left and bottom line around each visible cell of the caption row, one pixel
    ''' outside the cell bounds. Skipped until a size has been computed and while no data is shown.
    ''' </summary>
    Private Sub GridPrices_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles gridPrices.Paint
        If (Me._PreferredSize <> New Size) AndAlso Me.isDataAvailable() Then
            Using LinePen As New Pen(Color.FromArgb(255, 132, 157, 189))
                For Each myrect As Rectangle In Me.getCellRectangles()
                    e.Graphics.DrawLine(LinePen, myrect.Left - 1, myrect.Top - 1, myrect.Right, myrect.Top - 1)
                    e.Graphics.DrawLine(LinePen, myrect.Left - 1, myrect.Top, myrect.Left - 1, myrect.Bottom)
                    e.Graphics.DrawLine(LinePen, myrect.Left - 1, myrect.Bottom, myrect.Right, myrect.Bottom)
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Checks only the quantity row: the text must parse as an Integer of at least 0. "3" passes,
    ''' while "-1", "2.5" and "" are rejected.
    ''' </summary>
    Private Sub GridViewPrices_ValidatingEditor(sender As Object, e As BaseContainerValidateEditorEventArgs) Handles gridViewPrices.ValidatingEditor
        Dim dr As DataRowView = CType(Me.gridViewPrices.GetFocusedRow, DataRowView)
        If dr IsNot Nothing Then
            Dim row1 As DataRow = dr.Row
            Dim RowCount As Integer = Me._GridData.Rows.Count
            Dim RowIndex As Integer = Me._GridData.Rows.IndexOf(row1)
            If RowCount - RowIndex = 1 Then
                ' Menge
                Dim value As Integer
                e.Valid = Integer.TryParse(CType(e.Value, String), value) AndAlso value >= 0
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes an edit back to the model and redraws. On a price row the value is the rebate
    ''' checkbox, stored as UseRebateTemporary on that row's object. On the quantity row the new
    ''' quantity goes to every object in _DataObjects, each changed object is marked dirty, and a
    ''' QuantityChangedMessage is sent if any quantity changed. Example: objects at 2 and 2, user
    ''' enters 3: both become 3 and dirty, and 3 is published; entering 2 changes and publishes
    ''' nothing.
    ''' </summary>
    Private Sub gridViewPrices_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridViewPrices.CellValueChanged

        Dim row As DataRow = Me.gridViewPrices.GetDataRow(e.RowHandle)
        Dim RowCount As Integer = Me._GridData.Rows.Count
        Dim RowIndex As Integer = Me._GridData.Rows.IndexOf(row)
        If RowCount - RowIndex > 2 Then ' Margin notes 
            Dim Rabatt As Boolean = CType(e.Value, Boolean)
            CType(row("colDataObject"), IProductData).Price.UseRebateTemporary = Rabatt
            ' UpdatePrices2 rebuilds every row from the objects, so the rebate choice has to be on
            ' the object, not only in the row.
            Me.UpdatePrices2()
            Me.gridPrices.RefreshDataSource()
        ElseIf RowCount - RowIndex = 1 Then ' Menge
            Dim NewQuantity As Integer
            If Integer.TryParse(CType(e.Value, String), NewQuantity) AndAlso NewQuantity >= 0 Then
                Dim published As Boolean = False
                For i As Integer = 0 To Me._DataObjects.Count - 1
                    If Not published Then
                        published = (Me._DataObjects.Values(i).Quantity <> NewQuantity)
                    End If
                    Me._DataObjects.Values(i).IsDirty = Me._DataObjects.Values(i).IsDirty OrElse (Me._DataObjects.Values(i).Quantity <> NewQuantity)
                    Me._DataObjects.Values(i).Quantity = NewQuantity
                Next

                Me.UpdatePrices2()
                Me.gridPrices.RefreshDataSource()

                If published Then
                    CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of QuantityChangedMessage)(New QuantityChangedMessage(NewQuantity))
                    Me.gridPrices.RefreshDataSource()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Replaces the Price of each linked object whose price is missing or stale with a new empty
    ''' Price; if any was replaced, the rows are refilled on the control's thread. Stale means the
    ''' order-code text, parent series or parent order code differs from the object's, or the
    ''' current price list's InternalId differs from Price.Version. The loop stops before the two
    ''' trailing rows and does not run on an empty table.
    ''' </summary>
    Private Sub ResetPrices()
        Dim changedDetected As Boolean = False
        Dim currentPriceList As IPriceList = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.Prices.IPriceService)().CurrentPriceList

        For i As Integer = 0 To Me._GridData.Rows.Count - 3 ' Margin notes & Gesamtsumme(n) sind keine IProductData-Objekte
            Dim ro As DataRow = Me._GridData.Rows(i)
            If Not IsDBNull(ro("colDataObject")) Then

                Dim dataObject As IProductData = CType(ro("colDataObject"), IProductData)
                If dataObject.Price Is Nothing _
                    OrElse dataObject.OrderCodePresentation <> dataObject.Price.OrdercodeText _
                    OrElse dataObject.Code.ParentSeries <> dataObject.Price.ParentSeries _
                    OrElse dataObject.Code.ParentOrdercode <> dataObject.Price.ParentOrdercode _
                    OrElse ((currentPriceList IsNot Nothing) AndAlso (currentPriceList.InternalId <> dataObject.Price.Version)) Then

                    dataObject.Price = New ProductData.Price()
                    changedDetected = True
                End If
            End If
        Next

        If changedDetected Then
            Me.Invoke(Sub()
                          UpdatePrices2()
                      End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds only the row structure, not the texts. The row order and the NaN tests here must
    ''' match UpdatePrices2, which fills these same rows by stepping its index. When prices are
    ''' hidden the table stays empty, so isDataAvailable becomes False. Example: a main object with
    ''' one attachment and accessories, plus one accessory object without extras, gives 3 + 1 + 2 =
    ''' 6 rows.
    ''' </summary>
    Private Sub ReInitGridRows()
        Dim currencyiso As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.Prices.IPriceService)()?.CurrentPriceList?.CurrencyIso
        Me._GridData.Clear()
        If Me._ShowPrices Then
            ' Arbeitsstand zu Doppeldeutigkeiten 
            ' Problemstellung: Für eine Bestellnummer können mehrere Kundenpreise angezeigt werden (AS1 und AS2 in unserem Beispiel)
            Dim newRow As DataRow
            For Each dataObject As IProductData In Me._DataObjects.Values
                newRow = Me._GridData.NewRow()
                newRow("colDataObject") = dataObject
                Me._GridData.Rows.Add(newRow)
                If dataObject.Price IsNot Nothing Then
                    ' The checkbox shows checked when either this row's own rebate or the global
                    ' rebate applies.
                    newRow("colAddDiscount") = dataObject.Price.UseRebateTemporary OrElse Me._ApplyRebate
                    If dataObject.Price.HasDoubleAttachments Then
                        If Not Double.IsNaN(dataObject.Price.PriceValueAttachements1Only(PriceModification.NoModifications)) Then
                            newRow = Me._GridData.NewRow()
                            Me._GridData.Rows.Add(newRow)
                        End If
                        If Not Double.IsNaN(dataObject.Price.PriceValueAttachements2Only(PriceModification.NoModifications)) Then
                            newRow = Me._GridData.NewRow()
                            Me._GridData.Rows.Add(newRow)
                        End If
                    Else
                        If Not Double.IsNaN(dataObject.Price.PriceValueAttachementsOnly(PriceModification.NoModifications)) Then
                            newRow = Me._GridData.NewRow()
                            Me._GridData.Rows.Add(newRow)
                        End If
                    End If
                    If Not Double.IsNaN(dataObject.Price.PriceValueAccessoriesOnly(PriceModification.NoModifications)) Then
                        newRow = Me._GridData.NewRow()
                        Me._GridData.Rows.Add(newRow)
                    End If

                End If

            Next
            If Me._GridData.Rows.Count > 0 Then
                ' Rows(0) is always a linked row here, since each object's first row carries its
                ' object. Its quantity, from the first object, fills the quantity row.
                Dim di As IProductData = CType(Me._GridData.Rows(0).Item("colDataObject"), IProductData)
                newRow = Me._GridData.NewRow()

                Me._GridData.Rows.Add(newRow)
                newRow = Me._GridData.NewRow()
                newRow("colAddDiscount") = di.Quantity
                Me._GridData.Rows.Add(newRow)
                Dim dr As DataRow = Me._GridData.Rows(Me._GridData.Rows.Count - 2)
                Dim TS As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
                dr("colAddDiscount") = TS.Translate("Quantity")
                dr("colTotalPrice") = String.Format("{0} [{1}]", TS.Translate("Total price"), currencyiso)
                TS = Nothing
                Me.gridViewPrices.BestFitColumns()
            End If
        End If

        ' The data source is reassigned after each rebuild, and the height then follows the new
        ' row count.
        Me.gridPrices.DataSource = Me._GridData
        Me.CalculatePreferredSize()
    End Sub

    ''' <summary>
    ''' Rebuilds the rows, fills the prices or fetches them, and shows the surcharge column only
    ''' while surcharge is applied.
    ''' </summary>
    Private Sub RetrievePrices(Optional ByVal resetallprices As Boolean = False)
        ReInitGridRows()
        UpdatePrices(resetallprices)
        Me.colPriceIncrease.Visible = Me._ApplySurcharge
    End Sub

    ''' <summary>
    ''' Collects the linked objects whose price is missing or stale (the same test as ResetPrices),
    ''' or all of them when resetallprices is True, and passes them to RetrieveMissingPrices. The
    ''' rows are filled here only when nothing is missing; otherwise the broker's answer triggers
    ''' the fill.
    ''' </summary>
    Private Sub UpdatePrices(Optional ByVal resetallprices As Boolean = False)
        If Me.isDataAvailable() Then
            Dim pricelessItems As New List(Of IProductData)
            Dim currentPriceList As IPriceList = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.Prices.IPriceService)().CurrentPriceList


            For i As Integer = 0 To Me._GridData.Rows.Count - 3 ' Margin notes & Gesamtsumme(n) sind keine IProductData-Objekte
                Dim dataObject As IProductData = TryCast(Me._GridData.Rows(i)("colDataObject"), IProductData)
                If dataObject IsNot Nothing Then
                    If TypeOf dataObject Is IProductData Then
                        If resetallprices OrElse dataObject.Price Is Nothing _
                            OrElse dataObject.OrderCodePresentation <> dataObject.Price.OrdercodeText _
                            OrElse dataObject.Code.ParentSeries <> dataObject.Price.ParentSeries _
                            OrElse dataObject.Code.ParentOrdercode <> dataObject.Price.ParentOrdercode _
                            OrElse ((currentPriceList IsNot Nothing) AndAlso (currentPriceList.InternalId <> dataObject.Price.Version)) Then

                            pricelessItems.Add(dataObject)
                        End If
                    End If
                End If

            Next
            RetrieveMissingPrices(pricelessItems)


            If pricelessItems.Count = 0 Then
                Me.UpdatePrices2()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills every row's texts and the grand total. ReInitGridRows runs first so the structure is
    ''' current. Each linked row is then filled, and i is advanced past the attachment and accessory
    ''' rows it fills, in the order ReInitGridRows created them. Exceptions are logged, and the
    ''' table stays as far as it was filled.
    ''' </summary>
    Private Sub UpdatePrices2()
        If Me.isDataAvailable() Then
            Try

                Dim TS As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Dim itemsNeedingNewPrices As New List(Of IProductData)
                Dim SumsummeBottom As Double = 0
                Dim SumsummeTop As Double = 0

                Me.ReInitGridRows()

                For i As Integer = 0 To Me._GridData.Rows.Count - 3 'Summenzeilen ausschließen
                    Dim dr As DataRow = Me._GridData.Rows(i)
                    If (dr IsNot Nothing) Then
                        If (Not dr("colDataObject").Equals(DBNull.Value)) Then ' n.a.
                            Dim di As IProductData = TryCast(dr("colDataObject"), IProductData)
                            If di IsNot Nothing Then
                                Dim TranslationKey1 As String = If(TypeOf di Is IProductConglomeration, di.OrderCodePresentation, di.Code.DisplaySerie)

                                ' The label shows the effective count. Quantity 2 with
                                ' QuantityFactor 3 gives "(x6)", and with factor 0 gives "(x2)".
                                ' Quantity 1 with factor 0 gets no suffix.
                                If (di.Quantity > 1) OrElse (di.Quantity * di.QuantityFactor > 1) Then
                                    TranslationKey1 = If(di.QuantityFactor = 0,
                                                                             String.Format("{0} (x{1})", TranslationKey1, di.Quantity),
                                                                             String.Format("{0} (x{1})", TranslationKey1, di.Quantity * di.QuantityFactor))
                                End If

                                If ((di.Code.Serie = "CA-2014_CZ") And (Not {"Germany", "Switzerland"}.Contains(_marketarea))) Then
                                    TranslationKey1 = "CAH"
                                End If

                                If di.Price IsNot Nothing Then

                                    di.Price.UpdatePriceListAndGroup()

                                    ' Unit prices use pmNoModifications, which is surcharge only
                                    ' when surcharge is enabled. Totals use pmBest, which adds the
                                    ' rebate when the row's own rebate or the global rebate is on:
                                    ' rebate and surcharge give BothModifications, rebate alone
                                    ' gives RebateOnly, surcharge alone gives SurchargeOnly, and
                                    ' neither gives Undefined.
                                    Dim pmNoModifications As PriceModification = If(Me._ApplySurcharge, PriceModification.SurchargeOnly, PriceModification.Undefined)
                                    Dim pmBest As PriceModification = If(di.Price.UseRebateTemporary OrElse Me._ApplyRebate,
                                                                                                             If(Me._ApplySurcharge, PriceModification.BothModifications, PriceModification.RebateOnly),
                                                                                                             If(Me._ApplySurcharge, PriceModification.SurchargeOnly, PriceModification.Undefined))
                                    ' The product total uses the effective count: Quantity 4 with
                                    ' factor 0 prices 4 units, and with factor 2 prices 8.
                                    ' Attachment rows below are priced for a count of 1, and the
                                    ' accessories row for di.Quantity.
                                    Dim QuantityMultiplier As Integer = If(di.QuantityFactor = 0, di.Quantity, di.Quantity * di.QuantityFactor)
                                    ' The "BaseProduct: " prefix appears only when a base-product
                                    ' price exists and the object has no parent order code.
                                    Dim BaseProductText As String = If(Double.IsNaN(di.Price.PriceValueBaseProduct(PriceModification.NoModifications)) _
                                                                       Or (Not String.IsNullOrEmpty(di.Price.ParentOrdercode)), "", TS.Translate("BaseProduct") & ": ")
                                    Dim Preis1 As Double = di.Price.GetPriceValue(PriceType.ProductOnly, pmBest, 1)
                                    Dim PreisGesamt As Double = di.Price.GetPriceValue(PriceType.ProductOnly, pmBest, QuantityMultiplier)
                                    Dim ListenPreisPresentation As Object = Me.GetPriceAsString(di.Price.GetPriceValue(PriceType.ProductOnly, pmNoModifications, 1), FMT_PRICE, TS)

                                    dr("colProduct") = String.Format("{0}{1}", BaseProductText, TS.Translate("OC_Trans_" & TranslationKey1, TranslationKey1))
                                    ' The second argument is True only for the XCC-Comm-Costs
                                    ' series.
                                    dr("colPriceGroup") = di.Price.GetPriceInfoText(False, di.Code.Serie = "XCC-Comm-Costs")
                                    dr("colPriceIncrease") = Me.GetPriceAsString(di.Price.PriceGroupSurchargePercent, FMT_PERCENT, TS)
                                    dr("colUnitPrice") = Me.GetPriceAsString(di.Price.GetPriceValue(PriceType.ProductOnly, pmNoModifications, 1), FMT_PRICE, TS)
                                    dr("colDiscount") = Me.GetPriceAsString(di.Price.PriceGroupRebatePercent, FMT_PERCENT, TS)
                                    dr("colTotalPrice") = Me.GetPriceAsString(PreisGesamt, FMT_PRICE, TS)
                                    ' Product and attachment totals are added to SumsummeTop and
                                    ' the accessories total to SumsummeBottom; the grand total is
                                    ' the sum of both.
                                    SumsummeTop += PreisGesamt

                                    If di.Price.HasDoubleAttachments Then
                                        If Not Double.IsNaN(di.Price.PriceValueAttachements1Only(PriceModification.NoModifications)) Then
                                            ' Moves onto the row ReInitGridRows added for this
                                            ' part, so the For loop continues after it.
                                            i += 1
                                            Preis1 = di.Price.GetPriceValue(PriceType.Attachement1Only, pmBest, 1)
                                            Dim Attachement As String = If(String.IsNullOrWhiteSpace(di.Code.Attachment1), TS.Translate("none"), di.Code.Attachment1)
                                            Me._GridData.Rows(i).Item("colProduct") = String.Format("{0} 1: {1}", TS.Translate("Accessory"), Attachement)
                                            Me._GridData.Rows(i).Item("colPriceGroup") = di.Price.GetPriceInfoText(False, False)
                                            Me._GridData.Rows(i).Item("colPriceIncrease") = Me.GetPriceAsString(di.Price.PriceGroupSurchargePercent, FMT_PERCENT, TS)
                                            Me._GridData.Rows(i).Item("colUnitPrice") = Me.GetPriceAsString(di.Price.GetPriceValue(PriceType.Attachement1Only, pmNoModifications, 1), FMT_PRICE, TS)
                                            Me._GridData.Rows(i).Item("colTotalPrice") = Me.GetPriceAsString(Preis1, FMT_PRICE, TS)
                                            SumsummeTop += Preis1
                                        End If
                                        If Not Double.IsNaN(di.Price.PriceValueAttachements2Only(PriceModification.NoModifications)) Then
                                            i += 1
                                            Preis1 = di.Price.GetPriceValue(PriceType.Attachement2Only, pmBest, 1)
                                            Dim Attachement As String = If(String.IsNullOrWhiteSpace(di.Code.Attachment2), TS.Translate("none"), di.Code.Attachment2)
                                            Me._GridData.Rows(i).Item("colProduct") = String.Format("{0} 2: {1}", TS.Translate("Accessory"), Attachement)
                                            Me._GridData.Rows(i).Item("colPriceGroup") = di.Price.GetPriceInfoText(False, False)
                                            Me._GridData.Rows(i).Item("colPriceIncrease") = Me.GetPriceAsString(di.Price.PriceGroupSurchargePercent, FMT_PERCENT, TS)
                                            Me._GridData.Rows(i).Item("colUnitPrice") = Me.GetPriceAsString(di.Price.GetPriceValue(PriceType.Attachement2Only, pmNoModifications, 1), FMT_PRICE, TS)
                                            Me._GridData.Rows(i).Item("colTotalPrice") = Me.GetPriceAsString(Preis1, FMT_PRICE, TS)
                                            SumsummeTop += Preis1
                                        End If
                                    Else
                                        If Not Double.IsNaN(di.Price.PriceValueAttachementsOnly(PriceModification.NoModifications)) Then
                                            i += 1
                                            Preis1 = di.Price.GetPriceValue(PriceType.AttachementOnly, pmBest, 1)
                                            Dim Attachement As String = If(String.IsNullOrWhiteSpace(di.Code.Attachment1), TS.Translate("none"), di.Code.Attachment1)
                                            If {"EK-JS-2014", "EK-JZ-2014", "EK2-EU-2014"}.Contains(di.Code.Serie) Then
                                                Me._GridData.Rows(i).Item("colProduct") = String.Format("{0} 1: {1}", TS.Translate("Attachment"), Attachement)
                                            Else
                                                Me._GridData.Rows(i).Item("colProduct") = String.Format("{0}: {1}", TS.Translate("Accessory"), Attachement)
                                            End If
                                            Me._GridData.Rows(i).Item("colPriceGroup") = di.Price.GetPriceInfoText(False, False)
                                            Me._GridData.Rows(i).Item("colPriceIncrease") = Me.GetPriceAsString(di.Price.PriceGroupSurchargePercent, FMT_PERCENT, TS)
                                            Me._GridData.Rows(i).Item("colUnitPrice") = Me.GetPriceAsString(di.Price.GetPriceValue(PriceType.AttachementOnly, pmNoModifications, 1), FMT_PRICE, TS)
                                            Me._GridData.Rows(i).Item("colTotalPrice") = Me.GetPriceAsString(Preis1, FMT_PRICE, TS)
                                            SumsummeTop += Preis1
                                        End If
                                    End If
                                    If Not Double.IsNaN(di.Price.PriceValueAccessoriesOnly(PriceModification.NoModifications)) Then
                                        i += 1
                                        Preis1 = di.Price.GetPriceValue(PriceType.AccessoriesOnly, pmBest, di.Quantity)
                                        If {"MKA-2014", "XKA-2014", "RKA-2014", "MKA", "XKA", "RKA"}.Contains(di.Code.Serie) Then
                                            Me._GridData.Rows(i).Item("colProduct") = TS.Translate("mounting material")
                                        ElseIf {"EK-JS-2014", "EK-JZ-2014", "EK2-EU-2014"}.Contains(di.Code.Serie) Then
                                            Me._GridData.Rows(i).Item("colProduct") = TS.Translate("Attachment") & " 2: " & di.Code.Accessory
                                        Else
                                            Me._GridData.Rows(i).Item("colProduct") = TS.Translate("Attachment") & ": " & di.Code.Accessory
                                        End If
                                        Me._GridData.Rows(i).Item("colPriceGroup") = di.Price.GetPriceInfoText(False, False)
                                        Me._GridData.Rows(i).Item("colPriceIncrease") = Me.GetPriceAsString(di.Price.PriceGroupSurchargePercent, FMT_PERCENT, TS)
                                        Me._GridData.Rows(i).Item("colUnitPrice") = Me.GetPriceAsString(di.Price.GetPriceValue(PriceType.AccessoriesOnly, pmNoModifications, 1), FMT_PRICE, TS)
                                        Me._GridData.Rows(i).Item("colTotalPrice") = Me.GetPriceAsString(Preis1, FMT_PRICE, TS)
                                        ' Like SumsummeTop, this is accumulated. The grand
                                        ' total is SumsummeTop + SumsummeBottom.
                                        SumsummeBottom += Preis1
                                    End If

                                Else ' Preis kann nicht ermittelt werden (die SAP-Preise ermitteln !!!)
                                    ' With no Price yet, the row shows the plain label and a
                                    ' loading note, and SumsummeTop becomes NaN. NaN stays NaN
                                    ' through every later addition, so the grand total prints as
                                    ' the translated "on request".
                                    dr("colProduct") = TranslationKey1 ' ProductName.Serie
                                    dr("colPriceGroup") = TS.Translate("PricesLoading")

                                    If TypeOf di Is IProductData Then
                                        itemsNeedingNewPrices.Add(di)
                                    End If
                                    SumsummeTop = Double.NaN
                                End If
                            End If

                        End If
                    End If
                Next

                ' Rows(0) is a linked row whenever data is shown, so the grand total goes into the
                ' last row's colTotalPrice. Example: product 100.00 + attachment 20.00 +
                ' accessories 5.00 gives "125.00".
                If (Not Me._GridData.Rows(0) Is Nothing) Then
                    If (Not Me._GridData.Rows(0).Item("colDataObject").Equals(DBNull.Value)) Then
                        If TypeOf Me._GridData.Rows(0).Item("colDataObject") Is IProductData Then
                            Me._GridData.Rows(Me._GridData.Rows.Count - 1).Item("colTotalPrice") = Me.GetPriceAsString(SumsummeTop + SumsummeBottom, FMT_PRICE, TS)
                        End If
                    End If
                End If

                Me.gridViewPrices.BestFitColumns()


            Catch ex As Exception
                Log.Error(ex)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Takes the screen bounds of each visible column's cell in the caption row (data index Count -
    ''' 2) from the grid's view info; GridPrices_Paint draws its lines from these.
    ''' </summary>
    Private Function getCellRectangles() As Rectangle()
        Dim rowCount As Integer = Me._GridData.Rows.Count
        Dim CellList As New List(Of Rectangle)
        Dim rowhandle As Integer = Me.gridViewPrices.GetRowHandle(rowCount - 2)
        Dim VI As GridViewInfo = CType(Me.gridViewPrices.GetViewInfo, GridViewInfo)
        For Each gcol As GridColumn In Me.gridViewPrices.Columns
            If gcol.Visible Then
                CellList.Add(VI.GetGridCellInfo(rowhandle, gcol).Bounds)
            End If
        Next
        Return CellList.ToArray()
    End Function

    ''' <summary>
    ''' Height is rows * TABLE_CELL plus the table header and borders plus the group header and
    ''' borders; the width stays 0. Example: 6 rows give 114 + 20 + 2 + 19 + 2 = 157. Without data,
    ''' the header-only _MinSize is used. The size goes to this control and, when the direct parent
    ''' is a LayoutControl, to that control too, on the control's thread.
    ''' </summary>
    Private Sub CalculatePreferredSize()
        Try
            If Me.isDataAvailable() Then
                Me._PreferredSize = New Size(0, (Me._GridData.Rows.Count * TABLE_CELL) + TABLE_HEADER + (TABLE_BORDER * 2) + GROUP_HEADER + (GROUP_BORDER * 2))
            Else
                Me._PreferredSize = Me._MinSize
            End If
            If Me.InvokeRequired Then
                Me.Invoke(Sub()
                              Me.Size = Me._PreferredSize
                          End Sub)
            Else
                Me.Size = Me._PreferredSize
            End If

            Dim LayoutControl As DevExpress.XtraLayout.LayoutControl = TryCast(Me.Parent, DevExpress.XtraLayout.LayoutControl)
            If LayoutControl IsNot Nothing Then
                If Me.InvokeRequired Then
                    Me.Invoke(Sub()
                                  LayoutControl.Size = Me._PreferredSize
                              End Sub)
                Else
                    LayoutControl.Size = Me._PreferredSize
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True only when the price service allows prices and the table has more than the two trailing
    ''' rows, so at least one price row exists. Example: one object without extras gives 3 rows and
    ''' True; hidden prices leave 0 rows and False.
    ''' </summary>
    Private Function isDataAvailable() As Boolean
        Dim result As Boolean = False
        If CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.Prices.IPriceService).DoGetPrices Then
            result = (Me._GridData.Rows.Count > 2)
        End If
        Return result
    End Function


    ''' <summary>
    ''' Rebuilds _DataObjects for a new main object. The previous entries with a non-blank order
    ''' code act as a lookup, so quantities chosen earlier carry over. The main object's Price is
    ''' set to Nothing, which makes UpdatePrices request it again. Each valid accessory selection
    ''' outside series XCC-MSR is added under its group key, reusing the previous object when the
    ''' key exists and loading it through the data service otherwise.
    ''' </summary>
    Private Sub RetrieveDataWithSubPositions(ByVal dataObject As IProductData)
        Dim CalculatorDict As New Dictionary(Of String, IProductData)
        For Each kvp As KeyValuePair(Of String, IProductData) In Me._DataObjects
            If (kvp.Value IsNot Nothing) AndAlso (Not String.IsNullOrWhiteSpace(kvp.Value.OrderCodePresentation)) Then
                CalculatorDict.Add(kvp.Key, kvp.Value)
            End If
        Next
        ' The lookup text is "ordercode#parentSeries#parentOrdercode". Any previous key that
        ' contains it matches, including accessory keys that carry a group prefix. On a match, the
        ' earlier quantity is taken when its factor is 0, and otherwise its factor is taken.
        Dim code As String = String.Format("{0}#{1}#{2}", dataObject.Code.OrderCodeAsString, dataObject.Code.ParentSeries, dataObject.Code.ParentOrdercode)
        Dim searchresult As KeyValuePair(Of String, IProductData) = CalculatorDict.FirstOrDefault(Function(c) c.Key.Contains(code))
        ' FirstOrDefault returns the default pair, with Nothing key and value, when nothing
        ' matches; this comparison detects that case.
        If Not searchresult.Equals(New KeyValuePair(Of String, IProductData)) Then
            'item excists in calculator, so use the calculator quantity by default!
            If searchresult.Value.QuantityFactor = 0 Then
                dataObject.Quantity = searchresult.Value.Quantity
            Else
                dataObject.QuantityFactor = searchresult.Value.QuantityFactor
            End If
        End If

        Me._DataObjects.Clear()
        dataObject.Price = Nothing
        Me._DataObjects.Add("MAIN", dataObject)

        Dim acd As UI.IAccessoryData = dataObject.GetAccessoryData()
        If acd IsNot Nothing Then

            For Each accessorygroup As UI.IAccessoryGroup In acd.Groups
                'Gruppen mit internen Items nicht aufnehmen!
                If (accessorygroup.IsValidSelection) _
                    AndAlso (accessorygroup.SelectedAccessory IsNot Nothing) _
                    AndAlso (accessorygroup.SelectedAccessory.IsValidSelection) _
                    AndAlso (accessorygroup.SelectedAccessory.Ordercode IsNot Nothing) _
                    AndAlso (accessorygroup.SelectedAccessory.Ordercode.Serie <> "XCC-MSR") Then

                    Dim newKey As String = String.Empty

                    Dim ocode As ICode = accessorygroup.SelectedAccessory.Ordercode
                    Dim QuantityFact As Integer = accessorygroup.SelectedAccessory.QuantityFactor
                    Dim baseordercode As IOrdercodeBase = Nothing
                    If dataObject.Code.IsNewOrderCode Then
                        baseordercode = New Tools.OrderCode.OrdercodeAdapter(dataObject.Code.GetOriginalOrderCode(Of IOrderCode))
                    Else
                        baseordercode = dataObject.Code.GetOriginalOrderCode(Of IOrdercodeBase)
                    End If
                    ' The accessory code gets the main object's series and unmodified original
                    ' order code as its parent, so its key and its stale-price test belong to this
                    ' main object. New-style order codes are wrapped in an adapter first to get an
                    ' IOrdercodeBase.
                    ocode.SetParent(dataObject.Code.Serie, baseordercode.ToStringUnmodified())

                    With ocode
                        ' Example: group "G", code "X", parent series "S" and parent code "P" give
                        ' the key "G>>>X#S#P". Dictionary.Add below throws if two selections
                        ' produce the same key.
                        newKey = String.Format("{0}>>>{1}#{2}#{3}", accessorygroup.Name, .OrderCodeAsString, .ParentSeries, .ParentOrdercode)
                    End With

                    ' A reused object keeps its Price; its quantity follows the main object, and a
                    ' nonzero factor is updated to the current selection's factor.
                    If CalculatorDict.ContainsKey(newKey) Then
                        'item excists in calculator, so use the calculator quantity by default!
                        If (CalculatorDict(newKey).QuantityFactor <> 0) AndAlso (CalculatorDict(newKey).QuantityFactor <> QuantityFact) Then
                            CalculatorDict(newKey).QuantityFactor = QuantityFact
                        End If
                        CalculatorDict(newKey).Quantity = dataObject.Quantity
                        Me._DataObjects.Add(newKey, CalculatorDict(newKey))
                    Else
                        ' Objects are loaded only when the code names a plug-in and states whether
                        ' it is a new order code; otherwise the accessory is left out. Only
                        ' objects from GetDataBySerie get their factor and quantity set here.
                        Dim pluginName As String = ocode.PlugInName
                        If pluginName IsNot Nothing Then
                            If ocode.IsNewOrderCode.HasValue Then
                                If ocode.IsNewOrderCode Then
                                    Dim NewOrderCodeResult As IProductData = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.UI.IDataService)().GetDataBySerie(Of IProductData)(ocode, pluginName)
                                    NewOrderCodeResult.QuantityFactor = QuantityFact
                                    NewOrderCodeResult.Quantity = dataObject.Quantity
                                    Me._DataObjects.Add(newKey, NewOrderCodeResult)
                                Else
                                    Me._DataObjects.Add(newKey, CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.UI.IDataService)().GetDataByOrderCode(Of IProductData)(ocode, pluginName))
                                End If
                            End If
                        End If

                    End If

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns Object so the result can go straight into a DataRow. NaN means no price and shows
    ''' the translated "on request"; other values use the given format with CurrentUICulture.
    ''' </summary>
    Private Function GetPriceAsString(value As Double, format As String, translatingService As ITranslatingService) As Object
        If Double.IsNaN(value) Then
            Return translatingService.Translate("on request")
        Else
            Return value.ToString(format, Globalization.CultureInfo.CurrentUICulture)
        End If
    End Function


    ''' <summary>
    ''' Converts the order codes of the priceless items, taking an IOrdercodeBase as it is and
    ''' wrapping an IOrderCode in an adapter. Only the count of the result matters: if at least one
    ''' code was recognised, prices are requested for all current objects, not only the priceless
    ''' ones. A conversion exception is logged, and the codes gathered up to that point still count.
    ''' </summary>
    Private Sub RetrieveMissingPrices(pricelessItems As List(Of IProductData))
        If (pricelessItems IsNot Nothing) AndAlso (pricelessItems.Count > 0) Then
            Dim dictionary As New List(Of IOrdercodeBase)
            Try

                For Each item As IProductData In pricelessItems
                    If TypeOf item.Code.OriginalOrderCode Is IOrderCode Then
                        dictionary.Add(New Tools.OrderCode.OrdercodeAdapter(CType(item.Code.OriginalOrderCode, IOrderCode)))

                    ElseIf TypeOf item.Code.OriginalOrderCode Is Tools.Interchange.OrderCode.IOrdercodeBase Then
                        dictionary.Add(CType(item.Code.OriginalOrderCode, IOrdercodeBase))
                    End If

                Next
            Catch ex As Exception
                Log.Error(ex)
            End Try
            If dictionary.Count > 0 Then
                Me.RetrievePricesMissingPricesNew(Me._DataObjects.Values)
            End If
        End If
    End Sub

#End Region


#Region "IDisposable Support"


    ''' <summary>
    ''' When disposing is True, unsubscribes from notifications and then clears the WithEvents
    ''' fields, which detaches the tab and broker handlers. The broker is disposed before its field
    ''' is cleared.
    ''' </summary>
    Protected Sub OnDisposing(disposing As Boolean)
        If disposing Then
            RemoveEventHandlers()
            Me._ParentTabControl = Nothing

            If Me._PriceBroker IsNot Nothing Then
                CType(Me._PriceBroker, IDisposable).Dispose()
                Me._PriceBroker = Nothing
            End If

            Me._ParentTabPage = Nothing
        End If
    End Sub

#End Region


End Class
End Namespace
