' Turns the data of one lab-control room wizard into DataTables for a room balance printout. It
' builds one header table with a single row of room settings, balance figures, warning flags and
' validation notes, and one detail table for each device group that has matching devices. The
' constructor fixes the order: it starts a background price request, builds the balance helper and
' overview grid, fills the detail tables, then the header table, and finally waits for the price
' result and writes per-line prices into the detail rows. While detail rows are built, order codes
' are wrapped into printed lines, and two dictionaries record how each line maps back to a full
' order code, so the price step can find the price for each line.
Imports System.ComponentModel
Imports System.Text
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Validation
Imports CYSADEX.Data.Product
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.LabControl.Data
Imports CommonServiceLocator
Imports NLog
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports System.Threading
Imports CYSADEX.Core.Services

''' <summary>
''' Built once per room: all tables are filled in the constructor and exposed read-only afterwards.
''' Dispose cancels the price token and releases the price task, completion source and price
''' service, and leaves the tables untouched.
''' </summary>
Public Class LLRoomBalanceData
    Implements IDisposable

    ''' <summary>
    ''' Pairs an order code with a flag that makes the price step print "0" for it instead of a
    ''' looked-up price. Entries are created only for lab control devices and their accessories, and
    ''' the flag is True only for the TamOrderCode of such a device.
    ''' </summary>
    Private Class MappingInfoObject
        Public ReadOnly Property OrderCode As IOrderCode
        Public ReadOnly Property IgnorePrice As Boolean

        Public Sub New(pOrderCode As IOrderCode, pIgnorePrice As Boolean)
            _IgnorePrice = pIgnorePrice
            _OrderCode = pOrderCode

        End Sub
    End Class

#Region "Class variable & properties"

    'New
    Private _llLabControlWizardData As LabControlWizardData
    ''' <summary>
    ''' The header table is built by CreateRoomDataHeaderTable, and only after all detail tables
    ''' exist.
    ''' </summary>
    Private _llRoomDataHeaderTable, _llRoomBalanceDetailTable As DataTable
    ''' <summary>
    ''' Rows of the balance overview from the balance calculator, read by fixed position from 0 to
    ''' 9. Which positions hold extract figures and which hold supply figures depends on the room's
    ''' control type, as AddRowRoomBalance shows.
    ''' </summary>
    Private _OverviewGrid As IEnumerable(Of RoomBalance.IBalance)
    ''' <summary>
    ''' Detail tables in creation order. A table is added only when it received at least one row, so
    ''' the count is the number of non-empty device groups, and the price step walks exactly these
    ''' tables.
    ''' </summary>
    Private _listDetailTables As List(Of DataTable) = New List(Of DataTable)
    Private _llRoomBalanceHelper As RoomBalance.RoomBalanceHelper
    Private _systemOfUnits As CYSADEXGlobalization.SystemOfUnits = New CYSADEXGlobalization.SystemOfUnits
    ''' <summary>
    ''' Declared WithEvents so that PricesChanged and StateChanged reach the handlers below; those
    ''' handlers complete _PriceTaskCompletionSource.
    ''' </summary>
    Private WithEvents _PriceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
    ''' <summary>
    ''' Id handed to the price service and compared case-insensitively with the task id of incoming
    ''' events; events carrying any other id are ignored.
    ''' </summary>
    Private _PriceTaskId As String = String.Empty
    ''' <summary>
    ''' Token given to the GetPrices task and cancelled in Dispose.
    ''' </summary>
    Private _PriceCancellationTokenSource As New CancellationTokenSource
    ''' <summary>
    ''' Completion source that turns the event-based price service into a task; _PricesTask is its
    ''' task and is what the constructor polls. Whichever path sets the result first decides the
    ''' dictionary that reaches UpdateTablesWithPrices.
    ''' </summary>
    Private _PriceTaskCompletionSource As New TaskCompletionSource(Of IDictionary(Of Core.PriceKey, IPrice))
    Private _PricesTask As Task(Of IDictionary(Of Core.PriceKey, IPrice)) = _PriceTaskCompletionSource.Task
    ''' <summary>
    ''' Becomes True once any device of any collection processed so far has CompleteShutOff set, and
    ''' never returns to False. From then on, GetFormatedOrdercode shortens the maximum order code
    ''' line by 7 characters on every call.
    ''' </summary>
    Private bCompleteShutOff As Boolean = False
    ''' <summary>
    ''' Set per device just before its order code is formatted, so GetFormatedOrdercode sees the
    ''' diversity flag of the current fume cupboard; it holds False for every other device type.
    ''' </summary>
    Private bDiversityControl As Boolean = False
    ''' <summary>
    ''' Maps each printed order code line to the full code it came from. A short code maps to
    ''' itself, and the first line of a wrapped code maps to the whole code. The continuation line
    ''' of a wrapped code has no entry, and the first mapping stored for a key wins.
    ''' </summary>
    Private ocRowMapping As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Maps an order code presentation string to its order code object, so the price step can
    ''' switch to the unmodified presentation. It is created lazily in AddRowRoomDetails and stays
    ''' Nothing when no lab control device with an order code is processed, which
    ''' UpdateTablesWithPrices checks for.
    ''' </summary>
    Private OrderCodeMapper As Dictionary(Of String, MappingInfoObject)

    Public ReadOnly Property LLRoomBalance As LabControlWizardData
        Get
            Return _llLabControlWizardData
        End Get
    End Property

    Public ReadOnly Property OverviewGrid As IEnumerable(Of RoomBalance.IBalance)
        Get
            Return _OverviewGrid
        End Get
    End Property

    Public ReadOnly Property LLRoomDataHeaderTable() As DataTable
        Get
            Return _llRoomDataHeaderTable
        End Get
    End Property

    Public ReadOnly Property LLRoomBalanceDetailTable() As DataTable
        Get
            Return _llRoomBalanceDetailTable
        End Get
    End Property

    Public ReadOnly Property ListDetailsTables As List(Of DataTable)
        Get
            Return _listDetailTables
        End Get
    End Property

    Public ReadOnly Property LLRommBalanceHelper As RoomBalance.RoomBalanceHelper
        Get
            Return _llRoomBalanceHelper
        End Get
    End Property

    ''' <summary>
    ''' Reads the system of units from the settings service on every access and returns its volume
    ''' flow unit string. GetValue compares that string with "m³/h" and "cfm", so any other unit
    ''' leaves values unconverted.
    ''' </summary>
    Private ReadOnly Property Unit As String
        Get
            Dim tLocalSettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
            Dim tUnits As New clsUnits(tLocalSettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)
            Return tUnits.Unit(clsUnits.eUnit.eVolFlow)

        End Get
    End Property
    ''' <summary>
    ''' Counts the non-empty detail tables, so it is meaningful only after the constructor has
    ''' created them; AddRowRoomBalance reads it for the bAllowedTotalExhaust flag.
    ''' </summary>
    Private ReadOnly Property ControllerCount As Integer
        Get
            Return _listDetailTables.Count
        End Get
    End Property
    ''' <summary>
    ''' The warning checks below share one pattern: negative overview values count as 0, others are
    ''' converted with CInt (nearest integer, halves to even), and the integers are compared.
    ''' Example: sum 99.4 and required 99.6 become 99 and 100, so the flag is True. This one
    ''' compares overview rows 3 and 0 at Vmin.
    ''' </summary>
    Private ReadOnly Property SumExctractairlesserMinimumrequiredextractairVmin As Boolean
        Get
            Dim SumExtractairVmin As Integer = If(_OverviewGrid(3).VminUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VminUV.CurrentValue), 0)
            Dim MinReqExtractairVmin As Integer = If(_OverviewGrid(0).VminUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VminUV.CurrentValue), 0)
            Return SumExtractairVmin < MinReqExtractairVmin
        End Get
    End Property
    Private ReadOnly Property SumExctractairlesserMinimumrequiredextractairVmax As Boolean
        Get
            Dim SumExtractairVmax As Integer = If(_OverviewGrid(3).VmaxUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VmaxUV.CurrentValue), 0)
            Dim MinReqExtractairVmax As Integer = If(_OverviewGrid(0).VmaxUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VmaxUV.CurrentValue), 0)
            Return SumExtractairVmax < MinReqExtractairVmax
        End Get
    End Property
    ''' <summary>
    ''' Reduced-operation checks return False when the room does not display standby, whatever the
    ''' values are. The increased-operation checks do the same with DisplayEmerge.
    ''' </summary>
    Private ReadOnly Property SumExctractairlesserMinimumrequiredextractairVred As Boolean
        Get
            Dim SumExtractairVred As Integer = If(_OverviewGrid(3).VReducedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VReducedOperationUV.CurrentValue), 0)
            Dim MinReqExtractairVred As Integer = If(_OverviewGrid(0).VReducedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VReducedOperationUV.CurrentValue), 0)
            If Not LLRoomBalance.Room.DisplayStandby Then
                Return False
            Else
                Return SumExtractairVred < MinReqExtractairVred
            End If
        End Get
    End Property
    Private ReadOnly Property SumExctractairlesserMinimumrequiredextractairVincr As Boolean
        Get
            Dim SumExtractairVincr As Integer = If(_OverviewGrid(3).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VIncreasedOperationUV.CurrentValue), 0)
            Dim MinReqExtractairVincr As Integer = If(_OverviewGrid(0).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VIncreasedOperationUV.CurrentValue), 0)
            If Not LLRoomBalance.Room.DisplayEmerge Then
                Return False
            Else
                Return SumExtractairVincr < MinReqExtractairVincr
            End If
        End Get
    End Property
    ''' <summary>
    ''' The supply checks read the same overview rows 3 and 0 as the extract checks. With supply-led
    ''' control, AddRowRoomBalance writes these rows as the supply sum and the minimum required
    ''' supply air.
    ''' </summary>
    Private ReadOnly Property SumSupplyairlesserMinimumrequiredsupplyairVmin As Boolean
        Get
            Dim SumSupplyairVmin As Integer = If(_OverviewGrid(3).VminUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VminUV.CurrentValue), 0)
            Dim MinReqSupplyairVmin As Integer = If(_OverviewGrid(0).VminUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VminUV.CurrentValue), 0)
            Return SumSupplyairVmin < MinReqSupplyairVmin
        End Get
    End Property
    Private ReadOnly Property SumSupplyairlesserMinimumrequiredsupplyairVred As Boolean
        Get
            Dim SumSupplyairVred As Integer = If(_OverviewGrid(3).VReducedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VReducedOperationUV.CurrentValue), 0)
            Dim MinReqSupplyairVred As Integer = If(_OverviewGrid(0).VReducedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VReducedOperationUV.CurrentValue), 0)
            If Not LLRoomBalance.Room.DisplayStandby Then
                Return False
            Else
                Return SumSupplyairVred < MinReqSupplyairVred
            End If
        End Get
    End Property
    Private ReadOnly Property SumSupplyairlesserMinimumrequiredsupplyairVmax As Boolean
        Get
            Dim SumSupplyairVmax As Integer = If(_OverviewGrid(3).VmaxUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VmaxUV.CurrentValue), 0)
            Dim MinReqSupplyairVmax As Integer = If(_OverviewGrid(0).VmaxUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VmaxUV.CurrentValue), 0)
            Return SumSupplyairVmax < MinReqSupplyairVmax
        End Get
    End Property
    Private ReadOnly Property SumSupplyairlesserMinimumrequiredsupplyairVincr As Boolean
        Get
            Dim SumSupplyairVincr As Integer = If(_OverviewGrid(3).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(3).VIncreasedOperationUV.CurrentValue), 0)
            Dim MinReqSupplyairVincr As Integer = If(_OverviewGrid(0).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(0).VIncreasedOperationUV.CurrentValue), 0)
            If Not LLRoomBalance.Room.DisplayEmerge Then
                Return False
            Else
                Return SumSupplyairVincr < MinReqSupplyairVincr
            End If
        End Get
    End Property
    ''' <summary>
    ''' Flags inequality between overview rows 9 and 5 after the same clamping and rounding, so a
    ''' difference in either direction raises the warning. Example: 300.4 and 299.6 both become 300,
    ''' giving False.
    ''' </summary>
    Private ReadOnly Property RequiredRoomAirunequalResultantRoomAirVmin As Boolean
        Get
            Dim RequRoomAirVmin As Integer = If(_OverviewGrid(9).VminUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(9).VminUV.CurrentValue), 0)
            Dim ResultRoomAirVmin As Integer = If(_OverviewGrid(5).VminUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(5).VminUV.CurrentValue), 0)
            Return Not RequRoomAirVmin = ResultRoomAirVmin
        End Get
    End Property
    Private ReadOnly Property RequiredRoomAirunequalResultantRoomAirVmax As Boolean
        Get
            Dim RequRoomAirVmax As Integer = If(_OverviewGrid(9).VmaxUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(9).VmaxUV.CurrentValue), 0)
            Dim ResultRoomAirVmax As Integer = If(_OverviewGrid(5).VmaxUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(5).VmaxUV.CurrentValue), 0)
            Return Not RequRoomAirVmax = ResultRoomAirVmax
        End Get
    End Property
    Private ReadOnly Property RequiredRoomAirunequalResultantRoomAirVred As Boolean
        Get
            Dim RequRoomAirVred As Integer = If(_OverviewGrid(9).VReducedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(9).VReducedOperationUV.CurrentValue), 0)
            Dim ResultRoomAirVred As Integer = If(_OverviewGrid(5).VReducedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(5).VReducedOperationUV.CurrentValue), 0)
            If Not LLRoomBalance.Room.DisplayStandby Then
                Return False
            Else
                Return Not RequRoomAirVred = ResultRoomAirVred
            End If
        End Get
    End Property
    Private ReadOnly Property RequiredRoomAirunequalResultantRoomAirVincr As Boolean
        Get
            Dim RequRoomAirVincr As Integer = If(_OverviewGrid(9).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(9).VIncreasedOperationUV.CurrentValue), 0)
            Dim ResultRoomAirVincr As Integer = If(_OverviewGrid(5).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(_OverviewGrid(5).VIncreasedOperationUV.CurrentValue), 0)
            If Not LLRoomBalance.Room.DisplayEmerge Then
                Return False
            Else
                Return Not RequRoomAirVincr = ResultRoomAirVincr
            End If
        End Get
    End Property

#End Region

#Region "Construktor / Destructor"

    'constructor
    Public Sub New(ByVal wizarddata As LabControlWizardData)
        _llLabControlWizardData = wizarddata
        ' GetPrices runs on a separate task while the tables are built. When the constructor is
        ' not itself running inside a task, TaskScheduler.Current is the default scheduler, so the
        ' work goes to the thread pool. The returned task is not awaited; completion is signalled
        ' through _PriceTaskCompletionSource instead.
        Dim dummy As Task = Task.Factory.StartNew(AddressOf GetPrices, _PriceCancellationTokenSource.Token, TaskCreationOptions.None, TaskScheduler.Current)
        Application.DoEvents()
        ' The helper supplies DinExhaust and PlannedRoomExhaust for the header row, so it must
        ' exist before CreateRoomDataHeaderTable runs.
        _llRoomBalanceHelper = New RoomBalance.RoomBalanceHelper(wizarddata.Room, wizarddata.FumeCupboards, wizarddata.ConstantSupplyExtractAirDevices, wizarddata.VariableSupplyExtractAirDevices, wizarddata.AdditionalSupplyExtractAirDevices, wizarddata.RoomControlOutputDevices, wizarddata.RoomControlInputDevices)
        ' Fills _OverviewGrid, which the header row and the exhaust-optimised room control rows
        ' read by index; it has to run before any table is created.
        recalculateOverview()
        ' Group order follows the leading air side: extract groups come first for extract-led
        ' rooms and supply groups first otherwise. This order fixes the order of
        ' ListDetailsTables. Because bCompleteShutOff only ever turns on, it also decides which
        ' groups' order codes are wrapped at the shorter width.
        If LLRoomBalance.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
            CreateRoomBalanceDetailsTable("Extractor")
            CreateRoomBalanceDetailsTable("Variable extract air")
            CreateRoomBalanceDetailsTable("Constant extract air")
            CreateRoomBalanceDetailsTable("Additional extract air")
            CreateRoomBalanceDetailsTable("RoomControlOutput")
            CreateRoomBalanceDetailsTable("Variable supply air")
            CreateRoomBalanceDetailsTable("Constant supply air")
            CreateRoomBalanceDetailsTable("Additional supply air")
            CreateRoomBalanceDetailsTable("RoomControlInput")
        Else
            CreateRoomBalanceDetailsTable("Variable supply air")
            CreateRoomBalanceDetailsTable("Constant supply air")
            CreateRoomBalanceDetailsTable("Additional supply air")
            CreateRoomBalanceDetailsTable("RoomControlInput")
            CreateRoomBalanceDetailsTable("Extractor")
            CreateRoomBalanceDetailsTable("Variable extract air")
            CreateRoomBalanceDetailsTable("Constant extract air")
            CreateRoomBalanceDetailsTable("Additional extract air")
            CreateRoomBalanceDetailsTable("RoomControlOutput")
        End If
        ' Created after the detail tables because the header row uses ControllerCount, which
        ' counts them.
        _llRoomDataHeaderTable = CreateRoomDataHeaderTable()
        ' This wait ends only once the price completion source has a result. That happens when
        ' GetPrices fails or gets False back from the price service, when PricesChanged arrives for
        ' _PriceTaskId, or when StateChanged reports Error or Cancelled for it. DoEvents keeps
        ' Windows messages flowing meanwhile. SetResult always leaves the task in RanToCompletion,
        ' even with Nothing, so a failed or cancelled request also ends the wait and arrives below
        ' as a Nothing dictionary.
        While (Not _PricesTask.Status = TaskStatus.RanToCompletion)
            Application.DoEvents()
        End While
        ' The dictionary may be Nothing here when the request failed or was cancelled;
        ' UpdateTablesWithPrices then finds no prices and writes only blank or zero price lines.
        If _PricesTask.Status = TaskStatus.RanToCompletion Then
            UpdateTablesWithPrices(_PricesTask.Result)
        Else
            UpdateTablesWithPrices(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Asks the balance calculator for the printable balance rows for the room's control type and
    ''' replaces the grid.
    ''' </summary>
    Protected Sub recalculateOverview()
        _OverviewGrid = _llLabControlWizardData.BalanceCalculator.GetPrintRoomBalances(Me.LLRoomBalance.Room.ControlType)
    End Sub

    ''' <summary>
    ''' Builds the single-row header table. The column names are the keys that AddRowRoomBalance
    ''' writes to. A name written there but missing here makes the DataRow indexer throw, and a
    ''' value of the wrong kind for a typed column fails the assignment.
    ''' </summary>
    Private Function CreateRoomDataHeaderTable() As DataTable

        Dim dt As New DataTable("LLRoomBalance")

        AddColumn(dt, "ShortDescription", GetType(String))
        AddColumn(dt, "LongDescription", GetType(String))
        AddColumn(dt, "System", GetType(String))
        AddColumn(dt, "ControlTypeOutput", GetType(Boolean))
        AddColumn(dt, "ControlType", GetType(String))
        AddColumn(dt, "RoomPressureControl", GetType(Boolean))
        AddColumn(dt, "RoomPressure", GetType(String))
        AddColumn(dt, "RoomHeight", GetType(String))
        AddColumn(dt, "RoomSize", GetType(String))
        AddColumn(dt, "DinExhaust", GetType(String))
        AddColumn(dt, "PlannedExhaust", GetType(String))
        AddColumn(dt, "PlannedExhaustSupply", GetType(String))
        AddColumn(dt, "Overflow", GetType(String))
        AddColumn(dt, "MinimumRoomExhaust", GetType(String))
        AddColumn(dt, "UserComment", GetType(String))
        AddColumn(dt, "bReducedtotalextractair", GetType(Boolean))
        AddColumn(dt, "Reducedtotalextractair", GetType(String))
        AddColumn(dt, "Reducedtotalsupplyair", GetType(String))
        AddColumn(dt, "bIncreasedtotalextractair", GetType(Boolean))
        AddColumn(dt, "Increasedtotalextractair", GetType(String))
        AddColumn(dt, "Increasedtotalsupplyair", GetType(String))
        AddColumn(dt, "ExhaustBalanceOptimization", GetType(Boolean))
        AddColumn(dt, "SimultaneousnessControl", GetType(Boolean))
        AddColumn(dt, "Factor", GetType(String))
        AddColumn(dt, "AllowedTotalExhaust", GetType(String))
        AddColumn(dt, "bAllowedTotalExhaust", GetType(Boolean))
        AddColumn(dt, "VolumeFlowShear", GetType(String))
        AddColumn(dt, "WithVmin", GetType(Double))
        AddColumn(dt, "WithVmax", GetType(Double))
        AddColumn(dt, "WithVred", GetType(Double))
        AddColumn(dt, "WithVincr", GetType(Double))
        AddColumn(dt, "WithVminFP", GetType(Double))
        AddColumn(dt, "WithVmaxFP", GetType(Double))
        AddColumn(dt, "WithVredFP", GetType(Double))
        AddColumn(dt, "WithVincrFP", GetType(Double))
        AddColumn(dt, "wiVminLeft", GetType(Double))
        AddColumn(dt, "wiVmaxLeft", GetType(Double))
        AddColumn(dt, "wiVredLeft", GetType(Double))
        AddColumn(dt, "wiVincrLeft", GetType(Double))

        AddColumn(dt, "MinimumrequiredextractairVmin", GetType(Double))
        AddColumn(dt, "MinimumrequiredextractairVmax", GetType(Double))
        AddColumn(dt, "MinimumrequiredextractairVred", GetType(Double))
        AddColumn(dt, "MinimumrequiredextractairVinc", GetType(Double))
        AddColumn(dt, "SumtechnicalextractairVmin", GetType(Double))
        AddColumn(dt, "SumtechnicalextractairVmax", GetType(Double))
        AddColumn(dt, "SumtechnicalextractairVred", GetType(Double))
        AddColumn(dt, "SumtechnicalextractairVinc", GetType(Double))
        AddColumn(dt, "ResultantroomextractairVmin", GetType(Double))
        AddColumn(dt, "ResultantroomextractairVmax", GetType(Double))
        AddColumn(dt, "ResultantroomextractairVred", GetType(Double))
        AddColumn(dt, "ResultantroomextractairVinc", GetType(Double))
        AddColumn(dt, "SumextractairVmin", GetType(Double))
        AddColumn(dt, "SumextractairVmax", GetType(Double))
        AddColumn(dt, "SumextractairVred", GetType(Double))
        AddColumn(dt, "SumextractairVinc", GetType(Double))
        AddColumn(dt, "SumtechnicalsupplyairVmin", GetType(Double))
        AddColumn(dt, "SumtechnicalsupplyairVmax", GetType(Double))
        AddColumn(dt, "SumtechnicalsupplyairVred", GetType(Double))
        AddColumn(dt, "SumtechnicalsupplyairVinc", GetType(Double))
        AddColumn(dt, "ResultantroomsupplyairVmin", GetType(Double))
        AddColumn(dt, "ResultantroomsupplyairVmax", GetType(Double))
        AddColumn(dt, "ResultantroomsupplyairVred", GetType(Double))
        AddColumn(dt, "ResultantroomsupplyairVinc", GetType(Double))
        AddColumn(dt, "SumsupplyairVmin", GetType(Double))
        AddColumn(dt, "SumsupplyairVmax", GetType(Double))
        AddColumn(dt, "SumsupplyairVred", GetType(Double))
        AddColumn(dt, "SumsupplyairVinc", GetType(Double))

        AddColumn(dt, "AirtransferVmin", GetType(Double))
        AddColumn(dt, "AirtransferVmax", GetType(Double))
        AddColumn(dt, "AirtransferVred", GetType(Double))
        AddColumn(dt, "AirtransferVinc", GetType(Double))
        AddColumn(dt, "AirchangeVmin", GetType(Double))
        AddColumn(dt, "AirchangeVmax", GetType(Double))
        AddColumn(dt, "AirchangeVred", GetType(Double))
        AddColumn(dt, "AirchangeVinc", GetType(Double))
        AddColumn(dt, "MinimumrequiredsupplyairVmin", GetType(Double))
        AddColumn(dt, "MinimumrequiredsupplyairVmax", GetType(Double))
        AddColumn(dt, "MinimumrequiredsupplyairVred", GetType(Double))
        AddColumn(dt, "MinimumrequiredsupplyairVinc", GetType(Double))
        AddColumn(dt, "Is2VolumeFlow", GetType(Boolean))
        AddColumn(dt, "Is3VolumeFlow", GetType(Boolean))
        AddColumn(dt, "Is4VolumeFlow", GetType(Boolean))
        AddColumn(dt, "Results", GetType(String))
        AddColumn(dt, "LayoutDiff", GetType(Integer))
        AddColumn(dt, "bNotes", GetType(Boolean))

        AddColumn(dt, "bWarningIconVminZ3", GetType(Boolean))
        AddColumn(dt, "bWarningIconVminZ4", GetType(Boolean))
        AddColumn(dt, "bWarningIconVminZ6", GetType(Boolean))
        AddColumn(dt, "bWarningIconVminZ9", GetType(Boolean))
        AddColumn(dt, "bWarningIconVmaxZ3", GetType(Boolean))
        AddColumn(dt, "bWarningIconVmaxZ4", GetType(Boolean))
        AddColumn(dt, "bWarningIconVmaxZ6", GetType(Boolean))
        AddColumn(dt, "bWarningIconVmaxZ9", GetType(Boolean))
        AddColumn(dt, "bWarningIconVredZ3", GetType(Boolean))
        AddColumn(dt, "bWarningIconVredZ4", GetType(Boolean))
        AddColumn(dt, "bWarningIconVredZ6", GetType(Boolean))
        AddColumn(dt, "bWarningIconVredZ9", GetType(Boolean))
        AddColumn(dt, "bWarningIconVincrZ3", GetType(Boolean))
        AddColumn(dt, "bWarningIconVincrZ4", GetType(Boolean))
        AddColumn(dt, "bWarningIconVincrZ6", GetType(Boolean))
        AddColumn(dt, "bWarningIconVincrZ9", GetType(Boolean))
        ' Fills and appends the one data row. It reads the overview grid, the helper and
        ' ControllerCount, so all three must be ready at this point.
        AddRowRoomBalance(dt)

        Return dt
    End Function

    ''' <summary>
    ''' Creates a column of the given type, adds it to the table and returns it; callers ignore the
    ''' return value. Adding a name that already exists in the table throws.
    ''' </summary>
    Private Function AddColumn(ByVal dataTable As DataTable, ByVal columnName As String, ByVal type As Type) As DataColumn
        Dim col As New DataColumn(columnName)

        col.DataType = type
        dataTable.Columns.Add(col)

        Return col
    End Function

    ''' <summary>
    ''' Fills the header row in stages: room texts and formatted flows, then layout values chosen by
    ''' which extra operating modes are shown. Next come the balance figures mapped from overview
    ''' rows by control type, the warning flags, validation notes collected over all wizard panels,
    ''' and finally the layout difference.
    ''' </summary>
    Private Sub AddRowRoomBalance(ByVal dataTable As DataTable)

        Dim row As DataRow = dataTable.NewRow()
        Dim tTranslator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim tLayoutDiff As Integer = 0
        Dim tWarningText As String = String.Empty
        Dim tActualGroupPart As String = String.Empty
        Dim tShowNotes As Boolean = False

        ' Helper values pass through GetValue here, so these two are already in display units.
        ' Room values below are converted where they are used.
        Dim tPlannedRoomExhaust As Double = Me.GetValue(Me.Unit, _llRoomBalanceHelper.PlannedRoomExhaust)
        Dim tDinExhaust As Double = Me.GetValue(Me.Unit, _llRoomBalanceHelper.DinExhaust)

        If LLRoomBalance.Room.ShortDescription = String.Empty Then
            row("ShortDescription") = ""
        Else
            row("ShortDescription") = LLRoomBalance.Room.ShortDescription
        End If

        row("LongDescription") = LLRoomBalance.Room.LongDescription
        row("System") = LLRoomBalance.Room.System.RefreshedData.Description
        If LLRoomBalance.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
            row("ControlTypeOutput") = True
            If LLRoomBalance.Room.RoomPressureControl Then
                row("ControlType") = tTranslator.Translate("Extract air led room pressure regulation")
            Else
                row("ControlType") = tTranslator.Translate("Extract air led room balance regulation")
            End If
        Else
            row("ControlTypeOutput") = False
            If LLRoomBalance.Room.RoomPressureControl Then
                row("ControlType") = tTranslator.Translate("Supply air led room pressure regulation")
            Else
                row("ControlType") = tTranslator.Translate("Supply air led room balance regulation")
            End If
        End If
        row("RoomPressureControl") = LLRoomBalance.Room.RoomPressureControl
        row("RoomPressure") = LLRoomBalance.Room.RoomPressure
        ' A negative height or size is stored as 0. Otherwise the value is formatted with two
        ' decimals using regional settings, e.g. 2.5 becomes "2.50" (or "2,50" in a comma
        ' culture).
        If LLRoomBalance.Room.RoomHeight >= 0 Then
            row("RoomHeight") = FormatNumber(LLRoomBalance.Room.RoomHeight, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        Else
            row("RoomHeight") = 0
        End If
        If LLRoomBalance.Room.RoomSize >= 0 Then
            row("RoomSize") = FormatNumber(LLRoomBalance.Room.RoomSize, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        Else
            row("RoomSize") = 0
        End If

        ' Planned exhaust falls back in two steps: the room's own value if not negative, otherwise
        ' the helper's planned exhaust if not negative, otherwise 0. Example with unit m³/h: room
        ' value -1 and helper value 250 give 250 × 3.6 = 900, stored as "900".
        row("PlannedExhaust") = FormatNumber(If(LLRoomBalance.Room.PlannedExhaust >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.PlannedExhaust), If(tPlannedRoomExhaust >= 0, tPlannedRoomExhaust, 0)), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        row("PlannedExhaustSupply") = FormatNumber(If(LLRoomBalance.Room.PlannedSupply >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.PlannedSupply), 0), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        row("DinExhaust") = FormatNumber(If(tDinExhaust >= 0, tDinExhaust, 0), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        ' Unlike its neighbours, overflow is converted without a negative check, so a negative
        ' value is printed as a negative number.
        row("Overflow") = FormatNumber(Me.GetValue(Me.Unit, LLRoomBalance.Room.Overflow), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        row("MinimumRoomExhaust") = FormatNumber(If(LLRoomBalance.Room.MinimumRoomExhaust >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.MinimumRoomExhaust), 0), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        ' The comment text depends on the control type: extract-led rooms print
        ' DinDeviationComment and supply-led rooms print Note.
        row("UserComment") = If(LLRoomBalance.Room.ControlType.Equals(ControlTypeData.OUTPUT), LLRoomBalance.Room.DinDeviationComment, LLRoomBalance.Room.Note)
        row("bReducedtotalextractair") = LLRoomBalance.Room.DisplayStandby
        row("Reducedtotalextractair") = FormatNumber(If(LLRoomBalance.Room.StandbyExhaust >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.StandbyExhaust), 0), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        row("Reducedtotalsupplyair") = FormatNumber(If(LLRoomBalance.Room.StandbySupply >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.StandbySupply), 0), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        row("bIncreasedtotalextractair") = LLRoomBalance.Room.DisplayEmerge
        row("Increasedtotalextractair") = FormatNumber(If(LLRoomBalance.Room.EmergeExhaust >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.EmergeExhaust), 0), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        row("Increasedtotalsupplyair") = FormatNumber(If(LLRoomBalance.Room.EmergeSupply >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.EmergeSupply), 0), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString()
        ' Exactly one of the four branches matches, chosen by the two display flags. Each writes
        ' fixed layout numbers into the With*, With*FP and wi*Left columns, and a mode that is not
        ' displayed gets 0 in all three. Is2VolumeFlow is True in every branch, Is3VolumeFlow when
        ' either extra mode is shown, and Is4VolumeFlow only when both are.
        If LLRoomBalance.Room.DisplayStandby And LLRoomBalance.Room.DisplayEmerge Then
            row("WithVmin") = 9
            row("WithVmax") = 9
            row("WithVred") = 9
            row("WithVincr") = 9
            row("WithVminFP") = 15
            row("WithVmaxFP") = 15
            row("WithVredFP") = 15
            row("WithVincrFP") = 15
            row("Is2VolumeFlow") = True
            row("Is3VolumeFlow") = True
            row("Is4VolumeFlow") = True
            row("wiVminLeft") = 227
            row("wiVmaxLeft") = 242
            row("wiVredLeft") = 257
            row("wiVincrLeft") = 272
        ElseIf LLRoomBalance.Room.DisplayStandby And Not LLRoomBalance.Room.DisplayEmerge Then
            row("WithVmin") = 7.0
            row("WithVmax") = 7.0
            row("WithVred") = 7.0
            row("WithVincr") = 0
            row("WithVminFP") = 20
            row("WithVmaxFP") = 20
            row("WithVredFP") = 20
            row("WithVincrFP") = 0
            row("Is2VolumeFlow") = True
            row("Is3VolumeFlow") = True
            row("Is4VolumeFlow") = False
            row("wiVminLeft") = 227
            row("wiVmaxLeft") = 247
            row("wiVredLeft") = 267
            row("wiVincrLeft") = 0
        ElseIf Not LLRoomBalance.Room.DisplayStandby And LLRoomBalance.Room.DisplayEmerge Then
            row("WithVmin") = 7.0
            row("WithVmax") = 7.0
            row("WithVred") = 0
            row("WithVincr") = 7.0
            row("WithVminFP") = 20
            row("WithVmaxFP") = 20
            row("WithVredFP") = 0
            row("WithVincrFP") = 20
            row("Is2VolumeFlow") = True
            row("Is3VolumeFlow") = True
            row("Is4VolumeFlow") = False
            row("wiVminLeft") = 227
            row("wiVmaxLeft") = 247
            row("wiVredLeft") = 0
            row("wiVincrLeft") = 267
        ElseIf Not LLRoomBalance.Room.DisplayStandby And Not LLRoomBalance.Room.DisplayEmerge Then
            row("WithVmin") = 9
            row("WithVmax") = 9
            row("WithVred") = 0
            row("WithVincr") = 0
            row("WithVminFP") = 30
            row("WithVmaxFP") = 30
            row("WithVredFP") = 0
            row("WithVincrFP") = 0
            row("Is2VolumeFlow") = True
            row("Is3VolumeFlow") = False
            row("Is4VolumeFlow") = False
            row("wiVminLeft") = 227
            row("wiVmaxLeft") = 257
            row("wiVredLeft") = 0
            row("wiVincrLeft") = 0
        End If

        row("ExhaustBalanceOptimization") = LLRoomBalance.Room.ExhaustBalanceOptimization
        row("SimultaneousnessControl") = LLRoomBalance.Room.SimultaneousnessControl
        ' Factor goes into a String column, so the number is stored as text; a negative factor is
        ' stored as 0.
        row("Factor") = If(LLRoomBalance.Room.Factor >= 0, LLRoomBalance.Room.Factor, 0)
        ' Allowed total exhaust is the Vmax value of overview row 3, clamped and rounded like the
        ' warning checks, then stored as text.
        row("AllowedTotalExhaust") = If(Me.OverviewGrid(3).VmaxUV.CurrentValue >= 0.0F, CInt(Me.OverviewGrid(3).VmaxUV.CurrentValue), 0)

        ' Needs both the room setting and at least one non-empty detail table; a room with
        ' simultaneousness control but no listed devices gets False.
        If LLRoomBalance.Room.SimultaneousnessControl AndAlso ControllerCount > 0 Then
            row("bAllowedTotalExhaust") = True
        Else
            row("bAllowedTotalExhaust") = False
        End If
        ' Volume flow shear is converted but neither rounded nor formatted before it is stored as
        ' text.
        row("VolumeFlowShear") = If(LLRoomBalance.Room.VolumeFlowShear >= 0, Me.GetValue(Me.Unit, LLRoomBalance.Room.VolumeFlowShear), 0)
        ' The overview rows swap sides with the control type. Extract-led: 0 minimum required
        ' extract, 1 technical extract, 2 resultant room extract, 3 extract sum, 4 technical
        ' supply, 5 resultant room supply, 6 supply sum. Supply-led uses the same positions with
        ' supply and extract exchanged, and the minimum required values of the other side are
        ' written as 0. Rows 7 and 8 do not depend on the side.
        If LLRoomBalance.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
            row("MinimumrequiredextractairVmin") = If(OverviewGrid(0).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VminUV.CurrentValue), 0)
            row("MinimumrequiredextractairVmax") = If(OverviewGrid(0).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VmaxUV.CurrentValue), 0)
            row("MinimumrequiredextractairVred") = If(OverviewGrid(0).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VReducedOperationUV.CurrentValue), 0)
            row("MinimumrequiredextractairVinc") = If(OverviewGrid(0).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VIncreasedOperationUV.CurrentValue), 0)
            row("MinimumrequiredsupplyairVmin") = 0
            row("MinimumrequiredsupplyairVmax") = 0
            row("MinimumrequiredsupplyairVred") = 0
            row("MinimumrequiredsupplyairVinc") = 0
            row("SumtechnicalextractairVmin") = If(OverviewGrid(1).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VminUV.CurrentValue), 0)
            row("SumtechnicalextractairVmax") = If(OverviewGrid(1).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VmaxUV.CurrentValue), 0)
            row("SumtechnicalextractairVred") = If(OverviewGrid(1).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VReducedOperationUV.CurrentValue), 0)
            row("SumtechnicalextractairVinc") = If(OverviewGrid(1).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VIncreasedOperationUV.CurrentValue), 0)
            row("ResultantroomextractairVmin") = If(OverviewGrid(2).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VminUV.CurrentValue), 0)
            row("ResultantroomextractairVmax") = If(OverviewGrid(2).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VmaxUV.CurrentValue), 0)
            row("ResultantroomextractairVred") = If(OverviewGrid(2).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VReducedOperationUV.CurrentValue), 0)
            row("ResultantroomextractairVinc") = If(OverviewGrid(2).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VIncreasedOperationUV.CurrentValue), 0)
            row("SumextractairVmin") = If(OverviewGrid(3).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(3).VminUV.CurrentValue), 0)
            row("SumextractairVmax") = If(OverviewGrid(3).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(3).VmaxUV.CurrentValue), 0)
            row("SumextractairVred") = If(OverviewGrid(3).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(3).VReducedOperationUV.CurrentValue), 0)
            row("SumextractairVinc") = If(OverviewGrid(3).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(3).VIncreasedOperationUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVmin") = If(OverviewGrid(4).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VminUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVmax") = If(OverviewGrid(4).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VmaxUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVred") = If(OverviewGrid(4).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VReducedOperationUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVinc") = If(OverviewGrid(4).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VIncreasedOperationUV.CurrentValue), 0)
            row("ResultantroomsupplyairVmin") = If(OverviewGrid(5).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VminUV.CurrentValue), 0)
            row("ResultantroomsupplyairVmax") = If(OverviewGrid(5).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VmaxUV.CurrentValue), 0)
            row("ResultantroomsupplyairVred") = If(OverviewGrid(5).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VReducedOperationUV.CurrentValue), 0)
            row("ResultantroomsupplyairVinc") = If(OverviewGrid(5).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VIncreasedOperationUV.CurrentValue), 0)
            ' The supply sums keep their decimals, unlike the values above that pass through CInt;
            ' negative values become 0.
            row("SumsupplyairVmin") = If(OverviewGrid(6).VminUV.CurrentValue >= 0.0F, OverviewGrid(6).VminUV.CurrentValue, 0)
            row("SumsupplyairVmax") = If(OverviewGrid(6).VmaxUV.CurrentValue >= 0.0F, OverviewGrid(6).VmaxUV.CurrentValue, 0)
            row("SumsupplyairVred") = If(OverviewGrid(6).VReducedOperationUV.CurrentValue >= 0.0F, OverviewGrid(6).VReducedOperationUV.CurrentValue, 0)
            row("SumsupplyairVinc") = If(OverviewGrid(6).VIncreasedOperationUV.CurrentValue >= 0.0F, OverviewGrid(6).VIncreasedOperationUV.CurrentValue, 0)

            ' Each warning flag is written to two columns: Z3 and Z4 here, and Z6 and Z9 for the
            ' room-air comparison below.
            row("bWarningIconVminZ3") = SumExctractairlesserMinimumrequiredextractairVmin
            row("bWarningIconVminZ4") = SumExctractairlesserMinimumrequiredextractairVmin
            row("bWarningIconVmaxZ3") = SumExctractairlesserMinimumrequiredextractairVmax
            row("bWarningIconVmaxZ4") = SumExctractairlesserMinimumrequiredextractairVmax
            row("bWarningIconVredZ3") = SumExctractairlesserMinimumrequiredextractairVred
            row("bWarningIconVredZ4") = SumExctractairlesserMinimumrequiredextractairVred
            row("bWarningIconVincrZ3") = SumExctractairlesserMinimumrequiredextractairVincr
            row("bWarningIconVincrZ4") = SumExctractairlesserMinimumrequiredextractairVincr
        Else
            row("MinimumrequiredextractairVmin") = 0
            row("MinimumrequiredextractairVmax") = 0
            row("MinimumrequiredextractairVred") = 0
            row("MinimumrequiredextractairVinc") = 0
            row("MinimumrequiredsupplyairVmin") = If(OverviewGrid(0).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VminUV.CurrentValue), 0)
            row("MinimumrequiredsupplyairVmax") = If(OverviewGrid(0).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VmaxUV.CurrentValue), 0)
            row("MinimumrequiredsupplyairVred") = If(OverviewGrid(0).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VReducedOperationUV.CurrentValue), 0)
            row("MinimumrequiredsupplyairVinc") = If(OverviewGrid(0).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(0).VIncreasedOperationUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVmin") = If(OverviewGrid(1).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VminUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVmax") = If(OverviewGrid(1).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VmaxUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVred") = If(OverviewGrid(1).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VReducedOperationUV.CurrentValue), 0)
            row("SumtechnicalsupplyairVinc") = If(OverviewGrid(1).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(1).VIncreasedOperationUV.CurrentValue), 0)
            row("ResultantroomsupplyairVmin") = If(OverviewGrid(2).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VminUV.CurrentValue), 0)
            row("ResultantroomsupplyairVmax") = If(OverviewGrid(2).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VmaxUV.CurrentValue), 0)
            row("ResultantroomsupplyairVred") = If(OverviewGrid(2).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VReducedOperationUV.CurrentValue), 0)
            row("ResultantroomsupplyairVinc") = If(OverviewGrid(2).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(2).VIncreasedOperationUV.CurrentValue), 0)
            row("SumsupplyairVmin") = If(OverviewGrid(3).VminUV.CurrentValue >= 0.0F, OverviewGrid(3).VminUV.CurrentValue, 0)
            row("SumsupplyairVmax") = If(OverviewGrid(3).VmaxUV.CurrentValue >= 0.0F, OverviewGrid(3).VmaxUV.CurrentValue, 0)
            row("SumsupplyairVred") = If(OverviewGrid(3).VReducedOperationUV.CurrentValue >= 0.0F, OverviewGrid(3).VReducedOperationUV.CurrentValue, 0)
            row("SumsupplyairVinc") = If(OverviewGrid(3).VIncreasedOperationUV.CurrentValue >= 0.0F, OverviewGrid(3).VIncreasedOperationUV.CurrentValue, 0)
            row("SumtechnicalextractairVmin") = If(OverviewGrid(4).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VminUV.CurrentValue), 0)
            row("SumtechnicalextractairVmax") = If(OverviewGrid(4).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VmaxUV.CurrentValue), 0)
            row("SumtechnicalextractairVred") = If(OverviewGrid(4).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VReducedOperationUV.CurrentValue), 0)
            row("SumtechnicalextractairVinc") = If(OverviewGrid(4).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(4).VIncreasedOperationUV.CurrentValue), 0)
            row("ResultantroomextractairVmin") = If(OverviewGrid(5).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VminUV.CurrentValue), 0)
            row("ResultantroomextractairVmax") = If(OverviewGrid(5).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VmaxUV.CurrentValue), 0)
            row("ResultantroomextractairVred") = If(OverviewGrid(5).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VReducedOperationUV.CurrentValue), 0)
            row("ResultantroomextractairVinc") = If(OverviewGrid(5).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(5).VIncreasedOperationUV.CurrentValue), 0)
            row("SumextractairVmin") = If(OverviewGrid(6).VminUV.CurrentValue >= 0.0F, CInt(OverviewGrid(6).VminUV.CurrentValue), 0)
            row("SumextractairVmax") = If(OverviewGrid(6).VmaxUV.CurrentValue >= 0.0F, CInt(OverviewGrid(6).VmaxUV.CurrentValue), 0)
            row("SumextractairVred") = If(OverviewGrid(6).VReducedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(6).VReducedOperationUV.CurrentValue), 0)
            row("SumextractairVinc") = If(OverviewGrid(6).VIncreasedOperationUV.CurrentValue >= 0.0F, CInt(OverviewGrid(6).VIncreasedOperationUV.CurrentValue), 0)

            row("bWarningIconVminZ3") = SumSupplyairlesserMinimumrequiredsupplyairVmin
            row("bWarningIconVminZ4") = SumSupplyairlesserMinimumrequiredsupplyairVmin
            row("bWarningIconVmaxZ3") = SumSupplyairlesserMinimumrequiredsupplyairVmax
            row("bWarningIconVmaxZ4") = SumSupplyairlesserMinimumrequiredsupplyairVmax
            row("bWarningIconVredZ3") = SumSupplyairlesserMinimumrequiredsupplyairVred
            row("bWarningIconVredZ4") = SumSupplyairlesserMinimumrequiredsupplyairVred
            row("bWarningIconVincrZ3") = SumSupplyairlesserMinimumrequiredsupplyairVincr
            row("bWarningIconVincrZ4") = SumSupplyairlesserMinimumrequiredsupplyairVincr

        End If
        ' The room-air flags are shared by both control types; the reduced and increased ones are
        ' False whenever that mode is not displayed.
        row("bWarningIconVminZ6") = RequiredRoomAirunequalResultantRoomAirVmin
        row("bWarningIconVminZ9") = RequiredRoomAirunequalResultantRoomAirVmin

        row("bWarningIconVmaxZ6") = RequiredRoomAirunequalResultantRoomAirVmax
        row("bWarningIconVmaxZ9") = RequiredRoomAirunequalResultantRoomAirVmax


        row("bWarningIconVredZ6") = RequiredRoomAirunequalResultantRoomAirVred
        row("bWarningIconVredZ9") = RequiredRoomAirunequalResultantRoomAirVred

        row("bWarningIconVincrZ6") = RequiredRoomAirunequalResultantRoomAirVincr
        row("bWarningIconVincrZ9") = RequiredRoomAirunequalResultantRoomAirVincr
        ' Air transfer values are copied without clamping, so negative values are kept; the air
        ' change values below are clamped to 0.
        row("AirtransferVmin") = OverviewGrid(7).VminUV.CurrentValue
        row("AirtransferVmax") = OverviewGrid(7).VmaxUV.CurrentValue
        row("AirtransferVred") = OverviewGrid(7).VReducedOperationUV.CurrentValue
        row("AirtransferVinc") = OverviewGrid(7).VIncreasedOperationUV.CurrentValue
        row("AirchangeVmin") = If(OverviewGrid(8).VminUV.CurrentValue >= 0.0F, OverviewGrid(8).VminUV.CurrentValue, 0)
        row("AirchangeVmax") = If(OverviewGrid(8).VmaxUV.CurrentValue >= 0.0F, OverviewGrid(8).VmaxUV.CurrentValue, 0)
        row("AirchangeVred") = If(OverviewGrid(8).VReducedOperationUV.CurrentValue >= 0.0F, OverviewGrid(8).VReducedOperationUV.CurrentValue, 0)
        row("AirchangeVinc") = If(OverviewGrid(8).VIncreasedOperationUV.CurrentValue >= 0.0F, OverviewGrid(8).VIncreasedOperationUV.CurrentValue, 0)
        ' Walks every DataType enum member by name. The name selects that wizard panel's
        ' validation list through the LLRoomBalance indexer and also forms the translation key of
        ' the panel caption, "WizardPanel_" followed by the name.
        Dim values As String() = [Enum].GetNames(GetType(LabControlWizardData.DataType))
        Dim i As Integer = 0
        While i < values.Length
            Dim val As String = values(i)
            Dim tVal As LabControlWizardData.DataType = CType([Enum].Parse(GetType(LabControlWizardData.DataType), val), LabControlWizardData.DataType)
            For Each lValidationData As Validation In LLRoomBalance(tVal)
                'beim Raumhandling brauchen wir keine Ordercodevalidierugn
                Dim tValidationKey As String
                ' Automatic validations and any type not listed are skipped, so they add no text
                ' and do not set bNotes. Information entries use their first VInfo element as the
                ' translation key.
                Select Case lValidationData.VType
                    Case Validation.ValidationType.Automatic
                        Continue For
                    Case Validation.ValidationType.MandatoryWithParameter
                        tValidationKey = "WarningMandatoryField"
                    Case Validation.ValidationType.MandatoriesWithParameter
                        tValidationKey = "WarningMandatoryFieldGroup"
                    Case Validation.ValidationType.WarningMandatorySelection
                        tValidationKey = "WarningMandatorySelection"
                    Case Validation.ValidationType.Information
                        tValidationKey = lValidationData.VInfo(0)
                    Case Else
                        Continue For

                End Select
                ' A caption line is written when the translated panel name differs from the last
                ' caption written, so consecutive messages from one panel share one caption. A
                ' caption with a non-empty name, the first one included, is preceded by a line
                ' break; a caption whose translated name is empty is written without one.
                If Not Object.Equals(tActualGroupPart, tTranslator.Translate(String.Concat("WizardPanel_", val))) AndAlso tValidationKey <> String.Empty Then
                    tActualGroupPart = tTranslator.Translate(String.Concat("WizardPanel_", val))
                    If tActualGroupPart = String.Empty Then
                        tWarningText &= tTranslator.Translate("WizardPanelCaption") & ": " & tActualGroupPart & vbCr
                    Else
                        tWarningText &= vbCr & tTranslator.Translate("WizardPanelCaption") & ": " & tActualGroupPart & vbCr
                    End If
                End If
                ' Each message is formatted from its key with the VInfo entries as arguments and
                ' ends its own line; any message sets bNotes.
                tWarningText &= tTranslator.TranslateFormat(tValidationKey, True, lValidationData.VInfo.ToArray()) & vbCr
                tShowNotes = True
            Next
            i += 1
        End While
        row("Results") = tWarningText
        ' getLayoutDiff counts settings that are not required in the printout, capped at 7.
        tLayoutDiff = Me.getLayoutDiff()
        row("LayoutDiff") = tLayoutDiff
        row("bNotes") = tShowNotes
        dataTable.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Creates a detail table named after the group key; the same key selects the device collection
    ''' and air side in AddRowRoomDetails. The table is returned in any case but kept only when it
    ''' has rows.
    ''' </summary>
    Private Function CreateRoomBalanceDetailsTable(ByVal detailsTyp As String) As DataTable

        Dim dt As New DataTable(detailsTyp)

        AddColumn(dt, "Name", GetType(String))
        AddColumn(dt, "CustomerName", GetType(String))
        AddColumn(dt, "Quantity", GetType(Double))
        AddColumn(dt, "Shutoff", GetType(String))
        AddColumn(dt, "DiversityControl", GetType(Boolean))
        AddColumn(dt, "Ordercode", GetType(String))
        AddColumn(dt, "Info", GetType(String))
        AddColumn(dt, "Vmin", GetType(String))
        AddColumn(dt, "Vmax", GetType(String))
        AddColumn(dt, "Vred", GetType(String))
        AddColumn(dt, "Vincr", GetType(String))
        AddColumn(dt, "VminSum", GetType(String))
        AddColumn(dt, "VmaxSum", GetType(String))
        AddColumn(dt, "VredSum", GetType(String))
        AddColumn(dt, "VincrSum", GetType(String))
        AddColumn(dt, "Pst", GetType(String))
        AddColumn(dt, "PstGenerated", GetType(String))
        AddColumn(dt, "PstRadiated", GetType(String))
        AddColumn(dt, "Price", GetType(String))

        AddRowRoomDetails(dt, detailsTyp)

        If dt.Rows.Count > 0 Then Call _listDetailTables.Add(dt)

        Return dt
    End Function

    ''' <summary>
    ''' Maps a group key to a device collection and an air side. Variable, constant and additional
    ''' devices appear in both an extract and a supply group, because one collection holds both
    ''' sides and the generic overload filters by SupplyExtractAirType. An unknown key matches no
    ''' case, so its table stays empty and is not kept.
    ''' </summary>
    Private Sub AddRowRoomDetails(ByVal dataTable As DataTable, ByVal detailsTyp As String)
        Select Case detailsTyp
            Case "Extractor"
                Me.AddRowRoomDetails(Of FumeCupboardData)(dataTable, LLRoomBalance.FumeCupboards, SupplyExtractAirTypeData.EXTRACT)
            Case "Variable extract air"
                Me.AddRowRoomDetails(Of VariableSupplyExtractAirData)(dataTable, LLRoomBalance.VariableSupplyExtractAirDevices, SupplyExtractAirTypeData.EXTRACT)
            Case "Constant extract air"
                Me.AddRowRoomDetails(Of ConstantSupplyExtractAirData)(dataTable, LLRoomBalance.ConstantSupplyExtractAirDevices, SupplyExtractAirTypeData.EXTRACT)
            Case "Additional extract air"
                Me.AddRowRoomDetails(Of AdditionalSupplyExtractAirData)(dataTable, LLRoomBalance.AdditionalSupplyExtractAirDevices, SupplyExtractAirTypeData.EXTRACT)
            Case "RoomControlOutput"
                Me.AddRowRoomDetails(Of RoomControlOutputData)(dataTable, LLRoomBalance.RoomControlOutputDevices, SupplyExtractAirTypeData.EXTRACT)
            Case "Variable supply air"
                Me.AddRowRoomDetails(Of VariableSupplyExtractAirData)(dataTable, LLRoomBalance.VariableSupplyExtractAirDevices, SupplyExtractAirTypeData.SUPPLY)
            Case "Constant supply air"
                Me.AddRowRoomDetails(Of ConstantSupplyExtractAirData)(dataTable, LLRoomBalance.ConstantSupplyExtractAirDevices, SupplyExtractAirTypeData.SUPPLY)
            Case "Additional supply air"
                Me.AddRowRoomDetails(Of AdditionalSupplyExtractAirData)(dataTable, LLRoomBalance.AdditionalSupplyExtractAirDevices, SupplyExtractAirTypeData.SUPPLY)
            Case "RoomControlInput"
                Me.AddRowRoomDetails(Of RoomControlInputData)(dataTable, LLRoomBalance.RoomControlInputDevices, SupplyExtractAirTypeData.SUPPLY)
        End Select
    End Sub

    ''' <summary>
    ''' Adds one row per device of the collection whose air side matches and that has an order code.
    ''' For each device it derives the balance min and max, the reduced and increased values,
    ''' quantity sums, shut-off markers, an info text, the formatted order code and the noise
    ''' values. The price column is filled later by UpdateTablesWithPrices.
    ''' </summary>
    Private Sub AddRowRoomDetails(Of T As AbstractSupplyExtractAirData)(ByVal dataTable As DataTable, ByVal devices As SupplyExtractAirDataCollection(Of T), ByVal supplyExtractAirType As SupplyExtractAirTypeData)
        Dim tTranslator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim tProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)
        ' The extra order code column is added to every detail table, but only generic-adapter
        ' rows fill it. For other rows it stays DBNull, and the price step falls back to
        ' Ordercode.
        If Not dataTable.Columns.Contains("TempOrderCode") Then AddColumn(dataTable, "TempOrdercode", GetType(String))

        ' Scans the whole collection, both air sides, for a complete shut-off device. Once one is
        ' found the flag stays set for all later groups and narrows their order code lines.
        If bCompleteShutOff = False Then
            For Each device As AbstractSupplyExtractAirData In devices
                If device.CompleteShutOff = True Then
                    bCompleteShutOff = True
                    Exit For
                End If
            Next
        End If

        ' Each device is compared with the requested air side, so one collection feeds two groups;
        ' rows follow collection order.
        For Each device As AbstractSupplyExtractAirData In devices
            If device.SupplyExtractAirType.Equals(supplyExtractAirType) Then
                Dim row As DataRow = dataTable.NewRow()

                Dim tVminRoomBalance As Double = Double.NaN
                Dim tVmaxRoomBalance As Double = Double.NaN
                Dim tVred As Double = Double.NaN
                Dim tVinc As Double = Double.NaN
                Dim tNoSupplyExtractPart As Boolean = False
                Dim tShutoff As Boolean = False
                Dim tVmaxCheck As Boolean = False
                Dim tCompleteShutoffCheck As Boolean = False

                ' Room control devices with a zero increased share are marked here, so their
                ' increased value is forced to 0 below. For fume cupboards, VRedPossible and
                ' VIncPossible select the two-value display in Vmin and Vmax.
                If TypeOf device Is AbstractRoomControlInputOutputData Then
                    tCompleteShutoffCheck = CType(device, AbstractRoomControlInputOutputData).AirSupplyExtractPartVInc = 0
                ElseIf TypeOf device Is FumeCupboardData Then
                    If Not IsNothing(CType(device, FumeCupboardData).VRedPossible) AndAlso CType(device, FumeCupboardData).VRedPossible Then tShutoff = True
                    If Not IsNothing(CType(device, FumeCupboardData).VIncPossible) AndAlso CType(device, FumeCupboardData).VIncPossible Then tVmaxCheck = True
                End If

                row("Name") = device.Name
                row("CustomerName") = device.CustomerName
                row("Quantity") = device.Quantity
                ' The shut-off text joins up to three markers, one per line. A fume cupboard with
                ' complete shut-off and VRedPossible gets "Shut off", a line break, then "red."
                ' and another line break.
                row("Shutoff") = If(device.CompleteShutOff, "Shut off" & vbCr, "") & If(tShutoff, "red." & vbCr, "") & If(tVmaxCheck, "inc.", "")
                row("DiversityControl") = If(TypeOf device Is FumeCupboardData, CType(device, FumeCupboardData).DiversityControl, False)
                ' All device flows are converted to the display unit, and a negative value becomes
                ' 0 before conversion.
                Dim tVminChange As Double = If(device.Volumeflow >= 0.0R, GetValue(Me.Unit, device.Volumeflow), 0.0R)
                Dim tVmaxChange As Double = If(device.Volumeflow1 >= 0.0R, GetValue(Me.Unit, device.Volumeflow1), 0.0R)
                Dim tVredChange As Double = If(device.Volumeflow2 >= 0.0R, GetValue(Me.Unit, device.Volumeflow2), 0.0R)
                Dim tVincChange As Double = If(device.Volumeflow3 >= 0.0R, GetValue(Me.Unit, device.Volumeflow3), 0.0R)

                Dim tVminWithoutFringeAir As Double = If(device.VolumeflowMin >= 0.0R, GetValue(Me.Unit, device.VolumeflowMin), 0.0R)
                Dim tVmaxWithoutFringeAir As Double = If(device.VolumeflowMax >= 0.0R, GetValue(Me.Unit, device.VolumeflowMax), 0.0R)

                ' The device range is converted the same way and supplies the clamp bounds for
                ' room control devices.
                Dim tVminValidationRange As Double = If(device.DeviceVolumeflowMin >= 0.0R, GetValue(Me.Unit, device.DeviceVolumeflowMin), 0.0R)
                Dim tVmaxValidationRange As Double = If(device.DeviceVolumeflowMax >= 0.0R, GetValue(Me.Unit, device.DeviceVolumeflowMax), 0.0R)

                'mathematical adjustment of vMin/vMax to the respective regulation range (vMin >= DeviceVolumeflowMin => vMax <= DeviceVolumeflowMax)
                If TypeOf device Is AbstractRoomControlInputOutputData Then
                    ' Room control flows are clamped into the device range as min(max(value, range
                    ' minimum), range maximum) and then rounded. Example: with a range of 80 to
                    ' 400, VolumeflowMin 50 gives 80 and VolumeflowMax 500 gives 400.
                    tVminRoomBalance = DoubleExtensions.round({({tVminWithoutFringeAir, tVminValidationRange}).Max(), tVmaxValidationRange}.Min(), 0)
                    ' A zero AirSupplyExtractPart makes Vmin, Vmax and their sums print as 0
                    ' below, while Vred and Vincr still print their values.
                    If CType(device, AbstractRoomControlInputOutputData).AirSupplyExtractPart = 0 Then
                        tNoSupplyExtractPart = True
                    End If

                    ' An extract-side room control device with exhaust balance optimisation takes
                    ' the smaller of the converted range minimum and the Vmax of overview row 2.
                    If TypeOf device Is RoomControlOutputData AndAlso LLRoomBalance.Room.ExhaustBalanceOptimization Then
                        tVmaxRoomBalance = DoubleExtensions.round({tVminValidationRange, OverviewGrid(2).VmaxUV.CurrentValue}.Min(), 0)
                    Else
                        tVmaxRoomBalance = DoubleExtensions.round({({tVmaxWithoutFringeAir, tVminValidationRange}).Max(), tVmaxValidationRange}.Min(), 0)
                    End If
                Else
                    ' Other devices pick the flow pair by control mode. Constant uses Volumeflow
                    ' for both, variable uses VolumeflowMin and VolumeflowMax, two-point uses
                    ' Volumeflow1 and Volumeflow2, and three-point uses Volumeflow1 and
                    ' Volumeflow3. A device in none of these modes keeps NaN, which prints as
                    ' "NaN".
                    If device.HasConstantVolumeFlow Then
                        tVminRoomBalance = DoubleExtensions.round(tVminChange, 0)
                        tVmaxRoomBalance = DoubleExtensions.round(tVminChange, 0)
                    ElseIf device.HasVariableVolumeFlow Then
                        tVminRoomBalance = DoubleExtensions.round(tVminWithoutFringeAir, 0)
                        tVmaxRoomBalance = DoubleExtensions.round(tVmaxWithoutFringeAir, 0)
                    ElseIf device.IsTwoPointControl Then
                        tVminRoomBalance = DoubleExtensions.round(tVmaxChange, 0)
                        tVmaxRoomBalance = DoubleExtensions.round(tVredChange, 0)
                    ElseIf device.IsThreePointControl Then
                        tVminRoomBalance = DoubleExtensions.round(tVmaxChange, 0)
                        tVmaxRoomBalance = DoubleExtensions.round(tVincChange, 0)
                    End If
                End If

                Dim AirSupplyExtractPartVred As Double = Double.NaN
                Dim AirSupplyExtractPartVinc As Double = Double.NaN

                ' Reduced and increased shares are computed only for fringe flow devices; for
                ' other devices both stay NaN. Additional devices take the standby and emergency
                ' flows directly, converted and rounded, with no clamping to zero or to the device
                ' range.
                If TypeOf device Is AbstractFringeFlowData Then
                    If TypeOf device Is AdditionalSupplyExtractAirData Then
                        Dim tAsead As AdditionalSupplyExtractAirData = CType(device, AdditionalSupplyExtractAirData)

                        If Not IsNothing(CType(device, AdditionalSupplyExtractAirData).ThirdPartyItem) Then
                            AirSupplyExtractPartVred = DoubleExtensions.round(GetValue(Me.Unit, device.VolumeflowStandby), 0)
                            AirSupplyExtractPartVinc = DoubleExtensions.round(GetValue(Me.Unit, device.VolumeflowEmerge), 0)
                        Else
                            AirSupplyExtractPartVred = DoubleExtensions.round(GetValue(Me.Unit, device.VolumeflowStandby), 0)
                            AirSupplyExtractPartVinc = DoubleExtensions.round(GetValue(Me.Unit, device.VolumeflowEmerge), 0)
                        End If
                    Else
                        ' Other fringe flow devices take their zero test from a type-specific
                        ' source: room control shares, variable standby and emergency flows, or
                        ' the maximum share values. The printed value itself comes from the
                        ' standby or emergency flow clamped into the device range.
                        Dim tAirSupplyExtractPartVred As Double = 0.0R
                        Dim tAirSupplyExtractPartVinc As Double = 0.0R
                        If TypeOf device Is AbstractRoomControlInputOutputData Then
                            tAirSupplyExtractPartVred = CType(device, AbstractRoomControlInputOutputData).AirSupplyExtractPartVRed
                            tAirSupplyExtractPartVinc = CType(device, AbstractRoomControlInputOutputData).AirSupplyExtractPartVInc
                        ElseIf TypeOf device Is VariableSupplyExtractAirData Then
                            tAirSupplyExtractPartVred = CType(device, VariableSupplyExtractAirData).VolumeflowStandby
                            tAirSupplyExtractPartVinc = CType(device, VariableSupplyExtractAirData).VolumeflowEmerge
                        Else
                            tAirSupplyExtractPartVred = CType(device, AbstractFringeFlowData).AirSupplyExtractPartVRedMaxValue
                            tAirSupplyExtractPartVinc = CType(device, AbstractFringeFlowData).AirSupplyExtractPartVincMaxValue
                        End If
                        If tAirSupplyExtractPartVred = 0.0R Then
                            AirSupplyExtractPartVred = 0.0R
                        Else
                            ' Clamping uses stored values and converts afterwards. Example: range
                            ' 100 to 500 and standby 60 give 100, shown in m³/h as 360.
                            AirSupplyExtractPartVred = DoubleExtensions.round(GetValue(Me.Unit, {({device.DeviceVolumeflowMin, device.VolumeflowStandby}).Max(), device.DeviceVolumeflowMax}.Min()), 0)
                        End If

                        AirSupplyExtractPartVinc = DoubleExtensions.round(GetValue(Me.Unit, {({device.DeviceVolumeflowMin, device.VolumeflowEmerge}).Max(), device.DeviceVolumeflowMax}.Min()), 0)
                        ' tCompleteShutoffCheck repeats the zero test for room control devices,
                        ' and either condition sets the increased value to 0.
                        If tCompleteShutoffCheck OrElse tAirSupplyExtractPartVinc = 0.0R Then
                            AirSupplyExtractPartVinc = 0.0R
                        End If
                    End If
                End If

                ' Constant devices and standard-controller variable devices reuse the balance min
                ' and max as their reduced and increased values; all others use the fringe shares
                ' from above. The increased value is taken here, before the diversity factor below
                ' is applied, so the factor does not scale it.
                If TypeOf device Is ConstantSupplyExtractAirData OrElse
                   (TypeOf device Is VariableSupplyExtractAirData AndAlso
                    (CType(device, VariableSupplyExtractAirData).ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER))) Then
                    tVred = DoubleExtensions.round(tVminRoomBalance, 0)
                    tVinc = DoubleExtensions.round(tVmaxRoomBalance, 0)
                Else
                    tVred = DoubleExtensions.round(AirSupplyExtractPartVred, 0)
                    tVinc = AirSupplyExtractPartVinc
                End If

                bDiversityControl = If(TypeOf device Is FumeCupboardData, CType(device, FumeCupboardData).DiversityControl, False)

                ' With diversity control, the fume cupboard's balance Vmax is multiplied by the
                ' room factor and rounded, e.g. 400 × 0.7 = 280; Vmin, Vred and Vincr are
                ' unchanged.
                If TypeOf device Is FumeCupboardData Then
                    If CType(device, FumeCupboardData).DiversityControl Then
                        tVmaxRoomBalance = DoubleExtensions.round(tVmaxRoomBalance * LLRoomBalance.Room.Factor, 0)
                    End If
                End If

                ' The info text depends on the device type. Variable additional devices show their
                ' connection type, and fume cupboards and lab-controller variable devices show the
                ' device function. Room control input and output devices show their shares, with
                ' the reduced and increased lines only for displayed modes. All other devices get
                ' an empty text.
                If TypeOf device Is AdditionalSupplyExtractAirData Then
                    If CType(device, AdditionalSupplyExtractAirData).HasVariableVolumeFlow = True Then
                        row("Info") = tTranslator.Translate("Connectionto") & vbCr &
                            CType(device, AdditionalSupplyExtractAirData).ConnectionType.RefreshedData.Description
                    Else
                        row("Info") = String.Empty
                    End If
                ElseIf (TypeOf device Is FumeCupboardData) OrElse (TypeOf device Is VariableSupplyExtractAirData AndAlso CType(device, VariableSupplyExtractAirData).ControllerType.Equals(ControllerTypeData.LABCONTROLLER)) Then
                    row("Info") = tTranslator.Translate("DeviceFunction") & ": " &
                        CType(device, AbstractDeviceFunctionData).DeviceFunction.RefreshedData.Description
                ElseIf TypeOf device Is RoomControlInputData Then
                    Dim tInput = CType(device, RoomControlInputData)
                    'AirSupplyExtractPart, AirSupplyExtractPartVred, AirSupplyExtractPartVinc
                    row("Info") = tTranslator.Translate("quotasupplyair") & " " & tInput.AirSupplyExtractPartWithUnit & vbCr &
                                  If(LLRoomBalance.Room.DisplayStandby, tTranslator.Translate("quotareduced") & " " & tInput.AirSupplyExtractPartVRedWithUnit & vbCr, "") &
                                  If(LLRoomBalance.Room.DisplayEmerge, tTranslator.Translate("quotaincreased") & " " & tInput.AirSupplyExtractPartVIncWithUnit, "")
                ElseIf TypeOf device Is RoomControlOutputData Then
                    Dim tOutput = CType(device, RoomControlOutputData)
                    row("Info") = tTranslator.Translate("quotaextractair") & " " & tOutput.AirSupplyExtractPartWithUnit & vbCr &
                                If(LLRoomBalance.Room.DisplayStandby, tTranslator.Translate("quotareduced") & " " & tOutput.AirSupplyExtractPartVRedWithUnit & vbCr, "") &
                                If(LLRoomBalance.Room.DisplayEmerge, tTranslator.Translate("quotaincreased") & " " & tOutput.AirSupplyExtractPartVIncWithUnit, "")
                Else
                    row("Info") = String.Empty
                End If

                ' When the share is zero, Vmin, Vmax and their sums print as 0.
                If tNoSupplyExtractPart Then
                    row("Vmin") = String.Format("{0}", 0)
                    row("Vmax") = String.Format("{0}", 0)
                Else
                    ' Values with a second state print as "first value, line break, [balance
                    ' value]". Complete shut-off shows 0 then [Vmin]; a fume cupboard with
                    ' VRedPossible shows the reduced value then [Vmin]; with VIncPossible, Vmax
                    ' shows the increased value then [Vmax]. Example: Vred 120 and Vmin 300 give
                    ' "120", a line break, then "[300]".
                    row("Vmin") = If(device.CompleteShutOff, String.Format("{0}{1}[{2}]", 0, vbCr, tVminRoomBalance), If(tShutoff = True, String.Format("{0}{1}[{2}]", tVred, vbCr, tVminRoomBalance), tVminRoomBalance.ToString()))
                    row("Vmax") = If(tVmaxCheck = True, String.Format("{0}{1}[{2}]", tVinc, vbCr, tVmaxRoomBalance), tVmaxRoomBalance.ToString())
                End If

                ' Vred uses the complete shut-off format as well; Vincr has no second state.
                row("Vred") = If(device.CompleteShutOff, String.Format("{0}{1}[{2}]", 0, vbCr, tVred.ToString()), tVred.ToString())
                row("Vincr") = tVinc.ToString()

                If tNoSupplyExtractPart Then
                    row("VminSum") = String.Format("{0}", 0)
                    row("VmaxSum") = String.Format("{0}", 0)
                Else
                    ' The sums repeat these formats with every value multiplied by Quantity; for
                    ' example, Quantity 3 and Vmin 300 give "900".
                    row("VminSum") = If(device.CompleteShutOff, String.Format("{0}{1}[{2}]", 0, vbCr, tVminRoomBalance * device.Quantity), If(tShutoff = True, String.Format("{0}{1}[{2}]", tVred * device.Quantity, vbCr, tVminRoomBalance * device.Quantity), (tVminRoomBalance * device.Quantity).ToString()))
                    row("VmaxSum") = If(tVmaxCheck = True, String.Format("{0}{1}[{2}]", tVinc * device.Quantity, vbCr, tVmaxRoomBalance * device.Quantity), (tVmaxRoomBalance * device.Quantity).ToString())
                End If

                row("VredSum") = If(device.CompleteShutOff, String.Format("{0}{1}[{2}]", 0, vbCr, (tVred * device.Quantity).ToString()), (tVred * device.Quantity).ToString())
                row("VincrSum") = (tVinc * device.Quantity).ToString()

                ' Only devices with an order code get their row added, at the end of the Else
                ' branch below; a device without one does not appear in the table.
                If device.OrderCode Is Nothing Then
                    row("Ordercode") = String.Empty
                    row("Pst") = device.PaValue.ToString()
                    row("Price") = "Nothing"
                Else
                    Dim tData = tProjectService.GetDataById(Of IData)(device.Id)
                    ' For generic adapter products, the order code lines are the product code
                    ' followed by the order codes of all selected accessories.
                    If device.OrderCode.PlugInName = "GENERIC_ADAPTER" Then
                        Dim tProduct As Business.Product.Objects.IProduct = Nothing
                        Dim tGenData = CType(tData, GenericProductData)
                        ' The product comes from the project data when the project holds data for
                        ' the id; otherwise it is built from the series id in SI units.
                        If Not IsNothing(tGenData) Then
                            tProduct = tGenData.Business
                        Else
                            tProduct = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(device.OrderCode.SerieId, systemOfUnits:=CYSADEXSystemOfUnits.SI)
                        End If
                        Dim tAccLine As List(Of String) = New List(Of String)
                        tAccLine.Add(tProduct.Ordercode.CurrentPresentation)
                        tAccLine.AddRange((From a In tProduct.AccessorySelection Select a.Value.Ordercode))
                        Dim tAccLineUnmodified As List(Of String) = New List(Of String)
                        tAccLineUnmodified.Add(tProduct.Ordercode.CurrentPresentationUnmodified)
                        tAccLineUnmodified.AddRange((From a In tProduct.AccessorySelection Select a.Value.Ordercode))
                        Dim tNoStabGuid As Guid = Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")
                        Dim tCompleteGuid As Guid = Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9")

                        ' TempOrdercode uses the unmodified main presentation and Ordercode the
                        ' current one. Both pass through GetFormatedOrdercode, so both forms enter
                        ' ocRowMapping, and the price step matches the unmodified lines against
                        ' price texts.
                        row("TempOrdercode") = GetFormatedOrdercode(tAccLineUnmodified.ToArray)
                        row("Ordercode") = GetFormatedOrdercode(tAccLine.ToArray)
                        row("Pst") = device.PaValue.ToString()

                        Dim tTechPropSoundRadi As Business.Product.Objects.ITechnicalProperty = Nothing
                        Dim tTechPropSoundGen As Business.Product.Objects.ITechnicalProperty = Nothing
                        ' Noise values come from two technical properties looked up by fixed ids;
                        ' a missing or NaN property leaves the translated "n.def" text.
                        Dim bSoundRadi As Boolean = tProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8"), tTechPropSoundRadi)
                        Dim bSoundGen As Boolean = tProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499"), tTechPropSoundGen)
                        Dim tSoundGen As String = tTranslator.Translate("n.def")

                        ' PstGenerated receives the value of the property held in
                        ' tTechPropSoundRadi, rounded with CInt. A silencer note is added on a new
                        ' line when either of two fixed accessory ids is selected.
                        If bSoundRadi AndAlso Not Double.IsNaN(tTechPropSoundRadi.Value) Then
                            tSoundGen = CInt(tTechPropSoundRadi.Value).ToString()
                            If tProduct.AccessorySelection.ContainsKey(tNoStabGuid) OrElse tProduct.AccessorySelection.ContainsKey(tCompleteGuid) Then
                                tSoundGen &= vbCrLf & "(" & tTranslator.Translate("with silencer short") & ")"
                            End If

                        End If
                        row("PstGenerated") = tSoundGen

                        Dim tSoundRadi As String = tTranslator.Translate("n.def")
                        ' PstRadiated receives the other property's value. The cladding note is
                        ' added when the current presentation contains the series alias followed
                        ' by "-D".
                        If bSoundGen AndAlso Not Double.IsNaN(tTechPropSoundGen.Value) Then
                            tSoundRadi = CInt(tTechPropSoundGen.Value).ToString()
                            If tProduct.Ordercode.CurrentPresentation.Contains(tProduct.Ordercode.SerieAlias & "-D") Then
                                tSoundRadi &= vbCrLf & "(" & tTranslator.Translate("with cladding short") & ")"
                            End If
                        End If
                        row("PstRadiated") = tSoundRadi
                        ' The price stays empty here; UpdateTablesWithPrices fills it after the
                        ' price request ends.
                        row("Price") = String.Empty
                    Else
                        ' For lab control products, the project data is read as LabControlData
                        ' only when the device has an id. Its accessory data supplies the panel,
                        ' additional-device and transducer codes.
                        Dim tLLData = If(device.Id = Nothing, Nothing, CType(tData, LabControlData))
                        Dim tAccessoryData = If(tLLData Is Nothing, Nothing, tLLData.SpezificData.GetAccessoryData)
                        Dim tDeviceOCString As String = device.OrderCode.CurrentPresentation
                        Dim tPanelOCString As String = If(TypeOf device Is AbstractControlPanelData, CType(device, AbstractControlPanelData).ControlPanel.OrdercodeAsString, Nothing)
                        ' A control panel device supplies its own panel code. Otherwise the code
                        ' selected in the "Control panels" accessory group is used, or Nothing
                        ' when there is no selection.
                        tPanelOCString = If(tPanelOCString Is Nothing, GetAccessoryOrdercodeAsString(tAccessoryData, "Control panels"), tPanelOCString)

                        ' Every code that can appear in the printed lines is registered by its
                        ' presentation together with its order code object, so the price step can
                        ' switch to the unmodified presentation. The ContainsKey guards keep the
                        ' first entry for each presentation.
                        If OrderCodeMapper Is Nothing Then OrderCodeMapper = new Dictionary(Of String, MappingInfoObject)
                        If tDeviceOCString IsNot Nothing AndAlso Not OrderCodeMapper.ContainsKey(tDeviceOCString) Then
                            OrderCodeMapper.Add(tDeviceOCString, New MappingInfoObject(device.OrderCode, False))
                        End If
                        Dim tPanelOrdercode As IOrderCode = If(tAccessoryData Is Nothing, Nothing, tAccessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Control panels"))
                        If tPanelOrdercode IsNot Nothing Then
                            If Not OrderCodeMapper.ContainsKey(tPanelOrdercode.CurrentPresentation) Then
                                OrderCodeMapper.Add(tPanelOrdercode.CurrentPresentation, New MappingInfoObject(tPanelOrdercode, False))
                            End If
                        End If

                        Dim tDeviceOCStringCheck As String = device.OrderCode.CurrentPresentation
                        Dim tTempPanelOCString As String = If(TypeOf device Is AbstractControlPanelData, CType(device, AbstractControlPanelData).ControlPanel.OrdercodeAsString, Nothing)
                        ' Accessory group names must match exactly. This one has a non-breaking
                        ' space (ChrW(160)) between its two words.
                        tTempPanelOCString = If(tTempPanelOCString Is Nothing, GetAccessoryOrdercodeAsString(tAccessoryData, "Additional" & ChrW(160) & "devices"), tTempPanelOCString)
                        If OrderCodeMapper Is Nothing Then OrderCodeMapper = new Dictionary(Of String, MappingInfoObject)
                        If tDeviceOCStringCheck IsNot Nothing AndAlso Not OrderCodeMapper.ContainsKey(tDeviceOCStringCheck) Then OrderCodeMapper.Add(tDeviceOCStringCheck, New MappingInfoObject(device.OrderCode, False))

                        Dim tTempPanelOrdercode As IOrderCode = If(tAccessoryData Is Nothing, Nothing, tAccessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Additional" & ChrW(160) & "devices"))
                        If tTempPanelOrdercode IsNot Nothing Then
                            If Not OrderCodeMapper.ContainsKey(tTempPanelOrdercode.CurrentPresentation) Then
                                OrderCodeMapper.Add(tTempPanelOrdercode.CurrentPresentation, New MappingInfoObject(tTempPanelOrdercode, False))
                            End If
                        End If

                        Dim tTransducerOrdercode As IOrderCode = If(tAccessoryData Is Nothing, Nothing, tAccessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Transducer"))
                        If tTransducerOrdercode IsNot Nothing AndAlso Not OrderCodeMapper.ContainsKey(tTransducerOrdercode.CurrentPresentation) Then OrderCodeMapper.Add(tTransducerOrdercode.CurrentPresentation, New MappingInfoObject(tTransducerOrdercode, False))


                        Dim tTransducerString = GetAccessoryOrdercodeAsString(tAccessoryData, "Transducer")

                        Dim tSilencerOCString As String = If(tLLData Is Nothing OrElse tLLData.SilencerData Is Nothing, Nothing, tLLData.SilencerData.OrderCode)
                        ' The TamOrderCode is registered with IgnorePrice True, so its price line
                        ' is printed as "0".
                        If tLLData IsNot Nothing AndAlso tLLData.TamOrderCode IsNot Nothing AndAlso Not OrderCodeMapper.ContainsKey(tLLData.TamOrderCode.CurrentPresentation) Then OrderCodeMapper.Add(tLLData.TamOrderCode.CurrentPresentation, New MappingInfoObject(tLLData.TamOrderCode, True))
                        Dim tSufixString = If(tLLData Is Nothing OrElse tLLData.TamOrderCode Is Nothing, Nothing, tLLData.TamOrderCode.CurrentPresentation)

                        ' The printed lines are, in order, device, control panel, transducer,
                        ' silencer and the Tam code; GetFormatedOrdercode skips any that are
                        ' Nothing.
                        row("Ordercode") = GetFormatedOrdercode(tDeviceOCString, tPanelOCString, tTransducerString, tSilencerOCString, tSufixString)

                        Dim tRadiated = String.Empty
                        Dim tGenerated = String.Empty
                        ' A "-D" after the series alias selects the cladding text, which is empty
                        ' when the lab control data is missing or its noise is NaN; otherwise the
                        ' device's own radiated noise is printed. A silencer order code likewise
                        ' switches the generated noise to the silencer text.
                        If tDeviceOCString.Contains(device.OrderCode.SerieAlias & "-D") Then
                            tRadiated = GetCladdingText(tLLData)
                        Else
                            tRadiated = CInt(device.DeviceRadiatedNoise).ToString()
                        End If
                        If tSilencerOCString IsNot Nothing Then
                            tGenerated = GetSilencerText(tLLData)
                        Else
                            tGenerated = CInt(device.DeviceGeneratedNoise).ToString()
                        End If
                        row("Pst") = device.PaValue.ToString()
                        row("PstGenerated") = tGenerated
                        row("PstRadiated") = tRadiated
                        row("Price") = String.Empty
                    End If

                    dataTable.Rows.Add(row)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the presentation of the valid selection in the accessory group, or Nothing when
    ''' there is no accessory data or no selection.
    ''' </summary>
    Private Function GetAccessoryOrdercodeAsString(ByVal accessoryData As IAccessoryData, ByVal groupName As String) As String
        Dim result As IOrderCode = If(accessoryData Is Nothing, Nothing, accessoryData.GetValidOrdercodeSelection(Of IOrderCode)(groupName))
        Return If(result Is Nothing, Nothing, result.CurrentPresentation)
    End Function


    ''' <summary>
    ''' Same lookup as the function above, but it returns the order code object instead of its
    ''' presentation.
    ''' </summary>
    Private Function GetAccessoryOrdercode(ByVal accessoryData As IAccessoryData, ByVal groupName As String) As IOrderCode
        Return If(accessoryData Is Nothing, Nothing, accessoryData.GetValidOrdercodeSelection(Of IOrderCode)(groupName))
    End Function

    ''' <summary>
    ''' Joins the given codes into one text with one code per line, and wraps codes longer than the
    ''' limit after the last "/" within it. Entries that are Nothing are skipped. Every printed
    ''' first line is recorded in ocRowMapping so the price step can find the full code.
    ''' </summary>
    Private Function GetFormatedOrdercode(ByVal ParamArray codes() As String) As String

        Dim tOrdercode As StringBuilder = New StringBuilder
        Dim iMaxrowLength As Integer = 80

        ' The limit starts at 80 and drops by 7 for each of the two flags: 73 with one set and 66
        ' with both.
        If bCompleteShutOff = True Then
            iMaxrowLength = iMaxrowLength - 7
        End If
        If bDiversityControl = True Then
            iMaxrowLength = iMaxrowLength - 7
        End If

        For Each tOCstring In codes
            If tOCstring IsNot Nothing Then
                Dim code As String = tOCstring
                Dim length As Integer = code.Length
                ' Example with limit 80: a 95-character code whose last "/" at or before index 80
                ' sits at index 70 is split after the slash into lines of 71 and 24 characters.
                ' The 71-character line then maps to the whole code.
                If length > iMaxrowLength Then
                    Dim iCheckposition As Integer = checkOrderCodePresentation(code, iMaxrowLength)
                    If Not ocRowMapping.ContainsKey(code.Substring(0, iCheckposition)) Then ocRowMapping.Add(code.Substring(0, iCheckposition), code)
                    ' Both parts end with a line break; the last line break in the text is removed
                    ' after the loop.
                    tOrdercode.Append(code.Substring(0, iCheckposition)).Append(vbCr).Append(code.Substring(iCheckposition)).Append(vbCr)
                Else
                    If Not ocRowMapping.ContainsKey(code) Then ocRowMapping.Add(code, code)
                    tOrdercode.Append(code).Append(vbCr)
                End If
            End If
        Next
        ' Removes the final line break so that splitting the text on vbCr gives no empty trailing
        ' entry; an empty result stays empty.
        If tOrdercode.Length > 0 Then
            tOrdercode.Length = tOrdercode.Length - 1
        End If

        Return tOrdercode.ToString()
    End Function
#End Region

#Region "Preise"

    ''' <summary>
    ''' Collects the order codes of all room devices and of their accessory items and sends them in
    ''' one request to the price service. The result arrives later through PricesChanged or
    ''' StateChanged. This method completes the source itself only when the service returns False or
    ''' an exception occurs.
    ''' </summary>
    Private Sub GetPrices()
        Try
            Dim tProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

            Dim devices = LLRoomBalance.AllDevices

            ' Devices without an order code are skipped; each remaining code is wrapped in an
            ' OrdercodeAdapter, and Distinct is applied to the adapters.
            Dim orderCodes As List(Of IOrdercodeBase) = New List(Of IOrdercodeBase)((From item In devices Where Not item.OrderCode Is Nothing Select New OrdercodeAdapter(item.OrderCode)).Distinct())
            Dim accessoryOrdercodes As List(Of IOrdercodeBase) = New List(Of IOrdercodeBase)

            ' Accessory codes come from the child items of each device's project item, and a
            ' device without a project item contributes none.
            For Each device As AbstractSupplyExtractAirData In devices
                Dim tItem = tProjectService.GetItemById(device.ID)

                If (tItem Is Nothing) Then
                    Continue For
                End If

                For Each item As CYSADEX.Core.Model.Projects.AbstractItem In tItem.Items
                    Dim tData = tProjectService.GetDataById(Of IProductData)(item.Id)
                    ' An IOrderCode is wrapped in an adapter, a plain IOrdercodeBase is used as it
                    ' is, and any other type is ignored.
                    If TypeOf tData.Code.OriginalOrderCode Is IOrderCode Then
                        accessoryOrdercodes.Add(New OrdercodeAdapter(TryCast(tData.Code.OriginalOrderCode, IOrderCode)))
                    ElseIf TypeOf tData.Code.OriginalOrderCode Is IOrdercodeBase Then
                        accessoryOrdercodes.Add(TryCast(tData.Code.OriginalOrderCode, IOrdercodeBase))
                    End If
                Next
            Next
            orderCodes.AddRange(accessoryOrdercodes)
            ' A False return sets Nothing at once; otherwise completion is left to the event
            ' handlers.
            Dim dummy As Boolean = ServiceLocator.Current.GetInstance(Of IPriceService).GetPrices(orderCodes, _PriceTaskId)
            If dummy = False Then
                _PriceTaskCompletionSource.SetResult(Nothing)
            End If
        Catch ex As Exception
            ' Any exception ends the request with Nothing. TrySetResult does nothing if a result
            ' is already set, and in either case the constructor's wait ends.
            Dim tEx = ex
            _PriceTaskCompletionSource.TrySetResult(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Completes the price source with the dictionary from the service when the event belongs to
    ''' this request.
    ''' </summary>
    Private Sub PriceService_PricesChanged(prices As IDictionary(Of Core.PriceKey, IPrice), taskId As String) Handles _PriceService.PricesChanged
        If String.Compare(taskId, _PriceTaskId, System.StringComparison.InvariantCultureIgnoreCase) = 0 Then
            _PriceTaskCompletionSource.SetResult(prices)
        End If
    End Sub

    ''' <summary>
    ''' Error and Cancelled states end the request with Nothing; other states are ignored and the
    ''' constructor keeps waiting.
    ''' </summary>
    Private Sub PriceService_StateChanged(message As String, state As IPriceService.PriceState, taskId As String) Handles _PriceService.StateChanged
        If String.Compare(taskId, _PriceTaskId, System.StringComparison.InvariantCultureIgnoreCase) = 0 Then
            If state = IPriceService.PriceState.Error OrElse state = IPriceService.PriceState.Cancelled Then
                _PriceTaskCompletionSource.SetResult(Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds each detail row's price cell line by line, in step with its order code lines. Each
    ''' line is resolved to a full code through ocRowMapping and, where registered, to the
    ''' unmodified presentation through OrderCodeMapper. A price whose OrdercodeText equals that
    ''' code is then looked up, and the line gets a formatted gross list price for the row quantity,
    ''' an empty line or a zero price. An exception stops the whole loop, so cells not yet written
    ''' keep their earlier values.
    ''' </summary>
    Private Sub UpdateTablesWithPrices(prices As IDictionary(Of Core.PriceKey, IPrice))
        Dim tOrdercodes As String()
        Dim tPriceStringBuilder As New System.Text.StringBuilder

        Try
            For Each tDataTable In _listDetailTables
                For Each tRow As DataRow In tDataTable.Rows
                    tPriceStringBuilder.Clear()
                    ' Each line of TempOrdercode, or of Ordercode when TempOrdercode is empty, is
                    ' priced separately, so the price cell gets one
                    ' line per order code line. Splitting on vbCr relies on GetFormatedOrdercode
                    ' having removed the trailing separator.
                    tOrdercodes = CStr(If(IsDBNull(tRow("TempOrdercode")), tRow("Ordercode"), tRow("TempOrdercode"))).Split(New Char() {vbCr})
                    For Each tOCstring In tOrdercodes
                        ' The continuation line of a wrapped code has no mapping and gets an empty
                        ' string, which finds no price and leaves that price line blank.
                        Dim tRowOrderCode As String = If(ocRowMapping.ContainsKey(tOCstring), ocRowMapping.Item(tOCstring), String.Empty)

                        Dim tOrderCodeObject As MappingInfoObject = Nothing

                        If OrderCodeMapper IsNot Nothing AndAlso OrderCodeMapper.ContainsKey(tRowOrderCode) Then
                            tOrderCodeObject = OrderCodeMapper(tRowOrderCode)

                            If tOrderCodeObject IsNot Nothing Then
                                tRowOrderCode = tOrderCodeObject.OrderCode.CurrentPresentationUnmodified
                            End If
                        End If
                        Dim tSingleOrdercode As KeyValuePair(Of Core.PriceKey, IPrice) = Nothing
                        ' Without a dictionary the pair keeps its default, whose Key is Nothing,
                        ' so the next test falls through to the other branches.
                        If prices IsNot Nothing Then tSingleOrdercode = prices.Where(Function(x) x.Value.OrdercodeText = tRowOrderCode).FirstOrDefault
                        Dim tMiniPrice As String
                        ' A matching price is formatted as a gross list price for the row's
                        ' Quantity, which is converted with CInt.
                        If prices IsNot Nothing AndAlso tSingleOrdercode.Key IsNot Nothing AndAlso prices.ContainsKey(tSingleOrdercode.Key) Then
                            tMiniPrice = prices(tSingleOrdercode.Key).GetPriceDisplayString(Core.PriceType.GrossList,
                                                                                            Core.PriceModification.None, False,
                                                                                            CInt(tRow.Item("Quantity")),
                                                                                            True) & vbCr
                        ElseIf tRow.Item("Price").ToString = "Nothing" OrElse tRowOrderCode.Equals(tOCstring) = False Then
                            ' A blank line is written when the row's Price is "Nothing" or when
                            ' the resolved code differs from the printed line, for example a
                            ' continuation line or a line replaced by its unmodified presentation.
                            tMiniPrice = vbCr
                        Else
                            ' Otherwise the line shows a formatted zero price.
                            tMiniPrice = CYSADEX.Core.ProductData.Price.ApplyPriceDisplayFormat(0, String.Empty, String.Empty, PriceType.GrossList, False, True) & vbCr
                        End If
                        ' IgnorePrice replaces the line with "0" without a trailing line break.
                        If Not tOrderCodeObject Is Nothing AndAlso tOrderCodeObject.IgnorePrice Then tMiniPrice = "0"
                        tPriceStringBuilder.Append(tMiniPrice)
                    Next

                    If tPriceStringBuilder.Length > 0 Then
                        tRow("Price") = tPriceStringBuilder.ToString()
                    End If
                Next
            Next
        Catch ex As Exception
            Dim tEx = ex
        End Try
    End Sub

#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Set at the end of the first Dispose call, so later calls skip the cleanup.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Cancels the token given to the GetPrices task. The price task is disposed only
                ' when it has finished, because Task.Dispose throws for a task that has not
                ' completed.
                _PriceCancellationTokenSource.Cancel()
                If _PricesTask.Status = TaskStatus.Canceled OrElse _PricesTask.Status = TaskStatus.Faulted OrElse _PricesTask.Status = TaskStatus.RanToCompletion Then
                    _PricesTask.Dispose()
                End If

                ' Clears the price fields. Assigning Nothing to the WithEvents _PriceService also
                ' detaches the two event handlers.
                _PricesTask = Nothing
                _PriceCancellationTokenSource.Dispose()
                _PriceCancellationTokenSource = Nothing
                _PriceTaskCompletionSource = Nothing
                _PriceService = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
    'internal functions
    ''' <summary>
    ''' gets the virtual Value of a physical value
    ''' </summary>
    ''' <param name="unit"></param>
    ''' <param name="value"></param>
    ''' <returns>value or conversionresult</returns>
    Private Function GetValue(ByVal unit As String, ByVal value As Double) As Double
        ' Converts a stored volume flow for display: "m³/h" multiplies by 3.6, "cfm" multiplies by
        ' 2.119, and any other unit string returns the value unchanged. Example: 100 becomes 360
        ' in m³/h and 211.9 in cfm.
        Dim tFoo = value
        Select Case unit
            Case "m³/h"
                tFoo *= 3.6
            Case "cfm"
                tFoo *= 2.119
        End Select
        Return tFoo
    End Function

    ''' <summary>
    ''' Returns the split position just after the last "/" at or before index maxlen, searching
    ''' backwards from maxlen. The caller passes only codes longer than maxlen, which keeps the
    ''' starting index in range. Without any "/" the position stays 0 and 1 is returned, so only the
    ''' first character goes on the first line.
    ''' </summary>
    Private Function checkOrderCodePresentation(ocString As String, maxlen As Integer) As Integer
        Dim tChar As Char
        Dim tVbPos As Integer
        For ii As Integer = maxlen To 0 Step -1
            tChar = ocString(ii)
            If CStr(tChar) = "/" Then
                tVbPos = ii
                Exit For
            End If
        Next

        'dirty but necessary!
        Return tVbPos + 1
    End Function

    ''' <summary>
    ''' Returns the radiated noise of the lab control data, rounded with CInt, followed by the
    ''' translated cladding note. The result is empty when there is no data or the value is NaN.
    ''' </summary>
    Private Function GetCladdingText(data As LabControlData) As String
        Dim tTranslator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim tText As String = String.Empty

        If data IsNot Nothing AndAlso Not Double.IsNaN(data.RadiatedNoise) Then
            tText = CInt(data.RadiatedNoise).ToString() & " (" & tTranslator.Translate("with cladding short") & ")"
        End If

        Return tText
    End Function

    ''' <summary>
    ''' Returns the generated noise of the lab control data, rounded with CInt, followed by the
    ''' translated silencer note; it is empty when there is no data.
    ''' </summary>
    Private Function GetSilencerText(data As LabControlData) As String
        Dim tTranslator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim tText As String = String.Empty

        If data IsNot Nothing Then
            tText = CInt(data.GeneratedNoise).ToString() & " (" & tTranslator.Translate("with silencer short") & ")"
        End If
        Return tText
    End Function

    'return layoutDiff value: number of "Not required" settings in general- and foldable meetingroompanel
    Private Function getLayoutDiff() As Integer

        ' Adds one for each of: empty long description, no pressure control, standby not shown,
        ' increased mode not shown. Extract-led rooms add one each for an empty
        ' DinDeviationComment, no exhaust balance optimisation and no simultaneousness control.
        ' Supply-led rooms add a fixed 4 plus one for an empty note.
        Dim layoutDiff As Integer = 0

        If LLRoomBalance.Room.LongDescription = String.Empty Then
            layoutDiff += 1
        End If

        If Not LLRoomBalance.Room.RoomPressureControl Then
            layoutDiff += 1
        End If

        If Not LLRoomBalance.Room.DisplayStandby Then
            layoutDiff += 1
        End If

        If Not LLRoomBalance.Room.DisplayEmerge Then
            layoutDiff += 1
        End If

        If LLRoomBalance.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
            If LLRoomBalance.Room.DinDeviationComment = String.Empty Then
                layoutDiff += 1
            End If
            If Not LLRoomBalance.Room.ExhaustBalanceOptimization Then
                layoutDiff += 1
            End If
            If Not LLRoomBalance.Room.SimultaneousnessControl Then
                layoutDiff += 1
            End If
        Else
            layoutDiff += 4
            If LLRoomBalance.Room.Note = String.Empty Then
                layoutDiff += 1
            End If
        End If

        ' Example: a supply-led room with an empty long description, no pressure control, neither
        ' mode shown and an empty note counts 4 + 4 + 1 = 9, which is capped to 7.
        If layoutDiff > 7 Then layoutDiff = 7

        Return layoutDiff

    End Function

End Class 'LLRoomBalanceData
