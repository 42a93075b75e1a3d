' Holds the selection data for one air diffuser position, keyed by a parsed order code whose
' series string (NewOrdercode.Serie) drives the branching throughout. The order code arrives
' through the public constructor or CreateNewOrderCode. SetInitialValues then fills each Nothing
' geometry, temperature and volume flow field with series-specific bounds, and Update later
' re-applies those bounds to existing values. CalcDP and CalcLWA do not store their results: each
' access resolves a calculator for the order code, copies the current values into it and reads the
' result back. The same series switch builds the expected photo keys for media and feeds the text,
' report and technical-property output.
Option Strict On

Imports CYSADEX.Core.Enumerations
Imports CYSADEX.Core.Attributes
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports CYSADEX.Core.Math
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CommonServiceLocator

''' <summary>
''' Serialized through the data contract, so only fields marked DataMember are written and read
''' back. After that, OnDeserialized refills any MinMaxValue field that arrives as Nothing. The
''' series string of NewOrdercode is the key for every lookup table below, so the table lookups and
''' media checks need _Ordercode to be set before they run.
''' </summary>
<Serializable(), DataContract()>
Public Class AirDiffuserExtData

    Inherits ProductData

    ''' <summary>
    ''' Rounds the calculator's late-bound "Druckabfall" value to a whole number with Math.Round's
    ''' default midpoint-to-even rule, so 12.5 becomes 12 and 13.5 becomes 14. Each read resolves
    ''' and fills a calculator from the current field values, so the result follows later edits
    ''' without any cached state.
    ''' </summary>
    Public ReadOnly Property CalcDP() As Double
        Get
            Dim oCalc As Object = GetInitializedCalculator()

            Return System.Math.Round(CType(CallByName(GetInitializedCalculator(), "Druckabfall", CallType.Get), Double))
        End Get
    End Property

    ''' <summary>
    ''' Follows the same path as CalcDP but reads "Schallleistungspegel". ProductDataText appends
    ''' this rounded value without unit conversion, and CalcLWADisplay formats it.
    ''' </summary>
    Public ReadOnly Property CalcLWA() As Double
        Get
            Dim oCalc As Object = GetInitializedCalculator()

            Return System.Math.Round(CType(CallByName(GetInitializedCalculator(), "Schallleistungspegel", CallType.Get), Double))
        End Get
    End Property

    ''' <summary>
    ''' Grid column for sound power. The settings are looked up through the service locator on every
    ''' read, so a change to the system of units shows on the next refresh. Precision 0 matches the
    ''' whole number that CalcLWA already returns.
    ''' </summary>
    <GridBrowsable("SoundPowerLevel", DisplayName:="Sound power level", DisplayUnit:=CType(clsUnits.eUnit.SoundPower, CYSADEXGlobalization.eUnit), Precision:=0, Type:=GetType(String))>
    Public ReadOnly Property CalcLWADisplay() As String
        Get

            Dim resultValue As Double = CalcLWA
            Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim Units As New clsUnits(settings.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            Return Units.DisplayValue(resultValue, clsUnits.eUnit.SoundPower, 0)

        End Get
    End Property

    ''' <summary>
    ''' Resolves the calculator for the current order code and copies the Value of each input field
    ''' into it. Types are matched by full type name, so a subclass of either calculator has a
    ''' different name and lands in Case Else. ProcondifCalculator takes DistanceA as
    ''' Durchlassabstand and ignores DistanceB. AirDiffuserCalculator takes DistanceA and DistanceB
    ''' as its two axis spacings. Every field read here must be non-Nothing, or reading .Value
    ''' throws a NullReferenceException.
    ''' </summary>
    Private Function GetInitializedCalculator() As Object

        Dim oCalc As Object = GetCalculator()

        Select Case oCalc.GetType.FullName
            Case GetType(Core.Math.Calculators.ProcondifCalculator).FullName
                Dim oProcondifCalculator As Core.Math.Calculators.ProcondifCalculator = DirectCast(oCalc, Core.Math.Calculators.ProcondifCalculator)

                With oProcondifCalculator
                    .Volumenstrom = Me.VolumeFlow.Value
                    .Raumhoehe = Me.DistanceH.Value
                    .Ausblashoehe = Me.DistanceHD.Value
                    .Wandabstand = Me.DistanceX.Value
                    .Deckenabstand = Me.DistanceH1.Value
                    .Durchlassabstand = Me.DistanceA.Value
                    .TemperaturDifferenz = Me.TempDiff.Value
                End With
            Case GetType(Core.Math.Calculators.AirDiffuserCalculator).FullName
                Dim oAirDiffuserCalculator As AirDiffuserCalculator = DirectCast(oCalc, AirDiffuserCalculator)

                With oAirDiffuserCalculator
                    .Volumenstrom = Me.VolumeFlow.Value
                    .Deckenabstand = Me.DistanceH1.Value
                    .Raumhoehe = Me.DistanceH.Value
                    .Ausblashoehe = Me.DistanceHD.Value
                    .Achsabstand = Me.DistanceA.Value
                    .Achsabstand2 = Me.DistanceB.Value
                    .Wandabstand = Me.DistanceX.Value
                    .TemperaturDifferenz = Me.TempDiff.Value
                End With
            ' Any other calculator type ends with an exception rather than returning an unfilled
            ' calculator, so CalcDP, CalcLWA and everything that reads them fail for such series.
            Case Else
                Throw New InvalidCastException($"Only calculators of types AirDiffuserCalculator or ProcondifCalculator are supported. Calculator provided is {oCalc.GetType().Name}.")
        End Select

        Return oCalc
    End Function

    ''' <summary>
    ''' Parses the order code string before InitData, because each initial-value table switches on
    ''' NewOrdercode.Serie; swapping the two steps would dereference a Nothing order code.
    ''' </summary>
    Public Sub New(ByVal sOrdercode As String)
        _Ordercode = OCService.GetInstance().GetOrdercode(sOrdercode, True)
        InitData()
    End Sub

    Private Sub InitData()
        SetInitialValues()
    End Sub

    ''' <summary>
    ''' Private parameterless constructor that sets nothing. An instance made through it depends on
    ''' OnDeserialized, or on a later order code, to fill its fields.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' DistanceA through DistanceX, TempDiff and Volumeflow each hold a current value plus bounds.
    ''' The constructor order used throughout is (value, min, max), as GetInitialVolumeflow shows by
    ''' passing VolDef, VolMin and VolMax.
    ''' </summary>
    <DataMember> Private _DistanceA As MinMaxValue
    Public Property DistanceA() As MinMaxValue
        Get
            Return _DistanceA
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceA = value
        End Set
    End Property


    <DataMember> Private _DistanceH As MinMaxValue
    Public Property DistanceH() As MinMaxValue
        Get
            Return _DistanceH
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceH = value
        End Set
    End Property

    <DataMember> Private _DistanceH1 As MinMaxValue
    Public Property DistanceH1() As MinMaxValue
        Get
            Return _DistanceH1
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceH1 = value
        End Set
    End Property

    <DataMember> Private _DistanceHD As MinMaxValue
    Public Property DistanceHD() As MinMaxValue
        Get
            Return _DistanceHD
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceHD = value
        End Set
    End Property


    <DataMember> Private _DistanceX As MinMaxValue
    Public Property DistanceX() As MinMaxValue
        Get
            Return _DistanceX
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceX = value
        End Set
    End Property
    <DataMember> Private _DistanceB As MinMaxValue
    Public Property DistanceB() As MinMaxValue
        Get
            Return _DistanceB
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceB = value
        End Set
    End Property

    <DataMember> Private _TempDiff As MinMaxValue
    Public Property TempDiff() As MinMaxValue
        Get
            Return _TempDiff
        End Get
        Set(ByVal value As MinMaxValue)
            _TempDiff = value
        End Set
    End Property

    <DataMember> Public SingleRowArrangement As Boolean

    <DataMember> Private _Volumeflow As MinMaxValue
    Public Property VolumeFlow() As MinMaxValue
        Get
            Return _Volumeflow
        End Get
        Set(ByVal value As MinMaxValue)
            _Volumeflow = value
        End Set
    End Property

    ''' <summary>
    ''' Stored pressure drop, independent of CalcDP. The grid column AirPressureDropDisplay formats
    ''' this field, while the text output and technical properties use CalcDP.
    ''' </summary>
    <DataMember> Private _AirPressureDrop As Double
    <NumericData(0), GridEditable(False)>
    Public Property AirPressureDrop() As Double
        Get
            Return _AirPressureDrop
        End Get
        Set(ByVal value As Double)
            ' Double.Equals treats NaN as equal to NaN, so assigning NaN over NaN also returns
            ' early.
            If (_AirPressureDrop.Equals(value)) Then
                Return
            Else
                _AirPressureDrop = value
            End If
        End Set
    End Property

    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=CType(clsUnits.eUnit.AiPressureDrop, CYSADEXGlobalization.eUnit), Precision:=0, Type:=GetType(String))>
    Public ReadOnly Property AirPressureDropDisplay() As String
        Get
            Dim resultValue As Double = AirPressureDrop
            Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim Units As New clsUnits(settings.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            Return Units.DisplayValue(resultValue, clsUnits.eUnit.AiPressureDrop, 0)
        End Get
    End Property

    ''' <summary>
    ''' Reads the _Volumeflow field directly. A Nothing volume flow, which GetInitialVolumeflow
    ''' yields for a series starting with "&lt;", makes this getter throw instead of showing an
    ''' empty cell.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CType(clsUnits.eUnit.VolumeFlow, CYSADEXGlobalization.eUnit), Precision:=0, Type:=GetType(String)), NumericData(True, 0, False)>
    Public ReadOnly Property DisplayVolumeflow As String
        Get
            Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim Units As New clsUnits(settings.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            Return Units.DisplayValue(_Volumeflow.Value, clsUnits.eUnit.VolumeFlow, 0)
        End Get
    End Property
    ''' <summary>
    ''' Stored air velocity shown with two decimals in the grid; like AirPressureDrop, it is not
    ''' recomputed from the calculator here.
    ''' </summary>
    <DataMember> Private _AirVelocity As Double
    <NumericData(2), GridEditable(False)>
    <GridBrowsable("AirVelocity", DisplayName:="Air velocity", DisplayUnit:=CType(clsUnits.eUnit.AiVelocity, CYSADEXGlobalization.eUnit), Precision:=2)>
    Public Property AirVelocity() As Double
        Get
            Return _AirVelocity
        End Get
        Set(ByVal value As Double)
            If (_AirVelocity.Equals(value)) Then
                Return
            Else
                _AirVelocity = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backing field shared by NewOrdercode, OrderCode and Code; it is the only order code state in
    ''' the class.
    ''' </summary>
    <DataMember> Private _Ordercode As IOrderCode
    Public Property NewOrdercode() As IOrderCode
        Get
            Return _Ordercode
        End Get
        Set(ByVal value As IOrderCode)
            _Ordercode = value
        End Set
    End Property

    Public Overrides ReadOnly Property VolumeFlowUnit As clsUnits.eUnit
        Get
            Return clsUnits.eUnit.VolumeFlow
        End Get
    End Property

    ''' <summary>
    ''' Wraps _Ordercode in a new OrdercodeAdapter on every read, so two reads do not return the
    ''' same reference. The setter throws, so the order code has to be replaced through NewOrdercode
    ''' or CreateNewOrderCode.
    ''' </summary>
    Public Overrides Property OrderCode() As IOrdercodeBase
        Get
            Return New OrdercodeAdapter(_Ordercode)
        End Get
        Set(ByVal value As IOrdercodeBase)
            Throw New NotImplementedException()
        End Set
    End Property

    ''' <summary>
    ''' Always True; the setter discards the value.
    ''' </summary>
    Public Overrides Property CanShowPrices As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Overrides Property Price As CYSADEX.Core.IPrice
        Get
            Return MyBase.Price
        End Get
        Set(value As CYSADEX.Core.IPrice)
            MyBase.Price = value
        End Set
    End Property

    ''' <summary>
    ''' Extracts the size token used in photo keys, volume flow lookup keys and spigot diameters.
    ''' For a part 1 presentation of "250x199", RA yields "250", while WD and PCD yield "199". HCF
    ''' is fixed at "500", and other series get an empty string. A WD or PCD presentation without an
    ''' "x" throws IndexOutOfRangeException, whereas RA then gets the whole presentation.
    ''' </summary>
    Public Function GetSize() As String

        Dim sVolRef As String

        Select Case NewOrdercode.Serie
            Case "WD"
                sVolRef = NewOrdercode.GetPart(1).CurrentPresentation.Split(CChar("x"))(1)

            Case "HCF"
                sVolRef = "500"

            Case "RA"
                sVolRef = NewOrdercode.GetPart(1).CurrentPresentation.Split(CChar("x"))(0)

            Case "PCD"
                sVolRef = NewOrdercode.GetPart(1).CurrentPresentation.Split(CChar("x"))(1)

            Case Else
                sVolRef = String.Empty
        End Select

        Return sVolRef

    End Function

    ''' <summary>
    ''' Returns option 0 of part 0 for WD, HCF and PASS. The value becomes the middle segment of WD
    ''' photo keys and part of the PASS and HCF lookup strings in GetInitialVolumeflow.
    ''' </summary>
    Public Function GetFrontplateGeometrie() As String

        Select Case NewOrdercode.Serie
            Case "WD", "HCF", "PASS"
                Return NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Connection box code used in WD principle-photo keys. WD derives it from whether part 0
    ''' contains "-AK". SB reads named part "01" option "03" and maps "K100" to "0". Every other
    ''' series reads option 1 of part 0 unchanged.
    ''' </summary>
    Public Function GetConnectionBox() As String

        Dim sConnBox As String

        Select Case NewOrdercode.Serie

            Case "WD"
                If NewOrdercode.GetPart(0).CurrentPresentation.Contains("-AK") Then
                    sConnBox = "AK"
                Else
                    sConnBox = "0"
                End If

            Case "SB"
                If NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation = "K100" Then
                    sConnBox = "0"
                Else
                    sConnBox = NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation
                End If

            Case Else
                sConnBox = NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation
        End Select


        Return sConnBox

    End Function

    ''' <summary>
    ''' Always throws; it is hidden from IntelliSense and marked obsolete, and its message points to
    ''' IsMediumValid.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    <Obsolete("This method is obsolete for this object an will result in an exception. Use IsMediumValidInstead.")>
    Public Overrides Function PhotoKeyIsValid(ByVal sPhotoKey As String, ByVal ParamArray p() As Object) As Boolean
        Throw New NotImplementedException("This method is obsolete for this object. Use IsMediumValidInstead.")
    End Function

    ''' <summary>
    ''' previousOrdercode and VolumeFlow are not read. The stored volume flow is rebuilt from the new
    ''' series. SetInitialValues fills only fields that are Nothing, so other values from the
    ''' previous series stay until Update resets their bounds.
    ''' </summary>
    Public Overrides Sub CreateNewOrderCode(ByVal serie As String, ByVal previousOrdercode As String, ByVal VolumeFlow As Double)
        ' The order code is replaced first because SetInitialValues and every series table it
        ' calls read NewOrdercode.
        _Ordercode = OCService.GetInstance().GetOrdercode(serie, True)
        _Volumeflow = Nothing
        SetInitialValues()
    End Sub


    ''' <summary>
    ''' Returns Nothing for every target, so callers must handle a missing options table.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.Programm) As System.Data.DataTable

        Return Nothing

    End Function

    ''' <summary>
    ''' Builds a detail report around this instance; GetLLPrintObject_inner returns the same object
    ''' typed as Object for the base class.
    ''' </summary>
    Public Function GetLLPrintObject() As ProductDataDetailReportBase
        Return New AirDiffuserExtDetailReport(Me)

    End Function

    Public Overrides Function GetLLPrintObject_inner() As Object
        Return GetLLPrintObject()
    End Function
    Public Overrides Sub UpdateData()

    End Sub
    ''' <summary>
    ''' Builds three label/value lines (volume flow, total pressure drop, sound power) followed by
    ''' an extra blank line. Each label is translated, left-aligned to width 3 by {0,-3} and
    ''' followed by its unit in brackets, then placed through columnFormat. Volume flow and pressure
    ''' drop go through DisplayValue for unit conversion, while LWA is appended as the raw rounded
    ''' Double. A one-character translation of "V" becomes "V  " before the bracket. CalcDP and
    ''' CalcLWA each resolve and fill a calculator, so the calculator path runs twice per call.
    ''' </summary>
    Protected Overrides Function ProductDataText(ByVal columnFormat As String, ByVal leadingSpace As String) As String
        Dim sRet = ""
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim oUnits As New clsUnits(settingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        sRet = sRet &
                String.Format(columnFormat, $"{String.Format("{0,-3}", translatingService.Translate("V"))} [{oUnits.Unit(clsUnits.eUnit.VolumeFlow)}] ") &
                oUnits.DisplayValue(Me.VolumeFlow.Value, clsUnits.eUnit.VolumeFlow) &
                vbNewLine

        sRet = sRet &
                String.Format(columnFormat, $"{String.Format("{0,-3}", translatingService.Translate("Δpt"))} [{oUnits.Unit(clsUnits.eUnit.AiPressureDrop)}] ") &
                oUnits.DisplayValue(Me.CalcDP, clsUnits.eUnit.AiPressureDrop) &
                vbNewLine

        sRet = sRet &
               String.Format(columnFormat, $"{String.Format("{0,-3}", translatingService.Translate("LWA"))} [{oUnits.Unit(clsUnits.eUnit.SoundPower)}] ") &
               Me.CalcLWA &
               vbNewLine & vbNewLine

        Return sRet
    End Function

    ''' <summary>
    ''' Decides per series whether a media item belongs to the current configuration by rebuilding
    ''' the expected photo key from order code options. Branches that do not return fall through to
    ''' the final Return False, so unknown series and unmatched types are rejected. In the Select
    ''' Case True blocks, the first matching suffix wins. HCF and SB test the other way round: the
    ''' built key must start with PhotoKey, so a shorter photo key that is a prefix also matches.
    ''' With a built key "CFQ-0", the photo keys "CFQ" and "CFQ-0" both pass.
    ''' </summary>
    Public Function IsMediumValid(medium As MediaItem) As Boolean
        Select Case NewOrdercode.Serie
            ' For W, product images and side, top and flow views always pass, while a Mounting
            ' image must match the WQ key for option 1 of part 0. Any other key of any type still
            ' passes when it ends with "-T".
            Case "W"
                Select Case medium.Type
                    Case MediaType.Product
                        Return True
                    Case MediaType.mounting
                        Select Case True
                            Case medium.PhotoKey.EndsWith("SideView")
                                Return True
                            Case medium.PhotoKey.EndsWith("TopView")
                                Return True
                            Case medium.PhotoKey.EndsWith("Mounting")
                                Return $"WQ-{NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation}-Mounting".Equals(medium.PhotoKey)
                            Case medium.PhotoKey.EndsWith("FlowVisualisation")
                                Return True
                        End Select
                End Select
                If medium.PhotoKey.EndsWith("-T") Then Return True

            ' WD needs exact keys: product "WD-{geometry}-{size}", a principle photo with the
            ' connection box and an "-M" suffix, and mounting with "-S". A key ending in "-T" is
            ' accepted for any type.
            Case "WD"
                Select Case medium.Type
                    Case MediaType.Product
                        If medium.PhotoKey = $"{NewOrdercode.Serie}-{GetFrontplateGeometrie()}-{GetSize()}" Then Return True
                    Case MediaType.PrinciplePhoto
                        If medium.PhotoKey = $"{NewOrdercode.Serie}-{GetFrontplateGeometrie()}-{GetConnectionBox()}-M" Then Return True
                    Case MediaType.mounting
                        If medium.PhotoKey = $"{NewOrdercode.Serie}-{GetFrontplateGeometrie()}-S" Then Return True
                End Select
                If medium.PhotoKey.EndsWith("-T") Then Return True

            Case "HCF"
                Return $"CF{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}-{NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation}".StartsWith(medium.PhotoKey)

            ' HKS checks only product images, using the part of option 1 before the first "-"; for
            ' option 1 "WK-100" the key ends in "-WK". Every other media type is accepted.
            Case "HKS"
                Select Case medium.Type
                    Case MediaType.Product
                        Return $"KS-{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}-{NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation.Split("-"c)(0)}".Equals(medium.PhotoKey)
                    Case Else
                        Return True
                End Select

            ' For RA, product images always pass, and types other than product and mounting fall
            ' to False. Side views pass, top views must contain option 1 of part 0, and any other
            ' mounting key must equal the full RA key.
            Case "RA"
                Select Case medium.Type
                    Case MediaType.Product
                        Return True
                    Case MediaType.mounting
                        If medium.PhotoKey.EndsWith("SideView") Then
                            Return True
                        ElseIf medium.PhotoKey.EndsWith("TopView") Then
                            Return medium.PhotoKey.Contains(NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation)
                        Else
                            Return $"RA-{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}-{NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation}".Equals(medium.PhotoKey)
                        End If
                End Select

            ' PASS product keys depend only on option 0, while a Mounting key needs both options.
            ' Mounting keys with none of the four listed endings fall through to False.
            Case "PASS"
                Select Case medium.Type
                    Case MediaType.Product
                        Return $"PASS-{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}".Equals(medium.PhotoKey)
                    Case MediaType.mounting
                        Select Case True
                            Case medium.PhotoKey.EndsWith("FlowVisualisation")
                                Return True
                            Case medium.PhotoKey.EndsWith("SideView")
                                Return True
                            Case medium.PhotoKey.EndsWith("TopView")
                                Return True
                            Case medium.PhotoKey.EndsWith("Mounting")
                                Return $"PASS-{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}-{NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation}-Mounting".Equals(medium.PhotoKey)
                        End Select
                End Select

            Case "SB"
                Return $"{NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation}-{NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation}".StartsWith(medium.PhotoKey)

            ' PCD Mounting images are chosen by option 1 of part 0. "AKH04" selects one fixed key,
            ' "0" selects a key per option 0, and any other option value falls through to False.
            ' Diagrams always pass.
            Case "PCD"
                Select Case medium.Type
                    Case MediaType.Product
                        Return $"PCD{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}".Equals(medium.PhotoKey)
                    Case MediaType.mounting
                        If medium.PhotoKey.EndsWith("FlowVisualisation") OrElse medium.PhotoKey.EndsWith("SideView") OrElse medium.PhotoKey.EndsWith("TopView") Then
                            Return True
                        ElseIf medium.PhotoKey.EndsWith("Mounting") Then
                            Select Case NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation
                                Case "AKH04"
                                    Return String.Equals("PCDQAK-Mounting", medium.PhotoKey)
                                Case "0"
                                    Return $"PCD{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}-Mounting".Equals(medium.PhotoKey)
                            End Select
                        End If
                    Case MediaType.Diagram
                        Return True
                End Select
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Loads every medium stored for the series and flags each one with IsValid instead of removing
    ''' the invalid ones. The caller therefore receives the full set and filters or displays by the
    ''' flag.
    ''' </summary>
    Public Function GetMedia() As MediaCollection
        Dim mediums As MediaCollection = MediaCollection.Parse(ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IMediumRepository)().GetBySeries(NewOrdercode.Serie))
        For Each medium In mediums
            medium.IsValid = IsMediumValid(medium)
        Next

        Return mediums
    End Function

    ''' <summary>
    ''' Returns the calculator as Object; GetInitializedCalculator and GetTechnicalProperties cast
    ''' it to one of the two concrete calculator types.
    ''' </summary>
    Public Function GetCalculator() As Object
        Return CalculatorService.GetInstance().ResolveCalculatorByOrderCode(NewOrdercode)
    End Function

    ''' <summary>
    ''' Deserialization does not run the public constructor, so this refills any MinMaxValue field
    ''' that came back Nothing, using the deserialized order code.
    ''' </summary>
    <OnDeserialized()>
    Private Sub OnDeserialized(context As StreamingContext)
        InitData()
    End Sub

    ''' <summary>
    ''' Fills only fields that are Nothing and leaves existing values and bounds untouched, which
    ''' lets the constructor, deserialization and CreateNewOrderCode share it. VolumeFlow can stay
    ''' Nothing when GetInitialVolumeflow returns Nothing for a series starting with "&lt;".
    ''' </summary>
    Private Sub SetInitialValues()
        If VolumeFlow Is Nothing Then
            VolumeFlow = New MinMaxValue()
            VolumeFlow = GetInitialVolumeflow()
        End If
        If _DistanceA Is Nothing Then
            _DistanceA = GetInitialDistanceA()
        End If
        If _DistanceB Is Nothing Then
            _DistanceB = GetInitialDistanceB()
        End If
        If _DistanceH Is Nothing Then
            _DistanceH = GetInitialDistanceH()
        End If
        If _DistanceH1 Is Nothing Then
            _DistanceH1 = GetInitialDistanceH1()
        End If
        If _DistanceHD Is Nothing Then
            _DistanceHD = GetInitialDistanceHD()
        End If
        If _DistanceX Is Nothing Then
            _DistanceX = GetInitialDistanceX()
        End If
        If _TempDiff Is Nothing Then
            _TempDiff = GetInitialTempDiff()
        End If
    End Sub

    ''' <summary>
    ''' Copies the new bounds onto the existing object in place and resets Value to the new default
    ''' only when it lies outside them. For example, a current value of 4.2 with new bounds (3, 2.6,
    ''' 3.8) becomes 3 because 4.2 &gt; 3.8, while 3.5 would stay. Any comparison with NaN is False,
    ''' so a NaN maximum enforces only the minimum, and a NaN Value is never replaced. currentValue
    ''' must not be Nothing.
    ''' </summary>
    Private Sub SetMinMaxValue(currentValue As MinMaxValue, newValue As MinMaxValue)
        With newValue
            currentValue.MinValue = .MinValue
            currentValue.MaxValue = .MaxValue
            If currentValue.Value < .MinValue Or currentValue.Value > .MaxValue Then currentValue.Value = .Value
        End With
    End Sub

    Public Overrides Sub SynchronizeWithChild(ByVal child As CYSADEX.Core.Model.Positions.IData)
    End Sub

    ''' <summary>
    ''' Bounds for DistanceA per series. HKS depends on option 0 of part 0 and, for "3" and "4",
    ''' also on option 0 of part 3. "3" with "5" gives (3.5, 2.5, NaN), and "3" with anything else
    ''' gives (4, 2.5, NaN). Every explicit maximum here is NaN, so SetMinMaxValue enforces only the
    ''' lower bound for this distance.
    ''' </summary>
    Private Function GetInitialDistanceA() As MinMaxValue
        Select Case NewOrdercode.Serie
            Case "HCF"
                Return New MinMaxValue(2, 2, Double.NaN)

            Case "HKS"
                Select Case NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation
                    Case "1"
                        Return New MinMaxValue(2.5, 1.5, Double.NaN)
                    Case "2"
                        Return New MinMaxValue(3.5, 2, Double.NaN)
                    Case "3"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(3.5, 2.5, Double.NaN)
                            Case Else
                                Return New MinMaxValue(4, 2.5, Double.NaN)
                        End Select
                    Case "4"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(4, 3, Double.NaN)
                            Case Else
                                Return New MinMaxValue(4.5, 3, Double.NaN)
                        End Select
                    Case Else
                        Return New MinMaxValue
                End Select

            Case "PASS"
                Return New MinMaxValue(3, 2.5, Double.NaN)

            Case "SB"
                Return New MinMaxValue(2.5, 1.5, Double.NaN)

            Case "PCD"
                Select Case NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation
                    Case "Q"
                        Return New MinMaxValue(4, 0.6, Double.NaN)
                    Case "R"
                        Return New MinMaxValue(4, 1, Double.NaN)
                    Case Else
                        Return New MinMaxValue(4, 1.5, Double.NaN)
                End Select

            Case "W"
                Return New MinMaxValue(3, 2, Double.NaN)

            Case Else
                Return New MinMaxValue(2, 1, Double.NaN)

        End Select
    End Function

    ''' <summary>
    ''' DistanceB bounds: HKS gets a default-constructed value, and W shares the (3, 2, NaN) entry
    ''' with all unlisted series.
    ''' </summary>
    Private Function GetInitialDistanceB() As MinMaxValue
        Select Case NewOrdercode.Serie
            Case "HKS"
                Return New MinMaxValue()
            Case "PASS"
                Return New MinMaxValue(3, 2.5, Double.NaN)
            Case "W"
                Return New MinMaxValue(3, 2, Double.NaN)
            Case Else
                Return New MinMaxValue(3, 2, Double.NaN)
        End Select
    End Function

    ''' <summary>
    ''' Room height bounds; this is the only distance table whose HKS branch also reads option 1 of
    ''' part 0. HKS option 0 "2" with option 1 "WK-100" gives (3, 2.3, 4.5) without looking at part
    ''' 3. Option 1 "WK-200" with part 3 "5" gives (3, 3, 5).
    ''' </summary>
    Private Function GetInitialDistanceH() As MinMaxValue
        Select Case NewOrdercode.Serie
            Case "PASS"
                Return New MinMaxValue(3.8, 3, 6)

            Case "SB"
                Return New MinMaxValue(3, 2.6, 4)

            Case "HKS"
                Select Case NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation
                    Case "1"
                        Return New MinMaxValue(3, 2.3, 4)
                    Case "2"
                        Select NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation
                            Case "WK-100"
                                Return New MinMaxValue(3, 2.3, 4.5)
                            Case Else
                                Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                                    Case "1", "2", "3"
                                        Return New MinMaxValue(3, 2.4, 4.5)
                                    Case "5"
                                        Return New MinMaxValue(3, 3, 5)
                                    Case Else
                                        Return New MinMaxValue(3, 2.4, 4)
                                End Select
                        End Select

                    Case "3"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "1", "2", "3"
                                Return New MinMaxValue(3, 2.5, 5)
                            Case "5"
                                Return New MinMaxValue(3.3, 3.3, 5)
                            Case Else
                                Return New MinMaxValue(3, 2.5, 4.5)
                        End Select

                    Case "4"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "1", "2", "3"
                                Return New MinMaxValue(3, 2.6, 5)
                            Case "5"
                                Return New MinMaxValue(3.6, 3.6, 5)
                            Case Else
                                Return New MinMaxValue(3, 2.6, 4.5)
                        End Select
                    Case Else
                        Return New MinMaxValue()
                End Select

            Case Else
                Return New MinMaxValue(3, 2.6, 3.8)

        End Select
    End Function

    ''' <summary>
    ''' Only PCD has bounds for DistanceHD. Update does not re-apply this table, so the HD bounds
    ''' are set only when the field is Nothing.
    ''' </summary>
    Private Function GetInitialDistanceHD() As MinMaxValue
        Select Case NewOrdercode.Serie
            Case "PCD"
                Return New MinMaxValue(3.5, 2.5, 5)
            Case Else
                Return New MinMaxValue()
        End Select
    End Function
    ''' <summary>
    ''' Ceiling distance bounds. HKS with option 0 "4" and part 3 "5" gives (2.7, 2.1, 3.3), while W
    ''' and unlisted series share (1.2, 0.9, 2).
    ''' </summary>
    Private Function GetInitialDistanceH1() As MinMaxValue
        Select Case NewOrdercode.Serie

            Case "PASS"
                Return New MinMaxValue(2, 1.2, 4.2)

            Case "HKS"
                Select Case NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation
                    Case "1"
                        Return New MinMaxValue(1.2, 0.8, 2.2)
                    Case "2"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(2, 1.5, 2.7)
                            Case Else
                                Return New MinMaxValue(1.2, 0.8, 2.2)
                        End Select
                    Case "3"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(2.4, 1.8, 3)
                            Case Else
                                Return New MinMaxValue(1.5, 1.2, 2.2)
                        End Select
                    Case "4"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(2.7, 2.1, 3.3)
                            Case Else
                                Return New MinMaxValue(1.8, 1.2, 2.2)
                        End Select
                    Case Else
                        Return New MinMaxValue(1.2, 0.9, 2)
                End Select

            Case "SB"
                Return New MinMaxValue(1.2, 0.8, 2.2)

            Case "W"
                Return New MinMaxValue(1.2, 0.9, 2)

            Case Else
                Return New MinMaxValue(1.2, 0.9, 2)

        End Select
    End Function
    ''' <summary>
    ''' Wall distance bounds. Every explicit entry has a NaN maximum, so only the minimum constrains
    ''' the value during Update.
    ''' </summary>
    Private Function GetInitialDistanceX() As MinMaxValue
        Select Case NewOrdercode.Serie
            Case "HKS"
                Select Case NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation
                    Case "1"
                        Return New MinMaxValue(1.2, 0.8, Double.NaN)
                    Case "2"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(1.5, 1, Double.NaN)
                            Case Else
                                Return New MinMaxValue(2, 1, Double.NaN)
                        End Select
                    Case "3"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(1.7, 1.2, Double.NaN)
                            Case Else
                                Return New MinMaxValue(2, 1.2, Double.NaN)
                        End Select
                    Case "4"
                        Select Case NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation
                            Case "5"
                                Return New MinMaxValue(2, 1.5, Double.NaN)
                            Case Else
                                Return New MinMaxValue(2.2, 1.5, Double.NaN)
                        End Select
                    Case Else
                        Return New MinMaxValue()
                End Select

            Case "RA"
                Return New MinMaxValue(2, 1, Double.NaN)

            Case "PASS"
                Return New MinMaxValue(2, 1.5, Double.NaN)

            Case "SB"
                Return New MinMaxValue(1.2, 0.8, Double.NaN)

            Case "PCD"
                Return New MinMaxValue(2, 0.5, Double.NaN)

            Case "W"
                Return New MinMaxValue(1.5, 1, Double.NaN)

            Case Else
                Return New MinMaxValue(1, 1, Double.NaN)
        End Select
    End Function

    ''' <summary>
    ''' Converts a database value: DBNull and Nothing become NaN, and anything else is converted
    ''' with CType, which throws if it cannot become a Double.
    ''' </summary>
    Private Function GetDouble(ByVal value As Object) As Double
        Return If(value Is DBNull.Value Or value Is Nothing, Double.NaN, CType(value, Double))
    End Function

    ''' <summary>
    ''' Initial volume flow with bounds. PCD uses fixed triples by shape. Other listed series look
    ''' up the first row of legacy aerodynamic data whose Parameter1 equals a series-specific key,
    ''' built from GetSize, GetFrontplateGeometrie or order code options. A missing row yields a
    ''' default-constructed MinMaxValue, and NULL columns become NaN through GetDouble. When Serie
    ''' starts with "&lt;", no branch returns, so the function yields Nothing.
    ''' </summary>
    Function GetInitialVolumeflow() As MinMaxValue

        If Not NewOrdercode.Serie.StartsWith("<") Then
            Dim oWhere As IWhereCondition = Nothing

            Select Case NewOrdercode.Serie
                Case "PCD"
                    Select Case NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
                        Case "R"
                            Return New MinMaxValue(222.22222222222223, 86.11111111111111, 305.55555555555554)
                        Case "Q"
                            Return New MinMaxValue(138.88888888888889, 72.22222222222221, 194.44444444444443)
                        Case Else
                            Return New MinMaxValue()
                    End Select
                Case "W"
                    oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, "WAVESTREAM"))
                Case "SB"
                    oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, $"SB-St{NewOrdercode.GetPart("04").GetOption("01").CurrentPresentation}"))
                Case "PASS"
                    oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, $"PASS {GetFrontplateGeometrie()}"))
                Case "RA"
                    oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, $"RA {GetSize()} St. 6"))
                Case "HCF"
                    oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, $"CENTERFLOW {GetFrontplateGeometrie()}-6"))
                Case "WD"
                    oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, $"WAVEDRALL {GetSize()}"))
                ' For HKS, an option 1 starting with "WK" is keyed by option 0 alone. Otherwise
                ' the width is parsed from option 0, or from its part before the first "-", and
                ' stays 0 if both parses fail. Option 0 "2" with part 3 "5" produces "KS-2-St5".
                Case "HKS"
                    If NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation.Split("-"c).FirstOrDefault() = "WK" Then
                        oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, $"KS-{NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation}-WK"))
                    Else
                        Dim Width As Double
                        If Not Double.TryParse(NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation, Width) Then
                            Double.TryParse(NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation.Split("-"c)(0), Width)
                        End If
                        oWhere = New AndCondition(New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, $"KS-{Width}-St{NewOrdercode.GetPart(3).GetOption(0).CurrentPresentation}"))
                    End If
                ' Unlisted series call Debugger.Break and then continue to the query with oWhere
                ' still Nothing.
                Case Else
                    Debugger.Break()
            End Select

            Dim ret = Tools.Zalnero.GetLegacy_ADDExt_AeroDynamicData(oWhere).FirstOrDefault()

            If Not ret Is Nothing Then
                Dim VolMin = GetDouble(ret.VolumeFlowMin)
                Dim VolMax = GetDouble(ret.VolumeFlowMax)
                Dim VolDef = GetDouble(ret.VolumeFlowDef)

                Return New MinMaxValue(VolDef, VolMin, VolMax)
            Else
                Return New MinMaxValue()
            End If
        End If
    End Function

    ''' <summary>
    ''' Temperature difference bounds. PCD allows only negative values (-8 to -2, default -6), while
    ''' W and unlisted series share (-8, -12, 8).
    ''' </summary>
    Private Function GetInitialTempDiff() As MinMaxValue
        Select Case NewOrdercode.Serie
            Case "PASS"
                Return New MinMaxValue(-8, -10, 10)
            Case "PCD"
                Return New MinMaxValue(-6, -8, -2)
            Case "W"
                Return New MinMaxValue(-8, -12, 8)
            Case Else
                Return New MinMaxValue(-8, -12, 8)
        End Select
    End Function

    ''' <summary>
    ''' Spigot diameter per series. HKS divides option 2 of part 1 by 1000, so "200" gives 0.2. SB
    ''' parses its option as it stands, without that division, and uses 1 when the option is empty.
    ''' RA picks a diameter by connection option and size, and unmatched combinations give NaN.
    ''' Other series read the second "x" token of part 1 option 0: "500" gives 0.25, and any other
    ''' number gives 0.2. Double.Parse throws on non-numeric text.
    ''' </summary>
    Private Function GetSpigotDiameter() As Double

        Dim dSpigotDiameter As Double

        Select Case NewOrdercode.Serie

            Case "HKS"
                dSpigotDiameter = Double.Parse(NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation) / 1000.0

            Case "HCF"
                dSpigotDiameter = 0.25

            Case "RA"
                Select Case NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation
                    Case "0"
                        Select Case GetSize()
                            Case "125"
                                dSpigotDiameter = 0.125
                            Case "180"
                                dSpigotDiameter = 0.18
                            Case "250"
                                dSpigotDiameter = 0.25
                            Case Else
                                dSpigotDiameter = Double.NaN
                        End Select
                    ' For "ZR" and "ZKQI", the diameter follows the full text of part 1 option 0;
                    ' for example, "180x149" gives 0.149 and "180x159" gives 0.159.
                    Case "ZR", "ZKQI"
                        Select Case NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation
                            Case "125", "125x99"
                                dSpigotDiameter = 0.099
                            Case "180x149"
                                dSpigotDiameter = 0.149
                            Case "180x159"
                                dSpigotDiameter = 0.159
                            Case "250", "250x199"
                                dSpigotDiameter = 0.199
                            Case Else
                                dSpigotDiameter = Double.NaN
                        End Select
                    Case "ZKR1"
                        Select Case GetSize()
                            Case "125"
                                dSpigotDiameter = 0.099
                            Case "180"
                                dSpigotDiameter = 0.159
                            Case "250"
                                dSpigotDiameter = 0.199
                            Case Else
                                dSpigotDiameter = Double.NaN
                        End Select
                    Case Else
                        dSpigotDiameter = Double.NaN
                End Select

            Case "SB"
                If String.IsNullOrEmpty(NewOrdercode.GetPart("02").GetOption("03").CurrentPresentation) Then
                    dSpigotDiameter = 1
                Else
                    dSpigotDiameter = Double.Parse(NewOrdercode.GetPart("02").GetOption("03").CurrentPresentation)
                End If

            Case Else
                If Double.Parse(NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation.Split("x"c)(1)) = 500 Then
                    dSpigotDiameter = 0.25
                Else
                    dSpigotDiameter = 0.2
                End If
        End Select

        Return dSpigotDiameter

    End Function

    ''' <summary>
    ''' Pressure drop and sound power are added whenever a volume flow exists, even when the volume
    ''' flow entry is skipped.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As System.Collections.Generic.IList(Of ITechnicalProperty)
        Dim ret As New List(Of ITechnicalProperty)
        If Not VolumeFlow Is Nothing AndAlso Not Double.IsNaN(VolumeFlow.Value) Then
            ' HKS and SB report the calculator's VolumenstromSchlitzdurchlass after setting only
            ' Volumenstrom, rather than the stored value. The CType cast throws if the resolved
            ' calculator is not an AirDiffuserCalculator.
            If NewOrdercode.Serie.Equals("HKS") OrElse NewOrdercode.Serie.Equals("SB") Then
                Dim calc = CType(GetCalculator(), AirDiffuserCalculator)
                calc.Volumenstrom = VolumeFlow.Value
                ret.Add(CreateTechnicalProperty(TechnicalPropertyType.Real,
                                           TechnicalPropertyTypeDiscriminator.None,
                                           "Volumeflow", calc.VolumenstromSchlitzdurchlass, clsUnits.eUnit.VolumeFlow))
                calc = Nothing
            Else
                ret.Add(CreateTechnicalProperty(TechnicalPropertyType.Real,
                                           TechnicalPropertyTypeDiscriminator.None,
                                           "Volumeflow", VolumeFlow.Value, clsUnits.eUnit.VolumeFlow))
            End If
        End If
        If Not VolumeFlow Is Nothing Then
            ret.Add(CreateTechnicalProperty(TechnicalPropertyType.DifferentialPressure,
                                           TechnicalPropertyTypeDiscriminator.None,
                                           "Pressure drop", CalcDP, clsUnits.eUnit.AiPressureDrop))
            ret.Add(CreateTechnicalProperty(TechnicalPropertyType.SoundPowerLevel,
                                            TechnicalPropertyTypeDiscriminator.None,
                                            "Sound power level", CalcLWA, clsUnits.eUnit.SoundPower))
        End If

        Return ret
    End Function

    Public Overrides ReadOnly Property PlugInName As String
        Get
            Return "AirDiffuserExt"
        End Get
    End Property

    ''' <summary>
    ''' Re-applies bounds from the current order code to six fields in place; orderCodeAsString is
    ''' not read. DistanceHD and VolumeFlow are left as they are. Each updated field must already
    ''' exist, because SetMinMaxValue writes into it.
    ''' </summary>
    Public Overrides Sub Update(orderCodeAsString As String)
        SetMinMaxValue(DistanceA, GetInitialDistanceA())
        SetMinMaxValue(DistanceB, GetInitialDistanceB())
        SetMinMaxValue(DistanceH, GetInitialDistanceH())
        SetMinMaxValue(DistanceH1, GetInitialDistanceH1())
        SetMinMaxValue(DistanceX, GetInitialDistanceX())
        SetMinMaxValue(TempDiff, GetInitialTempDiff())
    End Sub

    ''' <summary>
    ''' Builds VDI data through a new factory on each call, keyed by the current order code.
    ''' </summary>
    Public Overrides Function GetVDIData() As IVDIData
        Return (New VDIDataFactory).GetVDIDataForOrdercode(NewOrdercode)
    End Function

    ''' <summary>
    ''' Wraps NewOrdercode in a new OrderCodeWrapper on each read.
    ''' </summary>
    Public Overrides ReadOnly Property Code As CYSADEX.Core.Model.Positions.ICode
        Get
            Return New OrderCodeWrapper(NewOrdercode)
        End Get
    End Property

End Class
