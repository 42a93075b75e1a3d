' Builds a bill-of-materials overview for an X-Air control project and shows it in a read-only
' grid grouped by area, zone and position type. Calculate_Overview walks the project data in
' _BindingData and fills the shared table _dtServices, with one row per part: site-provided valves
' and sensors, zone masters, zone modules, housings, covers, operating units, sensors, volume flow
' controllers with their accessories, and commissioning costs. It then calls GetPrices, which
' collects the matching order codes and starts a request on the price service. The service answers
' through PricesChanged or StateChanged; when the task id matches, the handlers pass the prices to
' UpdateTableWithPrices, which writes gross prices into rows whose order code matches. The
' grouping radio group, Excel export and language change all work on that same table and view.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.TextEdit
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI.Grid
Imports CYSADEX.Data.Product.Objects
Imports CYSADEX.Presentation.Product
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports NLog
Imports Tools
Imports Tools.Interchange.OrderCode

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports CommonServiceLocator

''' <summary>
''' Wizard sub panel that owns the overview table and its grids. The project it renders comes from
''' _BindingData, which the panel reads but never assigns.
''' </summary>
Public Class OverviewPanel
    Inherits AbstractXAirControlWizardSubPanel


    ''' <summary>
    ''' Builds the table schema and the grid before any data exists. The column names defined here
    ''' are string keys used again by AddOverviewPosition, UpdateOverviewPrice, the grouping code
    ''' and the column captions, so renaming one means changing every lookup.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Reads the price display flags from the settings service before the table and grid are
        ' created.
        Me.InitializePriceSettings()

        ' The table is created once and reused for every recalculation; Calculate_Overview clears
        ' its rows but keeps its columns.
        _dtServices = New DataTable
        _dtServices.TableName = "XAircontrolOverview"
        _dtServices.Columns.Add("Area", System.Type.GetType("System.String"))
        _dtServices.Columns.Add("Zone", System.Type.GetType("System.String"))
        _dtServices.Columns.Add("Type", System.Type.GetType("System.String"))
        _dtServices.Columns.Add("OrderCode", System.Type.GetType("System.String"))
        _dtServices.Columns.Add("SpezificationText", System.Type.GetType("System.String"))
        ' Quantity is the only numeric column. Price is a string so one column can hold either a
        ' translated note such as "on request" or an amount that has already been formatted.
        _dtServices.Columns.Add("Quantity", System.Type.GetType("System.Double"))
        _dtServices.Columns.Add("Price", System.Type.GetType("System.String"))
        ' Holds the product data object behind a row. UpdateOverviewPrice falls back to it when
        ' the row's OrderCode text does not equal the price entry's order code text.
        _dtServices.Columns.Add("Object", System.Type.GetType("System.Object"))

        'Create the GridViews
        _gv = New DevExpress.XtraGrid.Views.Grid.GridView
        ' The view is display only: no adding or deleting rows, no editing, no filter editors or
        ' MRU filter lists, and groups expand automatically.
        _gv.Name = "gridViewMain"
        _gv.FixedLineWidth = 1
        _gv.FocusRectStyle = DrawFocusRectStyle.RowFullFocus
        _gv.OptionsMenu.EnableFooterMenu = False
        _gv.OptionsMenu.ShowAutoFilterRowItem = False
        _gv.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        _gv.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        _gv.OptionsBehavior.AutoExpandAllGroups = True
        ' Rows are only ever written by code (AddOverviewPosition and UpdateOverviewPrice), never
        ' typed in by the user.
        _gv.OptionsBehavior.Editable = False
        _gv.OptionsMenu.EnableGroupPanelMenu = False
        _gv.OptionsFilter.AllowColumnMRUFilterList = False
        _gv.OptionsFilter.AllowFilterEditor = False
        _gv.OptionsFilter.AllowMRUFilterList = False

        ' Lets the user select several whole rows at once, for example to copy them.
        _gv.OptionsSelection.MultiSelect = True
        _gv.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect

        _gv.OptionsSelection.EnableAppearanceFocusedCell = False
        _gv.OptionsSelection.EnableAppearanceFocusedRow = False
        _gv.OptionsSelection.EnableAppearanceHideSelection = False
        ' The group format "{1}" makes a group row show only the group value (such as "003. Lab 1
        ' (Zone 007)") without the column caption in front.
        _gv.GroupFormat = "{1}"
        _gv.OptionsView.ShowGroupPanel = False

        'GridControl (.Net) für den Druck benötigt; häßlich, aber so läuft es
        _exdg = New DevExpress.XtraGrid.GridControl
        ' _exdg hosts _gv and is also the control exported to Excel in SimpleButton1_Click_1.
        _exdg.MainView = _gv
        _exdg.Dock = DockStyle.Fill
        _exdg.Size = New System.Drawing.Size(500, 500)
        _exdg.Visible = True

        ' Clearing DataSource first and then assigning the table makes the grid bind afresh to
        ' _dtServices.
        _exdg.DataSource = Nothing
        _exdg.DataSource = _dtServices

        'GridControl (.Net) für den Druck benötigt; häßlich, aber so läuft es
        _exdgCom = New DevExpress.XtraGrid.GridControl
        ' A second grid control with _gvCom as its main view is bound to the same table, so both
        ' controls draw from one set of rows.
        _exdgCom.MainView = _gvCom
        _exdgCom.Dock = DockStyle.Fill
        _exdgCom.Size = New System.Drawing.Size(500, 500)
        _exdgCom.Visible = True

        _exdgCom.DataSource = Nothing
        _exdgCom.DataSource = _dtServices

        ' Runs while the table is still empty, so widths fit only the headers; Calculate_Overview
        ' later sets fixed widths for every column.
        _gv.BestFitColumns()
        ' Both grid controls are docked Fill inside the same panel.
        Me.pnlOverview.Controls.Add(_exdg)
        Me.pnlOverview.Controls.Add(_exdgCom)
        ' The layout group caption is looked up under "XAir_" + control name + "_Text".
        ' OnLanguageChanged repeats this lookup with the new language.
        Me.lcgOverview.Text = Me.Translate("XAir_" & Me.lcgOverview.Name & "_Text")

    End Sub



    ''' <summary>
    ''' WithEvents views; _gv is the view every grouping, width and caption setting in this class
    ''' applies to.
    ''' </summary>
    Private WithEvents _gv As Views.Grid.GridView
    Private WithEvents _gvCom As Views.Grid.GridView
    ''' <summary>
    ''' The single data source for both grids. Each row has Area, Zone and Type group strings, an
    ''' order code, specification text, quantity, a price string and the product object.
    ''' </summary>
    Private _dtServices As DataTable
    ''' <summary>
    ''' Prefix for column caption keys. The caption loop builds the key as prefix + column name, and
    ''' it compares names with "colPrice", so the generated grid columns carry a "col" prefix before
    ''' the field name.
    ''' </summary>
    Private _sPrefixForTranslation As String = "XAir_"

    ''' <summary>
    ''' Resolves the specification text service registered under the product's PlugInName, so each
    ''' product plug-in supplies its own text. The service is looked up on every call.
    ''' </summary>
    Private Function GetSpecificationText(ByVal dataObject As IProductData) As String
        Return ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(dataObject.PlugInName).GetSpecificationText(dataObject, False)
    End Function
    ''' <summary>
    ''' Thousands separators and two decimals, e.g. 1234.5 displays as "1,234.50" under an English
    ''' culture. It is applied as the display format of the Price column.
    ''' </summary>
    Private Const FMT_PRICE As String = "#,##0.00"
    Private Const FMT_PERCENT As String = "##0.00"
    ''' <summary>
    ''' Used with PadLeft(3, ...) on group numbers so that string sorting follows numeric order: 7
    ''' becomes "007" and 12 becomes "012". PadLeft does not cut longer numbers, so 1000 stays
    ''' "1000".
    ''' </summary>
    Private Const LEFT_PAD As Char = "0"c

    ''' <summary>
    ''' NaN marks a missing price and yields the translated "on request" text. Any other value is
    ''' formatted with the caller's format string under CurrentUICulture, so the separators follow
    ''' the UI language.
    ''' </summary>
    Private Function GetPriceAsString(ByVal value As Double, ByVal format As String, ByVal translatingService As ITranslatingService) As Object
        Dim priceText As Object
        If Double.IsNaN(value) Then
            priceText = translatingService.Translate("on request")
        Else
            priceText = value.ToString(format, CultureInfo.CurrentUICulture)
        End If
        Return priceText
    End Function

    ''' <summary>
    ''' The last price dictionary received for the current task. UpdateTableWithPrices sets it, and
    ''' after a StateChanged event ends the request without prices it is Nothing.
    ''' </summary>
    Private _PriceList As IDictionary(Of PriceKey, IPrice)
    ''' <summary>
    ''' Order codes sent with the price request. The list is cleared and refilled on every GetPrices
    ''' call, so it always matches the last calculated project.
    ''' </summary>
    Private listOfCodes As List(Of IOrdercodeBase) = New List(Of IOrdercodeBase)()
    ''' <summary>
    ''' Cleared together with listOfCodes at the start of each GetPrices call.
    ''' </summary>
    Private _PriceListSilencer As IDictionary(Of String, Double) = New Dictionary(Of String, Double)()
    ''' <summary>
    ''' Gate that lets price results reach the table once per calculation. GetPrices sets it True,
    ''' and UpdateOverviewPrice sets it False after writing prices, so later events for the same
    ''' task leave the rows alone until the next recalculation.
    ''' </summary>
    Private _OverviewPriceUpdate As Boolean = True

    ''' <summary>
    ''' Resolved once when the panel is created. It is used here only to read the currency of the
    ''' current price list for the Price caption; GetPrices resolves its own instance.
    ''' </summary>
    Private _PriceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
    ''' <summary>
    ''' True while a price request is outstanding. It takes the Boolean returned by the service and
    ''' is cleared by a matching event or by an exception from the request.
    ''' </summary>
    Private _IsGettingPrices As Boolean = False
    ''' <summary>
    ''' The task id passed to the price service with each request. Both event handlers compare
    ''' incoming ids with it, so results of other requests are ignored.
    ''' </summary>
    Private _PriceTaskId As String = String.Empty

    ''' <summary>
    ''' Collects an order code for each priced part of the project, following the same area, zone
    ''' and controller structure that Calculate_Overview walks, then starts an asynchronous price
    ''' request. The codes are used only for the request; UpdateOverviewPrice matches results to
    ''' rows by order code text, not by list position, so the order of codes does not matter.
    ''' </summary>
    Private Sub GetPrices()
        Me.Cursor = Cursors.WaitCursor
        ' Opening the gate before the request starts means the first matching answer is written
        ' into the table.
        _OverviewPriceUpdate = True

        ' Both collections are reset, so codes from an earlier calculation are not requested
        ' again.
        listOfCodes.Clear()
        _PriceListSilencer.Clear()

        Dim IsInstalationprogramSelected As String = String.Empty

        ' Mirrors the two layouts of Calculate_Overview: a project of areas, each holding zones,
        ' or a single-zone project that holds its zones directly.
        If (Me._BindingData.ProjectType <> XAirControlWizardProjectData.ProjectTypeEnum.SingleZone) Then
            For Each Area In Me._BindingData.Areas
                ' The housing and cover codes are added once per area, whatever the area's check
                ' boxes say. A requested code that has no row simply leaves no price in the table.
                listOfCodes.Add(_BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCode)
                listOfCodes.Add(_BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCode)
                listOfCodes.Add(Area.ZoneMaster.ZoneMaster.OrderCode)

                ' Each area function adds the order code of its selected accessory.
                For Each Area_AreaFunction In Area.AreaFunctions
                    listOfCodes.Add(Area_AreaFunction.Value.SelectedXAirAccessoriesData.OrderCode)
                Next

                ' The zones are walked three times: first for operating units, then for sensors,
                ' then for controllers and zone modules. Because matching is done by text, this
                ' grouping of the list is harmless.
                For Each Zone In Area.Zones

                    For Each Zone_OperationUnit In Zone.XAirOperationUnits
                        listOfCodes.Add(Zone_OperationUnit.Value.SelectedXAirAccessoriesData.OrderCode)
                    Next

                Next
                For Each Zone In Area.Zones

                    For Each Zone_Sensor In Zone.XAirSensors
                        listOfCodes.Add(Zone_Sensor.Value.SelectedXAirAccessoriesData.OrderCode)
                    Next

                Next

                For Each Zone In Area.Zones

                    For Each controllerSupply In Zone.MyDataBindingSupply.VolumeFlowControllersNew
                        ' The controller product is cast to AbstractProductData to reach its order
                        ' code and is wrapped in OrdercodeAdapter so it fits the IOrdercodeBase
                        ' list. The cast throws if GenericProductData is some other type. Each
                        ' accessory's order code is wrapped the same way.
                        listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(CType(controllerSupply.Value.GenericProductData, AbstractProductData).OrderCode))
                        For Each acc In controllerSupply.Value.GenericProductData.Business.Accessories
                            Dim data = acc.Value
                            listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(acc.Value.Ordercode))
                        Next
                    Next
                    For Each controllerexhaust In Zone.MyDataBindingExhaust.VolumeFlowControllersNew
                        listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(CType(controllerexhaust.Value.GenericProductData, AbstractProductData).OrderCode))
                        For Each Acc In controllerexhaust.Value.GenericProductData.Business.Accessories
                            Dim data = Acc.Value
                            listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(Acc.Value.Ordercode))
                        Next
                    Next

                    ' Derives the order code of the zone module the same way the table row is
                    ' chosen.
                    Dim dataService = ServiceLocator.Current.GetInstance(Of IDataService)()
                    Dim zoneModuleData = Nothing
                    Dim zoneModuleSerieName = ""
                    IsInstalationprogramSelected = String.Empty
                    ' A key of "none" means no zone module. The supply side wins and exhaust is
                    ' the fallback: supply "none" with exhaust "K" gives "K", and supply "A" with
                    ' exhaust "B" gives "A".
                    If (Zone.MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse Zone.MyDataBindingExhaust.CurentZoneModuleKey <> "none") Then

                        IsInstalationprogramSelected = Zone.MyDataBindingSupply.CurentZoneModuleKey
                        If (IsInstalationprogramSelected = "none") Then
                            IsInstalationprogramSelected = Zone.MyDataBindingExhaust.CurentZoneModuleKey
                        End If

                        zoneModuleSerieName = "X-AIR-ZMO"
                        ' Starts from the default order code of the X-AIR-ZMO series in the
                        ' LabControlAccessories group. It then sets option 01 of part 01 to the
                        ' module key and loads the product for that modified code, so the request
                        ' carries the module variant's own order code rather than the series
                        ' default.
                        Dim oc = dataService.GetDefaultOrderCodeBySerie(zoneModuleSerieName, "LabControlAccessories")

                        ' The cast assumes OriginalOrderCode implements IOrderCode; otherwise
                        ' CType throws and GetPrices stops before any request is sent.
                        CType(oc.OriginalOrderCode, CYSADEX.Core.Model.IOC.IOrderCode).GetPart("01").GetOption("01").SetCurrent(IsInstalationprogramSelected)
                        zoneModuleData = dataService.GetDataByOrderCode(Of IProductData)(oc, "LabControlAccessories")
                        ' The loaded product must be LabControlAccessoriesData, or the cast
                        ' throws.
                        listOfCodes.Add(CType(zoneModuleData, LabControlAccessoriesData).OrderCode)
                    End If
                Next

            Next
        Else
            ' Single-zone layout. The sensor loop sits inside the operating unit loop, so each
            ' sensor code is added once per operating unit: a zone with 2 units and 3 sensors adds
            ' 6 sensor codes. The duplicates do not change the price matching.
            For Each Zone In Me._BindingData.Zones

                For Each Zone_OperationUnit In Zone.XAirOperationUnits
                    listOfCodes.Add(Zone_OperationUnit.Value.SelectedXAirAccessoriesData.OrderCode)

                    'Nach der Bedieneinheit die Türschalter anzeigen
                    For Each Zone_Sensor In Zone.XAirSensors
                        listOfCodes.Add(Zone_Sensor.Value.SelectedXAirAccessoriesData.OrderCode)
                    Next
                Next

                ' Housing and cover codes are added once per zone here, again without checking the
                ' zone's check boxes.
                listOfCodes.Add(_BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCode)
                listOfCodes.Add(_BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCode)

                For Each controllerSupply In Zone.MyDataBindingSupply.VolumeFlowControllersNew
                    listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(CType(controllerSupply.Value.GenericProductData, AbstractProductData).OrderCode))
                    For Each acc In controllerSupply.Value.GenericProductData.Business.Accessories
                        Dim data = acc.Value
                        listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(acc.Value.Ordercode))
                    Next
                Next
                For Each controllerexhaust In Zone.MyDataBindingExhaust.VolumeFlowControllersNew
                    listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(CType(controllerexhaust.Value.GenericProductData, AbstractProductData).OrderCode))
                    For Each Acc In controllerexhaust.Value.GenericProductData.Business.Accessories
                        Dim data = Acc.Value
                        listOfCodes.Add(New Tools.OrderCode.OrdercodeAdapter(Acc.Value.Ordercode))
                    Next
                Next


                ' Same zone module derivation as in the area layout: supply key first, exhaust as
                ' fallback.
                Dim dataService = ServiceLocator.Current.GetInstance(Of IDataService)()
                Dim zoneModuleData = Nothing
                Dim zoneModuleSerieName = ""
                IsInstalationprogramSelected = String.Empty

                If (Zone.MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse Zone.MyDataBindingExhaust.CurentZoneModuleKey <> "none") Then

                    IsInstalationprogramSelected = Zone.MyDataBindingSupply.CurentZoneModuleKey
                    If (IsInstalationprogramSelected = "none") Then
                        IsInstalationprogramSelected = Zone.MyDataBindingExhaust.CurentZoneModuleKey
                    End If

                    zoneModuleSerieName = "X-AIR-ZMO"
                    Dim oc = dataService.GetDefaultOrderCodeBySerie(zoneModuleSerieName, "LabControlAccessories")

                    CType(oc.OriginalOrderCode, CYSADEX.Core.Model.IOC.IOrderCode).GetPart("01").GetOption("01").SetCurrent(IsInstalationprogramSelected)
                    zoneModuleData = dataService.GetDataByOrderCode(Of IProductData)(oc, "LabControlAccessories")
                    listOfCodes.Add(CType(zoneModuleData, LabControlAccessoriesData).OrderCode)
                End If

            Next

        End If

        ' The cursor is reset before the request because results arrive later through events, not
        ' from this call.
        Me.Cursor = Cursors.Default

        ' A fresh service instance is resolved for the request; the handlers are attached to this
        ' instance.
        Dim service = ServiceLocator.Current.GetInstance(Of IPriceService)()
        ' The handlers are detached and added again on each call to GetPrices, so each is attached
        ' once. The task id check and _OverviewPriceUpdate decide whether a given event changes the table.
        RemoveHandler service.PricesChanged, AddressOf PriceService_PricesChanged
        RemoveHandler service.StateChanged, AddressOf PriceService_StateChanged
        AddHandler service.PricesChanged, AddressOf PriceService_PricesChanged
        AddHandler service.StateChanged, AddressOf PriceService_StateChanged
        Try
            ' An exception from the request is swallowed and the flag cleared, so the table keeps
            ' the texts AddOverviewPosition wrote ("on request", "provided on site") and the panel
            ' stays usable.
            _IsGettingPrices = service.GetPrices(listOfCodes, _PriceTaskId)
        Catch ex As Exception
            _IsGettingPrices = False
        End Try
        service = Nothing

    End Sub

    ''' <summary>
    ''' Handles price results. Only results whose task id equals _PriceTaskId, compared without
    ''' regard to case, reach the table; that call also ends the waiting state.
    ''' </summary>
    Private Sub PriceService_PricesChanged(ByVal prices As System.Collections.Generic.IDictionary(Of PriceKey, IPrice), ByVal taskId As String)
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            Me.UpdateTableWithPrices(prices)
            _IsGettingPrices = False
        End If
    End Sub

    ''' <summary>
    ''' Handles service state changes for the current task. Cyclic and OfflineMode both end the
    ''' waiting state without delivering prices.
    ''' </summary>
    Private Sub PriceService_StateChanged(ByVal message As String, ByVal state As IPriceService.PriceState, ByVal taskId As String)
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            ' Other states leave _IsGettingPrices unchanged, so the panel keeps waiting for a
            ' PricesChanged event.
            If state = IPriceService.PriceState.Cyclic OrElse state = IPriceService.PriceState.OfflineMode Then
                'It is not add the row until the price is null. 
                Me.UpdateTableWithPrices(Nothing)
                _IsGettingPrices = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the dictionary only while the gate is open. A Nothing dictionary (from StateChanged)
    ''' is stored but writes nothing, so rows keep their initial price texts and the gate stays
    ''' open.
    ''' </summary>
    Private Sub UpdateTableWithPrices(ByVal prices As System.Collections.Generic.IDictionary(Of PriceKey, IPrice))
        If _OverviewPriceUpdate = True Then
            _PriceList = prices

            ' Guard needed because UpdateOverviewPrice reads _PriceList.Count and would fail on
            ' Nothing.
            If (prices IsNot Nothing) Then
                UpdateOverviewPrice()
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each row, scans the price entries and stops at the first one that matches. There are
    ''' three tests per entry: the row's OrderCode text, then the row object's
    ''' CurrentPresentationUnmodified as GenericProductData, then its OrderCodePresentation as
    ''' LabControlAccessoriesData. The work grows with rows times price entries. Rows with no match
    ''' keep the text written when they were added.
    ''' </summary>
    Private Sub UpdateOverviewPrice()
        ' An empty dictionary changes nothing: the grid stays hidden, and the gate stays open so a
        ' later event for the same task can still fill the prices.
        If (_PriceList.Count <> 0) Then
            Me.Cursor = Cursors.WaitCursor

            For Each Row As DataRow In _dtServices.Rows

                If (Row IsNot Nothing) Then
                    For Each listofrowpricing As KeyValuePair(Of PriceKey, IPrice) In _PriceList
                        ' Rows added with a Nothing order code give an empty string here, so they
                        ' match only an entry whose order code text is empty.
                        Dim OrderCode = Row("OrderCode").ToString()
                        Dim OrderCodePrice = listofrowpricing.Value.OrdercodeText.ToString()
                        If (OrderCode = listofrowpricing.Value.OrdercodeText.ToString()) Then
                            ' Uses the gross material purchase price for a quantity of 1; the
                            ' row's Quantity column is not applied. String.Format uses the current
                            ' culture, so 1234.5 becomes "1,234.50" under an English culture.
                            Row("Price") = String.Format("{0:#,##0.00}", listofrowpricing.Value.GetPriceValue(PriceType.MaterialPurchase, PriceModification.Gross, 1))
                            Exit For
                        End If
                        ' Rows with a Nothing object fail the TypeOf test and skip both fallbacks.
                        ' When the object is not GenericProductData, DirectCast throws and the
                        ' empty Catch moves on to the next test.
                        If TypeOf Row("Object") Is IProductData Then
                            Try
                                If DirectCast(DirectCast(Row("Object"), IProductData), GenericProductData).OrderCode.CurrentPresentationUnmodified = listofrowpricing.Value.OrdercodeText.ToString() Then
                                    Row("Price") = String.Format("{0:#,##0.00}", listofrowpricing.Value.GetPriceValue(PriceType.MaterialPurchase, PriceModification.Gross, 1))
                                    Exit For
                                End If
                            Catch ex As Exception
                            End Try
                        End If


                        ' Second fallback for accessory rows. A cast failure here also moves
                        ' silently to the next price entry.
                        If TypeOf Row("Object") Is IProductData Then
                            Try
                                If DirectCast(DirectCast(Row("Object"), IProductData), LabControlAccessoriesData).OrderCodePresentation = listofrowpricing.Value.OrdercodeText.ToString() Then
                                    Row("Price") = String.Format("{0:#,##0.00}", listofrowpricing.Value.GetPriceValue(PriceType.MaterialPurchase, PriceModification.Gross, 1))
                                    Exit For
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                    Next
                End If

            Next

            ' Prices are in, so the grid is shown again.
            lciOverviewGrid.Visibility = LayoutVisibility.Always

            Me.Cursor = Cursors.Default

            ' Closes the gate, so later events for this task do not rewrite prices until
            ' Calculate_Overview runs again.
            _OverviewPriceUpdate = False
        End If
    End Sub

    ' /// <summary>
    ' /// Sub Overview berechnen
    ' /// </summary>
    Public Sub Calculate_Overview()
        ' Rebuilds the whole overview from _BindingData and does nothing when no binding data is
        ' set. It clears the table, adds rows in project order, sets up grouping, widths and
        ' translated captions, and finally starts the price request. Because grouping sorts the
        ' group strings by value, every group label starts with a number built from the counters
        ' below.
        If (Me._BindingData IsNot Nothing) Then

            ' The grid is hidden while rows are rebuilt and shown again at the end of this method.
            lciOverviewGrid.Visibility = LayoutVisibility.Never

            Me.Cursor = Cursors.WaitCursor

            ' Clear removes the rows but keeps the column schema built in the constructor.
            _dtServices.Clear()

            ' TypeNumberingArea numbers the areas across the project. TypeNumeringZoneindArea
            ' numbers the groups inside an area: site positions, then zone master, then one per
            ' zone. TypeNumberingZone numbers the position types inside a group.
            Dim TypeNumberingZone As Integer = 0
            Dim TypeNumberingArea As Integer = 0
            Dim TypeNumeringZoneindArea As Integer = 0
            Dim IsInstalationprogramSelected As String = String.Empty

            ' Area layout: rows carry an area label, and grouping is Area, then Zone, then Type.
            If (Me._BindingData.ProjectType <> XAirControlWizardProjectData.ProjectTypeEnum.SingleZone) Then
                For Each Area In Me._BindingData.Areas

                    ' Group 1 of every area holds the site-provided central sensors; the counter
                    ' is reset for each area.
                    TypeNumeringZoneindArea = 1
                    IsInstalationprogramSelected = String.Empty

                    TypeNumberingZone = 0
                    ' Traces the type numbers at area level. The counter starts at 1. With an
                    ' outdoor sensor, that row gets "1." and the counter moves to 2; without one,
                    ' the -1/+1 pair leaves it at 1. The water sensor and then the zone master
                    ' take the next numbers: both sensors give 1, 2, 3; only the outdoor sensor
                    ' gives 1, then 2 for the zone master; neither gives 1 for the zone master.
                    TypeNumberingArea = TypeNumberingArea + 1
                    TypeNumberingZone = TypeNumberingZone + 1
                    If Area.CentralOutdoorTemperatureSensor Then
                        TypeNumberingZone = TypeNumberingZone + 0
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                        ' Site-provided rows pass a price of -1, so AddOverviewPosition writes the
                        ' translated "provided on site" text. They have no product object.
                        Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1}", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_provided on site positions")), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_CentralOutdoorAirTemperatureSensor")), Translate("XAir_CentralOutdoorAirTemperatureSensor"), Translate("XAir_CentralOutdoorAirTemperatureSensor"), Nothing, 1, -1, Nothing)
                    Else
                        TypeNumberingZone = TypeNumberingZone + (-1)
                    End If
                    TypeNumberingZone = TypeNumberingZone + 1

                    If Area.CentralWaterTemperatureSensor Then
                        TypeNumberingZone = TypeNumberingZone + 0
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                        Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1}", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_provided on site positions")), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_CentralWaterTemperatureSensor")), Translate("XAir_CentralWaterTemperatureSensor"), Translate("XAir_CentralWaterTemperatureSensor"), Nothing, 1, -1, Nothing)
                    Else
                        TypeNumberingZone = TypeNumberingZone + (-1)
                    End If
                    TypeNumberingZone = TypeNumberingZone + 1


                    ' The zone master group gets ordinal 2, after the site positions group 001, so
                    ' the first zone of the area becomes group 003.
                    TypeNumeringZoneindArea = TypeNumeringZoneindArea + 1
                    ' The zone master row starts as "on request" (price 0) and carries the zone
                    ' master product, so UpdateOverviewPrice can match it by order code.
                    Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1}", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_Zonemaster")), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("X-AIR-ZMAS")), Area.ZoneMaster.ZoneMaster.OrderCodePresentation, Area.ZoneMaster.ZoneMaster.OrderCodePresentation, Me.Translate("_Infotext_X-AIR-ZMAS" & IsInstalationprogramSelected), 1, 0, Area.ZoneMaster.ZoneMaster)
                    If Area.XAIRPCASE230V Then
                        ' The 230V housing row is filed under the zone master group with the same
                        ' type number as the zone master.
                        Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1}", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_Zonemaster")), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("X-AIR-ZMAS")), Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, 1, 0, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V"))
                    End If

                    ' Each zone opens the next group ordinal and restarts type numbering at 1, the
                    ' number shared by all site-provided valve rows of that zone.
                    For Each Zone In Area.Zones
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 1
                        ' Reset per zone, so type numbers never run on from one zone to the next.
                        TypeNumberingZone = 1

                        'Infotext Zonemodul
                        IsInstalationprogramSelected = String.Empty

                        ' Each checked valve becomes a "provided on site" row with price -1 and no
                        ' product object.
                        If Zone.HeatingValve Then
                            TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                            Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkHeatingValve_Text"), Translate("XAir_chkHeatingValve_Text"), Nothing, 1, -1, Nothing)
                        End If

                        If Zone.CoolingValve Then
                            TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                            Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkCoolingValve_Text"), Translate("XAir_chkCoolingValve_Text"), Nothing, 1, -1, Nothing)
                        End If

                        If Zone.CombiValve Then
                            TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                            Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkCombiValve_Text"), Translate("XAir_chkCombiValve_Text"), Nothing, 1, -1, Nothing)
                        End If

                        If Zone.Way6Valve Then
                            TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                            Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkWay6Valve_Text"), Translate("XAir_chkWay6Valve_Text"), Nothing, 1, -1, Nothing)
                        End If

                        ' The zone module takes the next type number (2), and its key is chosen
                        ' supply first, exhaust second. The key also selects the info text, whose
                        ' translation key is "_Infotext_" + key.
                        If (Zone.MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse Zone.MyDataBindingExhaust.CurentZoneModuleKey <> "none") Then

                            IsInstalationprogramSelected = Zone.MyDataBindingSupply.CurentZoneModuleKey
                            If (IsInstalationprogramSelected = "none") Then
                                IsInstalationprogramSelected = Zone.MyDataBindingExhaust.CurentZoneModuleKey
                            End If

                            TypeNumberingZone = TypeNumberingZone + 1
                            ' The key itself is stored as the order code text, and the product
                            ' object is the X-AIR-ZMO accessory looked up by that key, so price
                            ' matching can use either.
                            Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Zonemodule")), IsInstalationprogramSelected, IsInstalationprogramSelected, Me.Translate("_Infotext_" & IsInstalationprogramSelected), 1, 0, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", IsInstalationprogramSelected))


                        End If


                        ' Housing and cover share the current type number. With a zone module
                        ' present they sit under "2.", next to it; without one they stay at "1.".
                        If Zone.InstallationCaseXAIRPCASE230V Then
                            Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Zonemodule")), Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, 1, 0, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V"))
                        End If

                        If Zone.ZoneModuleCoverXAIRZMOCOVER Then
                            Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Zonemodule")), Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCodePresentation, 1, 0, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER"))
                        End If

                        ' Each category that is present takes the next type number. For example, a
                        ' zone with a zone module, operating units and supply controllers numbers
                        ' them 2, 3 and 4; without the module the units become 2.
                        If Zone.HasOperatingUnit Then
                            TypeNumberingZone = TypeNumberingZone + 1
                            For Each Zone_OperationUnit In Zone.XAirOperationUnits
                                Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Operating units")), Zone_OperationUnit.Value.Signatur, Zone_OperationUnit.Value.SelectedXAirAccessoriesData.OrderCodePresentation, GetSpecificationText(Zone_OperationUnit.Value.SelectedXAirAccessoriesData), 1, 0, Zone_OperationUnit.Value.SelectedXAirAccessoriesData)
                            Next
                        End If

                        If Zone.HasSensors Then
                            TypeNumberingZone = TypeNumberingZone + 1
                            For Each Zone_Sensor In Zone.XAirSensors
                                Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Sensors")), Zone_Sensor.Value.Signatur, Zone_Sensor.Value.SelectedXAirAccessoriesData.OrderCodePresentation, GetSpecificationText(Zone_Sensor.Value.SelectedXAirAccessoriesData), 1, 0, Zone_Sensor.Value.SelectedXAirAccessoriesData)
                            Next
                        End If


                        ' One "Supply" type number covers every supply controller of the zone
                        ' together with its accessories.
                        If Zone.HasSupplyData Then
                            TypeNumberingZone = TypeNumberingZone + 1
                            For Each SupplyController In Zone.MyDataBindingSupply.VolumeFlowControllersNew

                                Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Supply")), SupplyController.Value.Serie, CType(SupplyController.Value.GenericProductData, AbstractProductData).OrderCodePresentation, GetSpecificationText(SupplyController.Value.GenericProductData), 1, 0, SupplyController.Value.GenericProductData)

                                If SupplyController.Value.GenericProductData.Business.Accessories.Any Then
                                    For Each acc As KeyValuePair(Of Guid, CYSADEX.Business.Product.Objects.IProduct) In SupplyController.Value.GenericProductData.Business.Accessories
                                        Dim accData As CYSADEX.Business.Product.Objects.IProduct = acc.Value
                                        ' An accessory row carries the accessory's own order code,
                                        ' but its specification text and object come from the
                                        ' parent controller. Price matching therefore relies on
                                        ' the order code text.
                                        Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Supply")), SupplyController.Value.Serie, accData.Ordercode.CurrentPresentation, GetSpecificationText(SupplyController.Value.GenericProductData), 1, 0, SupplyController.Value.GenericProductData.Business.Data)
                                    Next
                                End If
                            Next
                        End If
                        ' Exhaust controllers and their accessories follow the same pattern as
                        ' supply under their own type number.
                        If Zone.HasExhaustData Then
                            TypeNumberingZone = TypeNumberingZone + 1
                            For Each exhaustController In Zone.MyDataBindingExhaust.VolumeFlowControllersNew
                                Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Exhaust")), exhaustController.Value.Serie, CType(exhaustController.Value.GenericProductData, AbstractProductData).OrderCodePresentation, GetSpecificationText(exhaustController.Value.GenericProductData), 1, 0, exhaustController.Value.GenericProductData)
                                For Each acc As KeyValuePair(Of Guid, CYSADEX.Business.Product.Objects.IProduct) In exhaustController.Value.GenericProductData.Business.Accessories
                                    Dim accData As CYSADEX.Business.Product.Objects.IProduct = acc.Value
                                    Me.AddOverviewPosition(String.Format("{0}. {1} (" & Me.Translate("XAir_colArea") & " {2})", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Area.AreaName, Area.AreaNumber), String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Exhaust")), exhaustController.Value.Serie, accData.Ordercode.CurrentPresentation, GetSpecificationText(exhaustController.Value.GenericProductData), 1, 0, exhaustController.Value.GenericProductData.Business.Data)
                                Next

                            Next
                        End If

                    Next

                Next

                ' Commissioning forms its own area group after the last area: with 3 areas it is
                ' labelled "004. Commissioning".
                TypeNumberingArea = TypeNumberingArea + 1

                'Reset the numbering of the Zones per Area
                TypeNumeringZoneindArea = 0
                TypeNumberingZone = 0
                ' Each entry returned by CommissioningTotalCosts becomes one row. Its key,
                ' translated, is the order code and specification text; its value is the price, so
                ' a value of exactly -1 or 0 is shown as text rather than an amount.
                If Me._BindingData.Commissioning Then
                    For Each Element In Me._BindingData.CommissioningTotalCosts()
                        TypeNumberingZone = TypeNumberingZone + 1
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 1
                        ' The zone and type labels are fixed to "001. Commissioning", so all cost
                        ' rows sit in one group. Their order codes are numbered "1.", "2." and so
                        ' on per entry.
                        Me.AddOverviewPosition(String.Format("{0}. {1}", TypeNumberingArea.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_Commissioning")), String.Format("{0}. {1}", 1.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_Commissioning")), String.Format("{0}. {1}", 1.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_Commissioning")), String.Format("{0}. {1}", 1.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_Commissioning")), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate(Element.Key)), Me.Translate(Element.Key), 1, Element.Value, Nothing)
                    Next

                End If

                ' Three grouping levels. SortMode Value sorts on the raw label strings, which is
                ' why the area and zone numbers are zero padded.
                _gv.Columns("Area").SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                _gv.Columns("Area").GroupIndex = 0

                _gv.Columns("Zone").SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                _gv.Columns("Zone").GroupIndex = 1

                _gv.Columns("Type").SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                _gv.Columns("Type").GroupIndex = 2

                ' The specification text and the object stay in the table but are hidden from the
                ' view.
                _gv.Columns("SpezificationText").Visible = False
                _gv.Columns("Object").Visible = False


                ' Collapses the groups at the zone level.
                _gv.CollapseGroupLevel(1)
            Else

                ' Single-zone layout: the Area column stays Nothing, and the group ordinal counts
                ' the zones from 001.
                TypeNumeringZoneindArea = 0
                TypeNumberingArea = 0

                ' Same per-zone sequence as in the area layout: site valves under "1.", then zone
                ' module, operating units, sensors, supply and exhaust, each taking the next type
                ' number when present.
                For Each Zone In Me._BindingData.Zones
                    TypeNumeringZoneindArea = TypeNumeringZoneindArea + 1
                    TypeNumberingZone = 0
                    'Infotext Zonemodul
                    IsInstalationprogramSelected = String.Empty
                    TypeNumberingZone = TypeNumberingZone + 1

                    ' Site-provided valve rows, price -1, no product object.
                    If Zone.HeatingValve Then
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                        Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkHeatingValve_Text"), Translate("XAir_chkHeatingValve_Text"), Nothing, 1, -1, Nothing)
                    End If

                    If Zone.CoolingValve Then
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                        Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkCoolingValve_Text"), Translate("XAir_chkCoolingValve_Text"), Nothing, 1, -1, Nothing)
                    End If

                    If Zone.CombiValve Then
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                        Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkCombiValve_Text"), Translate("XAir_chkCombiValve_Text"), Nothing, 1, -1, Nothing)
                    End If

                    If Zone.Way6Valve Then
                        TypeNumeringZoneindArea = TypeNumeringZoneindArea + 0
                        Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_provided on site positions")), Translate("XAir_chkWay6Valve_Text"), Translate("XAir_chkWay6Valve_Text"), Nothing, 1, -1, Nothing)
                    End If
                    ' Zone module key chosen supply first, exhaust second. Here housing and cover
                    ' rows are added only inside this branch, so a zone without a module shows
                    ' neither.
                    If (Zone.MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse Zone.MyDataBindingExhaust.CurentZoneModuleKey <> "none") Then

                        IsInstalationprogramSelected = Zone.MyDataBindingSupply.CurentZoneModuleKey
                        If (IsInstalationprogramSelected = "none") Then
                            IsInstalationprogramSelected = Zone.MyDataBindingExhaust.CurentZoneModuleKey
                        End If

                        TypeNumberingZone = TypeNumberingZone + 1

                        ' As in the area layout, the key serves as the order code text, and the
                        ' X-AIR-ZMO accessory for that key is the row's object.
                        Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Zonemodule")), Nothing, IsInstalationprogramSelected, Me.Translate("_Infotext_" & IsInstalationprogramSelected), 1, 0, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", IsInstalationprogramSelected))

                        ' Housing and cover share the zone module's type number.
                        If Zone.InstallationCaseXAIRPCASE230V Then
                            Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Zonemodule")), Nothing, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, 1, 0, Me._BindingData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V"))

                        End If


                        If Zone.ZoneModuleCoverXAIRZMOCOVER Then
                            Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Zonemodule")), Nothing, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCodePresentation, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER").OrderCodePresentation, 1, 0, Me._BindingData.GetLabControlAccessorie("X-AIR-ZMO", "X-AIR-ZMO-COVER"))
                        End If
                    End If

                    ' Operating units and sensors each take one type number for all their rows in
                    ' the zone.
                    If Zone.HasOperatingUnit Then
                        TypeNumberingZone = TypeNumberingZone + 1
                        For Each Zone_OperationUnit In Zone.XAirOperationUnits
                            Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Operating units")), Nothing, Zone_OperationUnit.Value.SelectedXAirAccessoriesData.OrderCodePresentation, GetSpecificationText(Zone_OperationUnit.Value.SelectedXAirAccessoriesData), 1, 0, Zone_OperationUnit.Value.SelectedXAirAccessoriesData)
                        Next
                    End If

                    If Zone.HasSensors Then
                        TypeNumberingZone = TypeNumberingZone + 1
                        For Each Zone_Sensor In Zone.XAirSensors
                            Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Sensors")), Nothing, Zone_Sensor.Value.SelectedXAirAccessoriesData.OrderCodePresentation, GetSpecificationText(Zone_Sensor.Value.SelectedXAirAccessoriesData), 1, 0, Zone_Sensor.Value.SelectedXAirAccessoriesData)
                        Next
                    End If

                    If Zone.HasSupplyData Then
                        TypeNumberingZone = TypeNumberingZone + 1
                        For Each SupplyController In Zone.MyDataBindingSupply.VolumeFlowControllersNew
                            Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Supply")), Nothing, CType(SupplyController.Value.GenericProductData, AbstractProductData).OrderCodePresentation, GetSpecificationText(SupplyController.Value.GenericProductData), 1, 0, SupplyController.Value.GenericProductData)

                            If SupplyController.Value.GenericProductData.Business.Accessories.Any Then
                                For Each acc As KeyValuePair(Of Guid, CYSADEX.Business.Product.Objects.IProduct) In SupplyController.Value.GenericProductData.Business.Accessories
                                    Dim accData As CYSADEX.Business.Product.Objects.IProduct = acc.Value
                                    Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Supply")), Nothing, accData.Ordercode.CurrentPresentation, GetSpecificationText(SupplyController.Value.GenericProductData), 1, 0, SupplyController.Value.GenericProductData.Business.Data)
                                Next
                            End If

                        Next
                    End If

                    If Zone.HasExhaustData Then
                        TypeNumberingZone = TypeNumberingZone + 1
                        For Each exhaustController In Zone.MyDataBindingExhaust.VolumeFlowControllersNew
                            Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Exhaust")), Nothing, CType(exhaustController.Value.GenericProductData, AbstractProductData).OrderCodePresentation, GetSpecificationText(exhaustController.Value.GenericProductData), 1, 0, exhaustController.Value.GenericProductData)
                            If exhaustController.Value.GenericProductData.Business.Accessories.Any Then
                                For Each acc As KeyValuePair(Of Guid, CYSADEX.Business.Product.Objects.IProduct) In exhaustController.Value.GenericProductData.Business.Accessories
                                    Dim accData As CYSADEX.Business.Product.Objects.IProduct = acc.Value
                                    Me.AddOverviewPosition(Nothing, String.Format("{0}. {1} (" & Me.Translate("XAir_colZone") & " {2})", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Zone.ZoneName, Zone.ZoneNumber.ToString().PadLeft(3, LEFT_PAD)), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("Exhaust")), Nothing, accData.Ordercode.CurrentPresentation, GetSpecificationText(exhaustController.Value.GenericProductData), 1, 0, exhaustController.Value.GenericProductData.Business.Data)
                                Next
                            End If
                        Next
                    End If

                Next

                ' Commissioning becomes the group after the last zone: with 3 zones it is labelled
                ' "004. Commissioning". Its rows carry no area.
                If Me._BindingData.Commissioning Then
                    TypeNumberingZone = 0
                    TypeNumeringZoneindArea = TypeNumeringZoneindArea + 1
                    For Each Element In Me._BindingData.CommissioningTotalCosts()
                        TypeNumberingZone = TypeNumberingZone + 1
                        ' The type label uses an unpadded 1, and the order codes are numbered per
                        ' entry; the cost value becomes the price as in the area layout.
                        Me.AddOverviewPosition(Nothing, String.Format("{0}. {1}", TypeNumeringZoneindArea.ToString().PadLeft(3, LEFT_PAD), Me.Translate("XAir_Commissioning")), String.Format("{0}. {1}", 1, Me.Translate("XAir_Commissioning")), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate("XAir_Commissioning")), String.Format("{0}. {1}", TypeNumberingZone.ToString(), Me.Translate(Element.Key)), Me.Translate(Element.Key), 1, Element.Value, Nothing)
                    Next

                End If

                ' Two grouping levels, Zone then Type. The grouped columns are hidden because
                ' their values already appear in the group rows.
                _gv.Columns("Zone").SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                _gv.Columns("Zone").GroupIndex = 0
                _gv.Columns("Zone").Visible = False

                _gv.Columns("Type").SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                _gv.Columns("Type").GroupIndex = 1
                _gv.Columns("Type").Visible = False

                _gv.Columns("SpezificationText").Visible = False
                _gv.Columns("Object").Visible = False


                ' Collapses the groups at the first level, the zones.
                _gv.CollapseGroupLevel(0)
            End If


            ' Fixed widths replace the header-based best fit from the constructor, for both
            ' layouts.
            _gv.Columns("Area").Width = 96
            _gv.Columns("Zone").Width = 96
            _gv.Columns("Type").Width = 96
            _gv.Columns("OrderCode").Width = 256
            _gv.Columns("SpezificationText").Width = 560

            ' The memo editor together with RowAutoHeight lets multi-line specification texts grow
            ' the row height instead of being cut off.
            Dim re As New RepositoryItemMemoEdit
            _gv.Columns("SpezificationText").ColumnEdit = re
            _gv.Columns("SpezificationText").AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
            _gv.Columns("SpezificationText").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Default
            ' Printed rows do not wrap text.
            _gv.AppearancePrint.Row.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            _gv.OptionsView.RowAutoHeight = True

            _gv.Columns("Quantity").Width = 96
            _gv.Columns("Price").Width = 120

            ' Display format for the Price column, matching the format used when amounts are
            ' written into it.
            _gv.Columns("Price").DisplayFormat.FormatString = FMT_PRICE

            _gv.Columns("Object").Width = 120


            ' Captions are translated under the "XAir_" prefix plus the column name. The price
            ' caption gets the currency ISO code of the current price list in brackets, e.g.
            ' "Price [EUR]"; when the service or price list is Nothing, the brackets stay empty.
            For Each col As GridColumn In _gv.Columns
                col.Caption = Translate(_sPrefixForTranslation & col.Name)
                If col.Name = "colPrice" Then
                    col.Caption = col.Caption & String.Format(" [{0}]", _PriceService?.CurrentPriceList?.CurrencyIso)
                End If
            Next

            ' Prices are requested only after all rows exist, because the price events update
            ' existing rows and never add new ones.
            Me.GetPrices()

            ' Shown here even before prices arrive; UpdateOverviewPrice shows it again when prices
            ' come in.
            Me.lciOverviewGrid.Visibility = LayoutVisibility.Always

            Me.Cursor = Cursors.Default
        End If

    End Sub


    'Adds a column a
    Private Sub AddColAPosition(ByVal _Area As String, ByVal _Zone As String, ByVal _Type As String, ByVal _Caption As String, ByVal _OrderCode As String, ByVal _SpezificationText As String, ByVal _Quantity As Double, ByVal _Preis As Double, ByVal _Object As Object)
        Dim row As DataRow = _dtServices.NewRow()
        row("ColA") = "WWWW"
        row("Zone") = _Zone
        row("Type") = _Type
        row("OrderCode") = _OrderCode
        row("SpezificationText") = _SpezificationText
        row("Quantity") = _Quantity
        Select Case _Preis
            Case -1
                row("Price") = Translate("provided on site")
            Case 0
                row("Price") = Translate("on request")
            Case Else
                row("Price") = _Preis
        End Select
        row("Object") = _Object
        _dtServices.Rows.Add(row)
    End Sub
    'Adds a position to the overview
    Private Sub AddOverviewPosition(ByVal _Area As String, ByVal _Zone As String, ByVal _Type As String, ByVal _Caption As String, ByVal _OrderCode As String, ByVal _SpezificationText As String, ByVal _Quantity As Double, ByVal _Preis As Double, ByVal _Object As Object)
        ' Adds one overview row. The price argument doubles as a marker: -1 writes the translated
        ' "provided on site", 0 writes the translated "on request", and any other value is
        ' formatted with thousands separators and two decimals. A real price of exactly 0 is
        ' therefore shown as "on request".
        Dim row As DataRow = _dtServices.NewRow()
        row("Area") = _Area
        row("Zone") = _Zone
        row("Type") = _Type
        row("OrderCode") = _OrderCode
        row("SpezificationText") = _SpezificationText
        row("Quantity") = _Quantity
        ' Select Case compares the Double exactly, so -1.0 and 0.0 are the only values turned into
        ' text.
        Select Case _Preis
            Case -1
                row("Price") = Translate("provided on site")
            Case 0
                row("Price") = Translate("on request")
            Case Else
                ' Formatted under the current culture, e.g. 1500 becomes "1,500.00" under an
                ' English culture.
                row("Price") = String.Format("{0:#,##0.00}", _Preis)
        End Select
        row("Object") = _Object
        _dtServices.Rows.Add(row)
    End Sub
    'adds an order code in the overview
    Private Sub AddOverviewPosition(ByVal _Area As String, ByVal _Zone As String, ByVal _Type As String, ByVal _Caption As String, ByVal _OrderCode As String, ByVal _Object As Object)
        ' Overload for a row without quantity and price: the order code doubles as the
        ' specification text, and Quantity and Price stay DBNull.
        Dim row As DataRow = _dtServices.NewRow()
        row("Area") = _Area
        row("Zone") = _Zone
        row("Type") = _Type
        row("OrderCode") = _OrderCode
        row("SpezificationText") = _OrderCode
        row("Object") = _Object
        _dtServices.Rows.Add(row)
    End Sub


    ''' <summary>
    ''' Updates the layout caption through the service passed in, then rebuilds the whole table, so
    ''' every row label, column caption and price request follows the new language.
    ''' </summary>
    Public Sub OnLanguageChanged(ByVal message As LanguageChangedMessage, ByVal service As ITranslatingService)
        Me.lcgOverview.Text = service.Translate("XAir_" & Me.lcgOverview.Name & "_Text")
        Calculate_Overview()
    End Sub

    ''' <summary>
    ''' Resolves the translating service on every call, so the text follows whichever language is
    ''' active at that moment.
    ''' </summary>
    Private Function Translate(ByVal _s As String) As String
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_s)
    End Function

    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Calculate_Overview()
    End Sub

    ''' <summary>
    ''' Reads three price flags from the price settings. If no settings service is resolved, all
    ''' three stay False.
    ''' </summary>
    Private Sub InitializePriceSettings()
        Dim broker As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        If broker IsNot Nothing Then
            _ShowPrices = broker.GetSettings(Of SettingsPricesData)().ShowPrices
            _ApplyRebate = broker.GetSettings(Of SettingsPricesData)().ApplyRebate
            _ApplySurcharge = broker.GetSettings(Of SettingsPricesData)().ApplySurcharge
        End If
    End Sub
    Private _ShowPrices As Boolean
    Private _ApplyRebate As Boolean
    Private _ApplySurcharge As Boolean


    Private _exdg As GridControl
    Private _exdgCom As GridControl
    ''' <summary>
    ''' Regroups the existing rows without rebuilding them. The radio value "OrderCYSADEXProject"
    ''' groups by Area, Zone and Type; "OrderAreas" by Area only; "OrderZones" by Zone only. Any
    ''' other value changes nothing.
    ''' </summary>
    Private Sub RadioGroup1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioGroup1.SelectedIndexChanged
        ' Reads the selected value as text; a Nothing EditValue would throw on ToString.
        Dim Grouptype = CType(sender, DevExpress.XtraEditors.BaseEdit).EditValue.ToString()
        Select Case Grouptype
            ' The checks are nested, so if the Area column is missing, the Zone and Type columns
            ' are not touched either.
            Case "OrderCYSADEXProject"

                Dim col_Area As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Area")
                If col_Area IsNot Nothing Then
                    col_Area.SortMode = ColumnSortMode.Value
                    col_Area.GroupIndex = 0

                    Dim col_Zone As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Zone")
                    If col_Zone IsNot Nothing Then
                        col_Zone.SortMode = ColumnSortMode.Value
                        col_Zone.GroupIndex = 1

                        Dim col_Type As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Type")
                        If col_Type IsNot Nothing Then
                            col_Type.SortMode = ColumnSortMode.Value
                            col_Type.GroupIndex = 2

                        End If
                    End If
                End If


            ' GroupIndex -1 removes the Zone and Type columns from grouping, so rows are listed
            ' flat under each area.
            Case "OrderAreas"
                Dim col_Area As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Area")
                If col_Area IsNot Nothing Then
                    col_Area.SortMode = ColumnSortMode.Value
                    col_Area.GroupIndex = 0

                    Dim col_Zone As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Zone")
                    If col_Zone IsNot Nothing Then
                        col_Zone.SortMode = ColumnSortMode.Value
                        col_Zone.GroupIndex = -1

                        Dim col_Type As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Type")
                        If col_Type IsNot Nothing Then
                            col_Type.SortMode = ColumnSortMode.Value
                            col_Type.GroupIndex = -1

                        End If


                    End If

                End If

            ' Only zones are grouped; the Area column is ungrouped.
            Case "OrderZones"
                Dim col_Area As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Area")
                If col_Area IsNot Nothing Then
                    col_Area.SortMode = ColumnSortMode.Value
                    col_Area.GroupIndex = -1

                    Dim col_Zone As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Zone")
                    If col_Zone IsNot Nothing Then
                        col_Zone.SortMode = ColumnSortMode.Value
                        col_Zone.GroupIndex = 0


                        Dim col_Type As DevExpress.XtraGrid.Columns.GridColumn = Me._gv.Columns("Type")
                        If col_Type IsNot Nothing Then
                            col_Type.SortMode = ColumnSortMode.Value
                            col_Type.GroupIndex = -1

                        End If


                    End If
                End If
            Case Else
                ' Code nach Anweisungen ausführen, wenn die Ausdruckswerte nicht übereinstimmen
        End Select


    End Sub


    ''' <summary>
    ''' Exports the overview grid to an Excel file chosen by the user and opens it with the program
    ''' associated with the file type. Any failure, including in the dialog or the export, is shown
    ''' in a message box titled with the translated "File IO Error".
    ''' </summary>
    Private Sub SimpleButton1_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles btnExcelExport.Click
        Try
            'hier werden alle Daten als Excel exportiert 
            Dim exportFile As FileInfo = ExcelExportFile()
            ' A cancelled dialog returns Nothing and nothing is exported.
            If exportFile IsNot Nothing Then

                ' With AutoWidth off, the exported columns keep the widths set in
                ' Calculate_Overview instead of being squeezed to the page.
                _gv.OptionsPrint.AutoWidth = False
                Dim extension = exportFile.Extension

                ' The extension is compared exactly, including case, with ".xlsx" and ".xls", the
                ' two entries offered by ExcelFilter.
                Select Case extension
                    Case ".xlsx"

                        _exdg.ExportToXlsx(exportFile.FullName)

                    Case ".xls"
                        _exdg.ExportToXls(exportFile.FullName)
                End Select

                Me.Cursor = Cursors.Default
                ' Starts the file through the shell, so the program associated with the extension
                ' opens it.
                System.Diagnostics.Process.Start(exportFile.FullName)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, service.Translate("File IO Error"), MessageBoxButtons.OK, MessageBoxIcon.[Error])
        End Try

    End Sub
    ''' <summary>
    ''' Shows a save dialog filtered to the Excel formats, starting in DataFolder. It returns the
    ''' chosen file, or Nothing on cancel.
    ''' </summary>
    Public Function ExcelExportFile() As FileInfo
        Dim result As FileInfo = Nothing
        Using dialog As New SaveFileDialog
            With dialog
                .AutoUpgradeEnabled = True
                .Filter = ExcelFilter
                .RestoreDirectory = True
                .InitialDirectory = DataFolder.FullName
                ' Only the first selected name is used.
                If (.ShowDialog = DialogResult.OK) Then
                    result = New FileInfo(.FileNames.First)
                    ' Saves the chosen folder to the application settings, so the next export
                    ' dialog opens there.
                    Me.DefaultFolder = result.DirectoryName
                End If

            End With
        End Using
        Return result
    End Function
    ''' <summary>
    ''' Chooses the dialog's start folder. The saved DefaultFolder is used when it is set, can be
    ''' parsed as a path and exists; otherwise the common documents folder is used.
    ''' </summary>
    Private Function DataFolder() As DirectoryInfo
        Dim sourceFolder As DirectoryInfo = Nothing
        ' An empty or missing setting skips straight to the fallback folder.
        If Not String.IsNullOrEmpty(Me.DefaultFolder) Then
            Try
                sourceFolder = New DirectoryInfo(Me.DefaultFolder)
            Catch
            End Try

            If sourceFolder IsNot Nothing AndAlso Not sourceFolder.Exists Then
                sourceFolder = Nothing
            End If
        End If

        ' Reached when the setting is empty, its path throws in the DirectoryInfo constructor (the
        ' exception is swallowed) or the folder no longer exists.
        If sourceFolder Is Nothing Then
            sourceFolder = New DirectoryInfo(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments))
        End If
        Return sourceFolder
    End Function
    ''' <summary>
    ''' Backed by the application settings rather than a field, so the value persists between
    ''' sessions.
    ''' </summary>
    Private Property DefaultFolder As String
        Get
            ' The getter reads the saved settings.
            Return ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsApplicationData)().DataFolder
        End Get
        Set(value As String)
            ' The setter writes to the unsaved copy and then saves it at once, so the folder is
            ' stored immediately.
            With ServiceLocator.Current.GetInstance(Of ISettingsService)()
                .GetUnsavedSettings(Of SettingsApplicationData)().DataFolder = value
                .Save(Of SettingsApplicationData)()
            End With
        End Set
    End Property
    ''' <summary>
    ''' Builds the save dialog filter string, with one "description (*.ext)|*.ext" pair per format
    ''' joined by "|" and translated descriptions, e.g. "Excel Workbook (*.xlsx)|*.xlsx|Excel
    ''' 97-2003 Workbook (*.xls)|*.xls".
    ''' </summary>
    Private ReadOnly Property ExcelFilter As String
        Get
            ' Static locals are created once and kept between calls of the property.
            Static filterMap As New Dictionary(Of String, String) From {{"xlsx", "Excel Workbook"},
                                                                        {"xls", "Excel 97-2003 Workbook"}}


            ' The list is static too, so the Finally block clears it to stop entries piling up
            ' from call to call.
            Static filters As New List(Of String)
            Try
                With ServiceLocator.Current.GetInstance(Of ITranslatingService)
                    ' The descriptions are translated on each call, so the filter follows the
                    ' current language.
                    filters.AddRange(From kvp In filterMap Select String.Format("{0} (*.{1})|*.{1}", .Translate(kvp.Value), kvp.Key))
                    Return String.Join("|", filters)
                End With
            Finally
                ' Finally runs after the Return value has been computed, so the joined string is
                ' complete before the list is emptied.
                filters.Clear()
            End Try
        End Get
    End Property
End Class
