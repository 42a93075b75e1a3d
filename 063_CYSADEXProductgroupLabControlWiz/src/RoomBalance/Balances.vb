' Computes air volume-flow balances for a room. The abstract Balance holds a translated
' description and four figures (minimum, maximum, reduced and increased operation) that subclasses
' supply, and it wraps each figure in a UnitValue that is rebuilt when the figure changes.
' AirTransferBalance reports the room overflow for all four figures. AirChangeBalance divides a
' summed extract or supply balance, picked by the room's control type, by the room volume.
' StaticBalance copies any balance into a fixed snapshot tagged with an enum kind by its exact
' runtime type. A Balance disposes the RoomBalanceHelper it was given, together with its UnitValue
' objects.
Imports System.Globalization
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.ExtractLed.Exhaust
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.ExtractLed.Supply
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.SupplyLed.Exhaust
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.SupplyLed.Supply
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.CYSADEXGlobalization

Namespace RoomBalance

    #Region "Balances"

    ''' <summary>
    ''' Subclasses supply only the four Double figures; the UV properties here derive their
    ''' UnitValue wrappers from those figures on demand.
    ''' </summary>
    Public MustInherit Class Balance
        Implements IBalance

        Private mvarDescription As String
        ''' <summary>
        ''' Set only by the protected constructor. Dispose disposes it, so the helper must not be
        ''' used through other references after this balance is disposed.
        ''' </summary>
        Protected _RoomBalance As RoomBalanceHelper
        '1.) Unit values only needed for historical reasons
        Private _SystemOfUnits As SystemOfUnits
        ''' <summary>
        ''' Starts as a NaN placeholder. Because NaN &lt;&gt; x is always True, the first read of
        ''' VminUV always builds a real UnitValue.
        ''' </summary>
        Private _VminUV As UnitValue
        Private _VmaxUV As UnitValue
        Private _VReducedOperationUV As UnitValue
        Private _VIncreasedOperationUV As UnitValue

        Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(Balance).FullName)
        Private Shared ReadOnly LogType As String = "Balance"

        Public Sub New()
            '1.) Unit values only needed for historical reasons
            initUnitValues()
        End Sub

        ''' <summary>
        ''' The description is passed through the translating service, so it is stored already
        ''' translated.
        ''' </summary>
        Public Sub New(ByVal description As String)
            '1.) Unit values only needed for historical reasons
            initUnitValues()

            mvarDescription = (CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()).Translate(description)
        End Sub

        ''' <summary>
        ''' Protected, for subclasses that need the room helper; the other constructors leave
        ''' _RoomBalance as Nothing.
        ''' </summary>
        Protected Sub New(ByVal description As String, ByVal roomBalance As RoomBalanceHelper)
            '1.) Unit values only needed for historical reasons
            initUnitValues()

            mvarDescription = (CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()).Translate(description)
            _RoomBalance = roomBalance
        End Sub

        ''' <summary>
        ''' Lets a subclass replace the description after construction, translated the same way as
        ''' in the constructors.
        ''' </summary>
        Protected Sub SetDescription(ByVal description As String)
            mvarDescription = (CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()).Translate(description)
        End Sub

        Private Sub initUnitValues()
            Dim displayCulture As CultureInfo = Nothing
            Dim displaySystemOfUnits As SystemOfUnits = Nothing
            ' Display culture and units are read from the current settings at this point.
            GetDisplayCultureAndSystemOfUnits(displayCulture, displaySystemOfUnits)

            _SystemOfUnits = New SystemOfUnits
            _SystemOfUnits.CYSADEXSystemOfUnits = CYSADEXSystemOfUnits.Metric
            ' All four placeholders use the same unit and settings; only their values differ
            ' later.
            _VminUV = New UnitValue(Double.NaN, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
            _VmaxUV = New UnitValue(Double.NaN, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
            _VReducedOperationUV = New UnitValue(Double.NaN, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
            _VIncreasedOperationUV = New UnitValue(Double.NaN, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
        End Sub

        Public MustOverride ReadOnly Property VIncreasedOperation As Double _
            Implements IBalance.VIncreasedOperation

        Public MustOverride ReadOnly Property Vmax As Double _
            Implements IBalance.Vmax

        Public MustOverride ReadOnly Property Vmin As Double _
            Implements IBalance.Vmin

        Public MustOverride ReadOnly Property VReducedOperation As Double _
            Implements IBalance.VReducedOperation

        Public ReadOnly Property Description As String _
            Implements IBalance.Description
            Get
                Return mvarDescription
            End Get
        End Property

        Public ReadOnly Property VminUV As UnitValue _
            Implements IBalance.VminUV
            Get
                ' The wrapper is rebuilt only when the figure differs from the cached value.
                ' Example: a cached 120 with Vmin now 150 is rebuilt, and an unchanged 150 is
                ' returned as is. A settings change therefore shows only after the figure itself
                ' changes, and a NaN Vmin rebuilds on every read.
                If _VminUV.Value <> Vmin Then
                    Dim displayCulture As CultureInfo = Nothing
                    Dim displaySystemOfUnits As SystemOfUnits = Nothing
                    GetDisplayCultureAndSystemOfUnits(displayCulture, displaySystemOfUnits)
                    _VminUV = New UnitValue(Vmin, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                End If
                Return _VminUV
            End Get
        End Property

        Public ReadOnly Property VmaxUV As UnitValue _
            Implements IBalance.VmaxUV
            Get
                ' Same caching rule as VminUV, keyed on Vmax.
                If _VmaxUV.Value <> Vmax Then
                    Dim displayCulture As CultureInfo = Nothing
                    Dim displaySystemOfUnits As SystemOfUnits = Nothing
                    GetDisplayCultureAndSystemOfUnits(displayCulture, displaySystemOfUnits)
                    _VmaxUV = New UnitValue(Vmax, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                End If
                Return _VmaxUV
            End Get
        End Property

        Public ReadOnly Property VReducedOperationUV As UnitValue _
            Implements IBalance.VReducedOperationUV
            Get
                ' Same caching rule, keyed on VReducedOperation.
                If _VReducedOperationUV.Value <> VReducedOperation Then
                    Dim displayCulture As CultureInfo = Nothing
                    Dim displaySystemOfUnits As SystemOfUnits = Nothing
                    GetDisplayCultureAndSystemOfUnits(displayCulture, displaySystemOfUnits)
                    _VReducedOperationUV = New UnitValue(VReducedOperation, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                End If
                Return _VReducedOperationUV
            End Get
        End Property

        Public ReadOnly Property VIncreasedOperationUV As UnitValue _
            Implements IBalance.VIncreasedOperationUV
            Get
                ' Same caching rule, keyed on VIncreasedOperation.
                If _VIncreasedOperationUV.Value <> VIncreasedOperation Then
                    Dim displayCulture As CultureInfo = Nothing
                    Dim displaySystemOfUnits As SystemOfUnits = Nothing
                    GetDisplayCultureAndSystemOfUnits(displayCulture, displaySystemOfUnits)
                    _VIncreasedOperationUV = New UnitValue(VIncreasedOperation, Tools.Interchange.clsUnits.eUnit.ml, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                End If
                Return _VIncreasedOperationUV
            End Get
        End Property

        Public Sub GetValues() Implements IBalance.GetValues
        End Sub

        Public Sub Plot() Implements IBalance.Plot
            ' Reads each abstract figure again, so subclasses recompute them for the output line.
            Console.WriteLine(String.Format("{0}: Vmin= {1} , Vmax= {2} , Vred= {3} , Vinc= {4}", Description, Vmin, Vmax, VReducedOperation, VIncreasedOperation))
        End Sub

        '1.) Unit values only needed for historical reasons
        Private Sub GetDisplayCultureAndSystemOfUnits(ByRef displayCulture As CultureInfo, ByRef displaySystemOfUnits As SystemOfUnits)
            ' SingleOrDefault throws if more than one language has the configured presentation,
            ' and yields Nothing if none does.
            Dim unitSettings As SettingsUnitsData = (CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()).GetSettings(Of SettingsUnitsData)(Nothing)
            displayCulture = Culture.GetLanguageCultureInfo(Core.SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = unitSettings.Language))
            displaySystemOfUnits = New SystemOfUnits
            ' The display system of units follows the user settings, while values stay stored in
            ' the metric system.
            displaySystemOfUnits.CYSADEXSystemOfUnits = unitSettings.SystemOfUnitsEnum
        End Sub

        ''' <summary>
        ''' Makes repeated Dispose calls no-ops once a pass has finished.
        ''' </summary>
        Private myRessourcesDisposed As Boolean = False
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Releases the helper and the wrappers, then suppresses finalization.
            Dispose(True)
            System.GC.SuppressFinalize(Me)
        End Sub

        Protected Sub Dispose(disposing As Boolean)
            ' Any exception is logged and swallowed. If one occurs before the flag is set, the
            ' flag stays False and a later call tries again.
            Try
                If Not Me.myRessourcesDisposed Then
                    If disposing Then
                        ' Disposes the shared room helper, which in turn disposes the room data
                        ' and device lists it holds.
                        If _RoomBalance IsNot Nothing Then
                            _RoomBalance.Dispose()
                        End If

                        '1.) Unit values only needed for historical reasons
                        If _VminUV IsNot Nothing Then
                            _VminUV.Dispose()
                        End If
                        If _VmaxUV IsNot Nothing Then
                            _VmaxUV.Dispose()
                        End If
                        If _VReducedOperationUV IsNot Nothing Then
                            _VReducedOperationUV.Dispose()
                        End If
                        If _VIncreasedOperationUV IsNot Nothing Then
                            _VIncreasedOperationUV.Dispose()
                        End If

                        ' References are cleared after disposal so the released objects are no
                        ' longer reachable through this balance.
                        _RoomBalance = Nothing
                        '1.) Unit values only needed for historical reasons
                        _SystemOfUnits = Nothing
                        _VminUV = Nothing
                        _VmaxUV = Nothing
                        _VReducedOperationUV = Nothing
                        _VIncreasedOperationUV = Nothing
                        'mvarDescription is of type string 
                    End If
                End If
                Me.myRessourcesDisposed = True
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Reports the same overflow value of the room for all four operating states.
    ''' </summary>
    Public Class AirTransferBalance
        Inherits Balance

        Private Shared CDescription As String = "Air transfer"
        Private _RoomData As RoomData

        Public Sub New(ByVal roomData As RoomData)
            ' Uses the description-only constructor, so _RoomBalance stays Nothing and Dispose
            ' leaves the room data alone.
            MyBase.New(CDescription)
            _RoomData = roomData
        End Sub

        Public Overrides ReadOnly Property VIncreasedOperation As Double
            Get
                ' Read live from the room data on every call, so StaticBalance snapshots capture
                ' the value current at that moment.
                Return _RoomData.Overflow
            End Get
        End Property

        Public Overrides ReadOnly Property Vmax As Double
            Get
                Return _RoomData.Overflow
            End Get
        End Property

        Public Overrides ReadOnly Property Vmin As Double
            Get
                Return _RoomData.Overflow
            End Get
        End Property

        Public Overrides ReadOnly Property VReducedOperation As Double
            Get
                Return _RoomData.Overflow
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Expresses a summed volume flow relative to the room volume, rounded to one decimal place.
    ''' </summary>
    Public Class AirChangeBalance
        Inherits Balance
        Private Const CDescription As String = "Air change"
        Private Const Cdigits As Integer = 1

        ''' <summary>
        ''' Holds the sum balance for the control type, chosen once in the constructor.
        ''' </summary>
        Private _SumAirBalance As IBalance ' SumExtractAirBalanceOutput or SumSupplyAirBalanceInput
        Private _Factor As Double

        Public Sub New(ByVal roomBalance As RoomBalanceHelper)
            MyBase.New(CDescription, roomBalance)
            Dim settingsUnitsService As Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
            ' The units helper is built from the settings shortcut only to decide _Factor below.
            Dim Units As New Tools.Interchange.clsUnits(settingsUnitsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
            ' An OUTPUT control type sums extract air on the output side; any other type sums
            ' supply air on the input side.
            If _RoomBalance.ControlTyp.Equals(ControlTypeData.OUTPUT) Then
                _SumAirBalance = New SumExtractAirBalanceOutput(roomBalance)
            Else
                _SumAirBalance = New SumSupplyAirBalanceInput(roomBalance)
            End If
            ' _Factor is 3.6 when the units location is "DE_lps", otherwise 1.
            _Factor = If(Units.Location = "DE_lps", 3.6, 1 / 1)
        End Sub

        Public Overrides ReadOnly Property VIncreasedOperation As Double
            Get
                ' Example: a sum of 540 with RoomVolume 150 (size 50 times height 3) and a factor
                ' of 3.6 gives 540/150*3.6 = 12.96, rounded to 13.0. A zero volume gives Infinity,
                ' or NaN when the sum is also 0.
                Return System.Math.Round(_SumAirBalance.VIncreasedOperation / _RoomBalance.RoomVolume * _Factor, Cdigits)
            End Get
        End Property

        Public Overrides ReadOnly Property Vmax As Double
            Get
                ' Same formula as VIncreasedOperation, applied to the sum's maximum.
                Return System.Math.Round(_SumAirBalance.Vmax / _RoomBalance.RoomVolume * _Factor, Cdigits)
            End Get
        End Property

        Public Overrides ReadOnly Property Vmin As Double
            Get
                ' Same formula, applied to the sum's minimum.
                Return System.Math.Round(_SumAirBalance.Vmin / _RoomBalance.RoomVolume * _Factor, Cdigits)
            End Get
        End Property

        Public Overrides ReadOnly Property VReducedOperation As Double
            Get
                ' Same formula, applied to the sum's reduced operation value.
                Return System.Math.Round(_SumAirBalance.VReducedOperation / _RoomBalance.RoomVolume * _Factor, Cdigits)
            End Get
        End Property
    End Class
    #End Region

    #Region "StaticBalance"
    ''' <summary>
    ''' A fixed snapshot of a balance's values and kind, taken when it is constructed.
    ''' </summary>
    Public Class StaticBalance
        Implements IStaticBalance

        Private _Description As String
        Private _VIncreasedOperation As Double
        Private _VIncreasedOperationUV As UnitValue
        Private _Vmax As Double
        Private _VmaxUV As UnitValue
        Private _Vmin As Double
        Private _VminUV As UnitValue
        Private _VReducedOperation As Double
        Private _VReducedOperationUV As UnitValue
        ''' <summary>
        ''' Keeps the enum's default (zero) value when the source type matches none of the listed
        ''' types.
        ''' </summary>
        Private _BalanceType As IStaticBalance.EBalanceType

        Public ReadOnly Property Description As String Implements IStaticBalance.Description
            Get
                Return _Description
            End Get
        End Property

        Public ReadOnly Property VIncreasedOperation As Double Implements IStaticBalance.VIncreasedOperation
            Get
                Return _VIncreasedOperation
            End Get
        End Property

        Public ReadOnly Property VIncreasedOperationUV As UnitValue Implements IStaticBalance.VIncreasedOperationUV
            Get
                Return _VIncreasedOperationUV
            End Get
        End Property

        Public ReadOnly Property Vmax As Double Implements IStaticBalance.Vmax
            Get
                Return _Vmax
            End Get
        End Property

        Public ReadOnly Property VmaxUV As UnitValue Implements IStaticBalance.VmaxUV
            Get
                Return _VmaxUV
            End Get
        End Property

        Public ReadOnly Property Vmin As Double Implements IStaticBalance.Vmin
            Get
                Return _Vmin
            End Get
        End Property

        Public ReadOnly Property VminUV As UnitValue Implements IStaticBalance.VminUV
            Get
                Return _VminUV
            End Get
        End Property

        Public ReadOnly Property VReducedOperation As Double Implements IStaticBalance.VReducedOperation
            Get
                Return _VReducedOperation
            End Get
        End Property

        Public ReadOnly Property VReducedOperationUV As UnitValue Implements IStaticBalance.VReducedOperationUV
            Get
                Return _VReducedOperationUV
            End Get
        End Property

        Public ReadOnly Property BalanceType As IStaticBalance.EBalanceType Implements IStaticBalance.BalanceType
            Get
                Return _BalanceType
            End Get
        End Property

        ''' <summary>
        ''' Each figure is read exactly once here. Later changes in the source balance don't reach
        ''' the Double fields, and reading the UV properties may rebuild the source's wrappers
        ''' first.
        ''' </summary>
        Public Sub New(ByVal balance As IBalance)
            _Description = balance.Description
            _VIncreasedOperation = balance.VIncreasedOperation
            _VIncreasedOperationUV = balance.VIncreasedOperationUV
            _Vmax = balance.Vmax
            _VmaxUV = balance.VmaxUV
            _Vmin = balance.Vmin
            _VminUV = balance.VminUV
            _VReducedOperation = balance.VReducedOperation
            _VReducedOperationUV = balance.VReducedOperationUV

            ' The match is by exact type with Is, so a subclass of a listed type matches no branch
            ' and leaves _BalanceType at its default.
            Dim typB As Type = balance.GetType
            If typB Is GetType(RequiredRoomAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.RequiredRoomAirBalance
            ElseIf typB Is GetType(ResultantRoomAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.ResultantRoomAirBalance
            ElseIf typB Is GetType(SumTechnicalExtractAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.SumTechnicalExtractAirBalance
            ElseIf typB Is GetType(SumTechnicalSupplyAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.SumTechnicalSupplyAirBalance
            ElseIf typB Is GetType(MinimumRequiredExtractAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.MinimumRequiredExtractAirBalance
            ElseIf typB Is GetType(SumExtractAirBalanceOutput) Then
                _BalanceType = IStaticBalance.EBalanceType.SumExtractAirBalanceOutput
            ElseIf typB Is GetType(RequiredRoomSupplyAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.RequiredRoomSupplyAirBalance
            ElseIf typB Is GetType(ResultantRoomSupplyAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.ResultantRoomSupplyAirBalance
            ElseIf typB Is GetType(SumSupplyAirBalanceOutput) Then
                _BalanceType = IStaticBalance.EBalanceType.SumSupplyAirBalanceOutput

            ElseIf typB Is GetType(RequiredRoomExtractAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.RequiredRoomExtractAirBalance
            ElseIf typB Is GetType(ResultantRoomExtractAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.ResultantRoomExtractAirBalance
            ElseIf typB Is GetType(SumExtractAirBalanceInput) Then
                _BalanceType = IStaticBalance.EBalanceType.SumExtractAirBalanceInput
            ElseIf typB Is GetType(MinimumRequiredSupplyAirBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.MinimumRequiredSupplyAirBalance
            ElseIf typB Is GetType(SumSupplyAirBalanceInput) Then
                _BalanceType = IStaticBalance.EBalanceType.SumSupplyAirBalanceInput

            ElseIf typB Is GetType(AirChangeBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.AirChangeBalance
            ElseIf typB Is GetType(AirTransferBalance) Then
                _BalanceType = IStaticBalance.EBalanceType.AirTransferBalance
            End If
        End Sub
    End Class
    #End Region
End Namespace
