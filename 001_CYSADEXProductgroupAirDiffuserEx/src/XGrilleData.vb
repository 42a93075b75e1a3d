' Air-grille product data: it holds the user's inputs (volume flow, distances L and b, temperature
' difference ΔtZ, ceiling-effect and arrangement flags) and the pressure-drop and sound-power
' values for three damper settings, all as DataContract-serialized fields. Geometric area is
' derived on every read from the length and height options of the order code, and the velocity,
' induction, temperature and throw results are computed from that area and the inputs rather than
' cached. Unit conversion, settings and translation services are resolved through the common
' service locator at each use. CreateOptionsTable and GetProductDataText turn the state into a
' data table and a text table, and three plain holder classes follow for output values.
Imports CYSADEX.Core.Model.Media
Imports evrilix.ListLabel23.ListLabelFormatSettings
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.Data
Imports CYSADEX.Core.Model.Media.Photo
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Forms
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core

''' <summary>
''' DataContractSerializer writes only members marked DataMember, so the private fields below are
''' the persisted state and the properties are not serialized.
''' </summary>
<DataContract()>
Public Class XGrilleData
    Inherits AbstractProductData

    ''' <summary>
    ''' Input values; each field starts as its own new MinMaxValue, so reading .Value right after
    ''' construction does not hit Nothing.
    ''' </summary>
    <DataMember()> Private _airVolumeflow As New MinMaxValue
    <DataMember()> Private _DistanceL As New MinMaxValue
    <DataMember()> Private _Roomheight As New MinMaxValue
    <DataMember()> Private _DistanceB As New MinMaxValue
    <DataMember()> Private _deltaTemperatureZ As New MinMaxValue
    <DataMember()> Private _hasArrangement As Boolean
    <DataMember()> Private _withCeilingEffect As Boolean

    ''' <summary>
    ''' ResultB02 refreshes _resultB02 on each read before returning it, while the other result
    ''' properties below build a new MinMaxValue every time.
    ''' </summary>
    <DataMember()> Private _resultVelocityEff As New MinMaxValue
    <DataMember()> Private _resultVelocityEffCritical As New MinMaxValue
    <DataMember()> Private _resultDeltaTemperatureL As New MinMaxValue
    <DataMember()> Private _resultInduction As New MinMaxValue
    <DataMember()> Private _resultMaxVelocity As New MinMaxValue
    <DataMember()> Private _resultB02 As New MinMaxValue
    <DataMember()> Private _resultDistanceL As New MinMaxValue

    ''' <summary>
    ''' Twelve fields: pressure drop and sound power level, for supply and exhaust air, at damper
    ''' settings of 100, 50 and 25 percent. The pressure drops are exposed read-only below, while
    ''' the sound power levels have setters.
    ''' </summary>
    <DataMember()> Private _airPressureDropSupplyAir100Percent As New MinMaxValue
    <DataMember()> Private _airPressureDropExhaustAir100Percent As New MinMaxValue
    <DataMember()> Private _soundPowerLevelSupplyAir100Percent As New MinMaxValue
    <DataMember()> Private _soundPowerLevelExhaustAir100Percent As New MinMaxValue
    <DataMember()> Private _airPressureDropSupplyAir50Percent As New MinMaxValue
    <DataMember()> Private _airPressureDropExhaustAir50Percent As New MinMaxValue
    <DataMember()> Private _soundPowerLevelSupplyAir50Percent As New MinMaxValue
    <DataMember()> Private _soundPowerLevelExhaustAir50Percent As New MinMaxValue
    <DataMember()> Private _airPressureDropSupplyAir25Percent As New MinMaxValue
    <DataMember()> Private _airPressureDropExhaustAir25Percent As New MinMaxValue
    <DataMember()> Private _soundPowerLevelSupplyAir25Percent As New MinMaxValue
    <DataMember()> Private _soundPowerLevelExhaustAir25Percent As New MinMaxValue

    ''' <summary>
    ''' The order code and plug-in name go straight to AbstractProductData, which exposes the
    ''' OrderCode that the length, height and series lookups read.
    ''' </summary>
    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    ''' <summary>
    ''' Subtracts 27 from each dimension, divides by 1000 and multiplies, then removes two
    ''' corrections. Example, length 625 and height 125 without "Cover": 0.598 × 0.098 = 0.058604,
    ''' and both corrections are 0 because 625 &lt; 825 and 125 &lt; 225.
    ''' </summary>
    <GridBrowsable("AreaGeometrisch", DisplayName:="Geometric area A Geo", DisplayUnit:=eUnit.resmSquareCentimeter, Precision:=2)>
    <NumericData(True)> Public ReadOnly Property AreaGeometrisch As Double
        Get
            ' Contains is case-sensitive, so only a series containing exactly "Cover" selects the
            ' 22 correction and the height correction.
            Dim isCover As Boolean = OrderCode.Serie.Contains("Cover")

            Dim aviCorrection As Double = If(isCover, 22, 12)
            ' Example for a "Cover" series with length 825 and height 225: correctionLengthArea =
            ' 0.198 × 0.022 = 0.004356 and correctionHeightArea = 0.798 × 0.015 = 0.01197, so
            ' 0.158004 − 0.004356 − 0.01197 = 0.141678. For non-Cover series the height correction
            ' is always 0.
            Dim correctionLengthArea As Double = If(GetLength() >= 825, (GetHeight() - 27) / 1000 * (aviCorrection / 1000), 0)
            Dim correctionHeightArea As Double = If(GetHeight() >= 225, If(isCover, (GetLength() - 27) / 1000 * 0.015, 0), 0)
            Return ((GetLength() - 27) / 1000) * ((GetHeight() - 27) / 1000) - correctionLengthArea - correctionHeightArea
        End Get
    End Property

    ''' <summary>
    ''' Converts the SI result of ResultVelocityDistanceL into the user's unit system for the grid
    ''' column.
    ''' </summary>
    <GridBrowsable("AirVelocity", DisplayName:="Air velocity at distance L", DisplayUnit:=eUnit.resmMeterPerSecond, Precision:=1)>
    <NumericData(True)> Public Overridable ReadOnly Property ResultVelocityDistanceLDisplay As Double
        Get
            Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)() _
                .ConvertFromSItoUI(ResultVelocityDistanceL.Value, eUnit.resmMeterPerSecond)
        End Get
    End Property

    <GridBrowsable("Induction", DisplayName:="Induction i", Precision:=0)>
    <NumericData(True)> Public ReadOnly Property Induction As Double
        Get
            ' A new calculator is created on each read; the result depends only on the current
            ' area, the distance L value and the ceiling-effect flag.
            Dim airTechnicalCalculator As New XGrilleAirTechnicalCalculator()
            Return airTechnicalCalculator.Induction(AreaGeometrisch, Me._DistanceL.Value, WithCeilingEffect)
        End Get
    End Property

    ''' <summary>
    ''' Same grid key as Induction, but the value goes through the unit conversion service with the
    ''' induction unit.
    ''' </summary>
    <GridBrowsable("Induction", DisplayName:="Induction i", Precision:=0)>
    <NumericData(True)> Public Overridable ReadOnly Property InductionDisplay As Double
        Get
            Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)() _
                .ConvertFromSItoUI(Induction, eUnit.resmInduction)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the calculator; ResultVelocityDistanceL uses this value, while the VGeo report
    ''' row and the jet deflection use ResultVelocityGeometrisch.
    ''' </summary>
    ReadOnly Property AirVelocityGeo() As Double
        Get
            Dim airTechnicalCalculator As New XGrilleAirTechnicalCalculator()
            Return airTechnicalCalculator.GetVGeo(AirVolumeflow.Value, AreaGeometrisch)
        End Get
    End Property

    ''' <summary>
    ''' Length and height are options "01" and "02" of order code part "02"; every geometric result
    ''' depends on them, so they must be set before any derived property is read.
    ''' </summary>
    Public Overridable Function GetOptionLength() As IOrderCodeOption
        Return OrderCode.GetPart("02").GetOption("01")
    End Function

    Public Overridable Function GetOptionHeight() As IOrderCodeOption
        Return OrderCode.GetPart("02").GetOption("02")
    End Function

    ''' <summary>
    ''' The option's current presentation must convert to an integer, otherwise CInt throws and
    ''' every area-based property fails with it.
    ''' </summary>
    Public Overridable Function GetLength() As Integer
        Return CInt(GetOptionLength().CurrentPresentation)
    End Function

    Public Overridable Function GetHeight() As Integer
        Return CInt(GetOptionHeight().CurrentPresentation)
    End Function

    ''' <summary>
    ''' Each call creates a fresh report object bound to this instance, so the report reads the
    ''' values current at print time.
    ''' </summary>
    Public Overrides Function GetPrintObject() As Object
        Return New XGrillDetailReport(Me)
    End Function

    ''' <summary>
    ''' Multiplies the stored SI volume flow by the factor of the configured unit system and formats
    ''' it with that unit's format string. The setter ignores its value, so the grid can only
    ''' display this column.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=eUnit.volumeflow, Precision:=0, Type:=GetType(String))>
    <NumericData(True)> Public Overridable Property AirVolumeflowDisplay() As String
        Get
            Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim currentUnit As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
            Dim formatString As String = currentUnit.Format(eUnit.volumeflow)
            Return (Me._airVolumeflow.Value * currentUnit.Factor(eUnit.volumeflow)).ToString(formatString)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' The input setters only swap the stored instance; results recompute on their next read, so
    ''' nothing has to be invalidated.
    ''' </summary>
    Public Overridable Property AirVolumeflow As MinMaxValue
        Get
            Return Me._airVolumeflow
        End Get
        Set(ByVal value As MinMaxValue)
            Me._airVolumeflow = value
        End Set
    End Property

    Public Overridable Property DistanceL As MinMaxValue
        Get
            Return Me._DistanceL
        End Get
        Set(ByVal value As MinMaxValue)
            Me._DistanceL = value
        End Set
    End Property

    Public Overridable Property DistanceB As MinMaxValue
        Get
            Return Me._DistanceB
        End Get
        Set(ByVal value As MinMaxValue)
            Me._DistanceB = value
        End Set
    End Property

    Public Overridable Property DeltaTemperatureZ As MinMaxValue
        Get
            Return Me._deltaTemperatureZ
        End Get
        Set(ByVal value As MinMaxValue)
            Me._deltaTemperatureZ = value
        End Set
    End Property

    ''' <summary>
    ''' Volume flow divided by area, then by 1000. Example: 300 / 0.058604 / 1000 ≈ 5.119. With a
    ''' zero area, Double division yields Infinity instead of throwing.
    ''' </summary>
    Public Overridable ReadOnly Property ResultVelocityGeometrisch As MinMaxValue
        Get
            Return New MinMaxValue((Me.AirVolumeflow.Value / Me.AreaGeometrisch) / 1000)
        End Get
    End Property

    ''' <summary>
    ''' The calculator receives area, distance L, ΔtZ and the ceiling-effect flag; the result is
    ''' wrapped in a new MinMaxValue.
    ''' </summary>
    Public Overridable ReadOnly Property ResultDeltaTemperatureL() As MinMaxValue
        Get
            Dim airTechnicalCalculator As New XGrilleAirTechnicalCalculator()
            Return New MinMaxValue(airTechnicalCalculator.ResultDeltaTemperatureL(Me.AreaGeometrisch, Me.DistanceL.Value, Me.DeltaTemperatureZ.Value, Me.WithCeilingEffect))
        End Get
    End Property

    ''' <summary>
    ''' Wraps the value already converted for the UI by InductionDisplay, not the raw SI induction.
    ''' </summary>
    Public Overridable ReadOnly Property ResultInduction As MinMaxValue
        Get
            Return New MinMaxValue(Me.InductionDisplay)
        End Get
    End Property

    ''' <summary>
    ''' Computes 0.117 × (√A / L)^−1.2 × (H/1000 − 0.027), scaled by 0.71 without ceiling effect.
    ''' Example, A = 0.058604, L = 3, H = 125: √A/L ≈ 0.0807, raised to −1.2 ≈ 20.50, times 0.117 ≈
    ''' 2.398, times 0.098 ≈ 0.235 with ceiling effect or 0.167 without. GetHeight() / 1000 uses
    ''' "/", so it divides as Double rather than as Integer.
    ''' </summary>
    Public Overridable ReadOnly Property ResultB02 As MinMaxValue
        Get
            'Wurfweite (9.1.6)
            Me._resultB02.Value = (0.117 * ((System.Math.Sqrt(Me.AreaGeometrisch) / Me._DistanceL.Value) ^ -1.2) * ((Me.GetHeight() / 1000) - 0.027)) * If(Me.WithCeilingEffect, 1, 0.71)
            Return Me._resultB02
        End Get
    End Property

    Public Overridable ReadOnly Property ResultAreaGeometrisch As MinMaxValue
        Get
            Return New MinMaxValue(AreaGeometrisch)
        End Get
    End Property

    ''' <summary>
    ''' 7.3 × AirVelocityGeo × √A / L, times 0.71 without ceiling effect. Example, v = 5, A =
    ''' 0.058604 (√A ≈ 0.2421), L = 3: 36.5 × 0.2421 / 3 ≈ 2.945, or ≈ 2.091 without ceiling effect.
    ''' L = 0 gives Infinity.
    ''' </summary>
    Public Overridable ReadOnly Property ResultVelocityDistanceL As MinMaxValue
        Get
            Return New MinMaxValue((7.3 * Me.AirVelocityGeo * System.Math.Sqrt(Me.AreaGeometrisch) / Me._DistanceL.Value) * If(Me.WithCeilingEffect, 1, 0.71))
        End Get
    End Property

    ''' <summary>
    ''' 0.0014422 × √(1/A) × (1/vGeo)² × L³ × ΔtZ, so the sign follows ΔtZ and the value is 0 when
    ''' ΔtZ is 0. Example, A = 0.058604, vGeo ≈ 5.119, L = 3, ΔtZ = −6: 0.0014422 × 4.131 × 0.03816
    ''' × 27 × −6 ≈ −0.0368. The report shows it only without ceiling effect.
    ''' </summary>
    Public ReadOnly Property resultStrahlablenkung() As Double
        Get
            'Strahlablenkung (9.1.6)
            Return 0.0014422 * (System.Math.Sqrt(1 / ResultAreaGeometrisch.Value)) * ((1 / Me.ResultVelocityGeometrisch.Value) ^ 2) * (Me._DistanceL.Value ^ 3) * Me.DeltaTemperatureZ.Value
        End Get
    End Property

    ''' <summary>
    ''' Adds one row {title, sign, unit, 0} per order-code option that is shown to the user, in the
    ''' order of parts and then options.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim optionsTable As DataTable = CreateEmptyOptionsTable()

        For Each part As IOrderCodePart In OrderCode.GetParts()
            ' Every part whose state is not Invisible is scanned; options are filtered below.
            If part.AccessState <> AccessState.Invisible Then
                For Each codeOption As IOrderCodeOption In part.GetOptions()
                    ' The Nothing check on CurrentSignature comes first, so AndAlso never reaches
                    ' State or Presentation on a missing signature. Options with an empty
                    ' presentation are skipped.
                    If codeOption.CurrentSignature IsNot Nothing AndAlso codeOption.AccessState = AccessState.Visible AndAlso codeOption.CurrentSignature.State <> AccessStateSignature.Invisible AndAlso Not String.IsNullOrEmpty(codeOption.CurrentSignature.Presentation) Then
                        Dim title As String = translatingService.Translate(codeOption.Title)
                        Dim sign As String = translatingService.Translate(codeOption.CurrentSignature.Presentation)
                        Dim unit As String
                        ' Compares the untranslated titles, so Length and Height get "mm" whatever
                        ' the UI language; all other options use their translated signature title
                        ' as the unit.
                        If codeOption.Title = "Length" Or codeOption.Title = "Height" Then
                            unit = "mm"
                        Else
                            unit = translatingService.Translate(codeOption.CurrentSignature.Title)
                        End If
                        ' When the unit text equals the shown value, the unit cell is blanked so
                        ' the value is not printed twice.
                        If sign = unit Then unit = String.Empty
                        optionsTable.Rows.Add(New Object() {title, sign, unit, 0})
                    End If
                Next
            End If
        Next

        Return optionsTable
    End Function

    ''' <summary>
    ''' The pressure-drop properties return the stored instances and offer no setter, so callers
    ''' that change them mutate the object held here.
    ''' </summary>
    Public Overridable ReadOnly Property AirPressureDropSupplyAir100Percent() As MinMaxValue
        Get
            Return _airPressureDropSupplyAir100Percent
        End Get
    End Property

    Public Overridable ReadOnly Property AirPressureDropExhaustAir100Percent() As MinMaxValue
        Get
            Return _airPressureDropExhaustAir100Percent
        End Get
    End Property

    Public Overridable ReadOnly Property AirPressureDropSupplyAir50Percent() As MinMaxValue
        Get
            Return _airPressureDropSupplyAir50Percent
        End Get
    End Property

    Public Overridable ReadOnly Property AirPressureDropExhaustAir50Percent() As MinMaxValue
        Get
            Return _airPressureDropExhaustAir50Percent
        End Get
    End Property

    Public Overridable ReadOnly Property AirPressureDropSupplyAir25Percent() As MinMaxValue
        Get
            Return _airPressureDropSupplyAir25Percent
        End Get
    End Property


    Public Overridable ReadOnly Property AirPressureDropExhaustAir25Percent() As MinMaxValue
        Get
            Return _airPressureDropExhaustAir25Percent
        End Get
    End Property

    ''' <summary>
    ''' The sound power setters replace the stored instance; GetProductDataText reads the supply and
    ''' exhaust values for each damper setting.
    ''' </summary>
    Public Overridable Property SoundPowerLevelSupplyAir100Percent As MinMaxValue
        Get
            Return _soundPowerLevelSupplyAir100Percent
        End Get
        Set(value As MinMaxValue)
            _soundPowerLevelSupplyAir100Percent = value
        End Set
    End Property

    Public Overridable Property SoundPowerLevelExhaustAir100Percent As MinMaxValue
        Get
            Return _soundPowerLevelExhaustAir100Percent
        End Get
        Set(value As MinMaxValue)
            _soundPowerLevelExhaustAir100Percent = value
        End Set
    End Property

    Public Overridable Property SoundPowerLevelSupplyAir50Percent As MinMaxValue
        Get
            Return _soundPowerLevelSupplyAir50Percent
        End Get
        Set(value As MinMaxValue)
            _soundPowerLevelSupplyAir50Percent = value
        End Set
    End Property

    Public Overridable Property SoundPowerLevelExhaustAir50Percent As MinMaxValue
        Get
            Return _soundPowerLevelExhaustAir50Percent
        End Get
        Set(value As MinMaxValue)
            _soundPowerLevelExhaustAir50Percent = value
        End Set
    End Property

    Public Overridable Property SoundPowerLevelSupplyAir25Percent As MinMaxValue
        Get
            Return _soundPowerLevelSupplyAir25Percent
        End Get
        Set(value As MinMaxValue)
            _soundPowerLevelSupplyAir25Percent = value
        End Set
    End Property

    Public Overridable Property SoundPowerLevelExhaustAir25Percent As MinMaxValue
        Get
            Return _soundPowerLevelExhaustAir25Percent
        End Get
        Set(value As MinMaxValue)
            _soundPowerLevelExhaustAir25Percent = value
        End Set
    End Property

    ''' <summary>
    ''' True makes the report print the single-grille line; false prints the spacing b taken from
    ''' DistanceB.
    ''' </summary>
    Public Overridable Property HasArrangement As Boolean
        Get
            Return _hasArrangement
        End Get
        Set(value As Boolean)
            _hasArrangement = value
        End Set
    End Property

    ''' <summary>
    ''' The flag drives the 0.71 factor in the throw and velocity formulas, the technical photo key,
    ''' and which report rows appear (b0.2 versus Y, and the closing lines).
    ''' </summary>
    Public Overridable Property WithCeilingEffect As Boolean
        Get
            Return Me._withCeilingEffect
        End Get
        Set(value As Boolean)
            Me._withCeilingEffect = value
        End Set
    End Property

    ''' <summary>
    ''' Any media type other than general and technical is rejected, because valid keeps its initial
    ''' False.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As MediaType) As Boolean
        Dim valid As Boolean = False

        Select Case phototype
            Case MediaType.imgGeneral

                ' photoKey is called directly, so it must not be Nothing here; the comparison with
                ' the order code series is exact and case-sensitive.
                valid = photoKey.Equals(OrderCode.Serie)
            Case MediaType.imgTechnical
                ' This first assignment is overwritten by the If below, which alone decides:
                ' "T-MDE" with ceiling effect, "T-ODE" without.
                valid = Me.WithCeilingEffect
                If Me.WithCeilingEffect Then
                    valid = photoKey = "T-MDE"
                Else
                    valid = photoKey = "T-ODE"
                End If
        End Select

        Return valid
    End Function

    ''' <summary>
    ''' Builds a text table line by line and hands it to AsTextTable, which renders plain text or
    ''' HTML according to the html flag.
    ''' </summary>
    Public Overrides Function GetProductDataText(ByVal html As Boolean) As String
        Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim currentUnit As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Each row is added with one string, so the whole line lands in the Description column and
        ' Value stays empty.
        Dim resultTable As New DataTable()
        resultTable.Columns.Add("Description", Type.GetType("System.String"))
        resultTable.Columns.Add("Value", Type.GetType("System.String"))

        ' Layout shared by the result rows: symbol left-aligned in 5 characters, unit in brackets
        ' left-aligned in 10, then three right-aligned value cells of 5. Only the first value cell
        ' is filled here, matching the 100% column of the damper table.
        Dim s As String = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "V", "[" & currentUnit.Unit(eUnit.volumeflow) & "]", AirVolumeflowDisplay, "", "")
        resultTable.Rows.Add(s)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "∆tz", "[" & currentUnit.Unit(eUnit.temperature) & "]", DeltaTemperatureZ.Value, "", "")
        resultTable.Rows.Add(s)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "VGeo", "[" & currentUnit.Unit(eUnit.resmMeterPerSecond) & "]", currentUnit.DisplayValue(ResultVelocityGeometrisch.Value, eUnit.resmMeterPerSecond), "", "")
        resultTable.Rows.Add(s)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "VL", "[" & currentUnit.Unit(eUnit.resmMeterPerSecond) & "]", currentUnit.DisplayValue(ResultVelocityDistanceL.Value, eUnit.resmMeterPerSecond), "", "")
        resultTable.Rows.Add(s)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "∆tL", "[" & currentUnit.Unit(eUnit.resmDeltaTemperatureL) & "]", currentUnit.DisplayValue(Me.ResultDeltaTemperatureL.Value, eUnit.resmDeltaTemperatureL), "", "")
        resultTable.Rows.Add(s)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "i", "[" & currentUnit.Unit(eUnit.resmInduction) & "]", currentUnit.DisplayValue(InductionDisplay, eUnit.resmInduction), "", "")
        resultTable.Rows.Add(s)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "AGeo", "[" & currentUnit.Unit(eUnit.resmSquareCentimeter) & "]", currentUnit.DisplayValue(ResultAreaGeometrisch.Value, eUnit.resmSquareCentimeter), "", "")
        resultTable.Rows.Add(s)

        ' Without ceiling effect the jet deflection Y is printed; with it the b0.2 value from
        ' ResultB02 takes its place, so exactly one of the two rows appears.
        If Not Me.WithCeilingEffect Then
            s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "Y", "[" & currentUnit.Unit(eUnit.distanceMM) & "]", currentUnit.DisplayValue(resultStrahlablenkung, eUnit.distanceMM), "", "")
            resultTable.Rows.Add(s)
        Else
            s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}", "b0.2", "[" & currentUnit.Unit(eUnit.distanceMM) & "]", currentUnit.DisplayValue(Me.ResultB02.Value, eUnit.distanceMM), "", "")
            resultTable.Rows.Add(s)
        End If

        ' Header for the damper table; the 16-character title column covers the 5 + 10 characters
        ' of the symbol and unit cells, so the 100%, 50% and 25% labels line up over the value
        ' cells.
        resultTable.Rows.Add(String.Format("{0,-16}{1,5}{2,5}{3,5}", translatingService.Translate("Damper settings1"), "100%", "50%", "25%"))

        ' delta p t
        Dim sDPt100 As String = AirPressureDropDisplay(AirPressureDropSupplyAir100Percent.Value)
        Dim sDPt50 As String = AirPressureDropDisplay(AirPressureDropSupplyAir50Percent.Value)
        Dim sDPt25 As String = AirPressureDropDisplay(AirPressureDropSupplyAir25Percent.Value)

        ' A sixth left-aligned cell names the air direction, because the supply and extract rows
        ' share the symbols Δpt and LWA.
        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}{5,-12}", "Δpt", "[" & currentUnit.Unit(eUnit.pressure) & "]", sDPt100, sDPt50, sDPt25, " " & translatingService.Translate("Supply air"))
        resultTable.Rows.Add(s)

        sDPt100 = SoundPowerLevelDisplay(SoundPowerLevelSupplyAir100Percent.Value)
        sDPt50 = SoundPowerLevelDisplay(SoundPowerLevelSupplyAir50Percent.Value)
        sDPt25 = SoundPowerLevelDisplay(SoundPowerLevelSupplyAir25Percent.Value)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}{5,-12}", "LWA", "[" & currentUnit.Unit(eUnit.acousticLevel) & "]", sDPt100, sDPt50, sDPt25, " " & translatingService.Translate("Supply air"))
        resultTable.Rows.Add(s)

        sDPt100 = AirPressureDropDisplay(AirPressureDropExhaustAir100Percent.Value)
        sDPt50 = AirPressureDropDisplay(AirPressureDropExhaustAir50Percent.Value)
        sDPt25 = AirPressureDropDisplay(AirPressureDropExhaustAir25Percent.Value)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}{5,-12}", "Δpt", "[" & currentUnit.Unit(eUnit.pressure) & "]", sDPt100, sDPt50, sDPt25, " " & translatingService.Translate("Extract air"))
        resultTable.Rows.Add(s)

        sDPt100 = SoundPowerLevelDisplay(SoundPowerLevelExhaustAir100Percent.Value)
        sDPt50 = SoundPowerLevelDisplay(SoundPowerLevelExhaustAir50Percent.Value)
        sDPt25 = SoundPowerLevelDisplay(SoundPowerLevelExhaustAir25Percent.Value)

        s = String.Format("{0,-5}{1,-10}{2,5}{3,5}{4,5}{5,-12}", "LWA", "[" & currentUnit.Unit(eUnit.acousticLevel) & "]", sDPt100, sDPt50, sDPt25, " " & translatingService.Translate("Extract air"))
        resultTable.Rows.Add(s)

        ' An empty row first separates the closing notes; with ceiling effect a label line is
        ' followed by the distance L, otherwise a single throw-distance line carries it.
        If Me.WithCeilingEffect Then
            resultTable.Rows.Add(String.Format("{0}{1}{2}{3}{4}{5}", String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty))
            resultTable.Rows.Add(String.Format("{0}{1}{2}{3}{4}{5}", translatingService.Translate("with ceiling effect"), String.Empty, String.Empty, String.Empty, String.Empty, String.Empty))
            resultTable.Rows.Add(String.Format("{0}{1}{2}{3}{4}{5}", "L = ", currentUnit.valueWithUnitsToString(DistanceL.Value, eUnit.distanceMM, " "), String.Empty, String.Empty, String.Empty, String.Empty))
        Else
            resultTable.Rows.Add(String.Format("{0}{1}{2}{3}{4}{5}", String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty))
            resultTable.Rows.Add(String.Format("{0}{1}{2}{3}{4}{5}", translatingService.Translate("Throw distance") & " L = ", currentUnit.valueWithUnitsToString(DistanceL.Value, eUnit.distanceMM, " "), String.Empty, String.Empty, String.Empty, String.Empty))
        End If

        ' The arrangement flag chooses between a fixed text and the spacing b with its unit.
        If Me.HasArrangement Then
            resultTable.Rows.Add(String.Format("{0}{1}{2}{3}{4}{5}", translatingService.Translate("single grille arrangement"), String.Empty, String.Empty, String.Empty, String.Empty, String.Empty))
        Else
            resultTable.Rows.Add(String.Format("{0}{1}{2}{3}{4}{5}", translatingService.Translate("Spacing between two grilles") & " b = ", currentUnit.valueWithUnitsToString(DistanceB.Value, eUnit.distanceMM, " "), String.Empty, String.Empty, String.Empty, String.Empty))
        End If

        Return resultTable.AsTextTable(html)
    End Function

End Class

''' <summary>
''' Groups two acoustic output holders, one for supply air and one for extract air.
''' </summary>
Public Class XGrilleOut
    Private _XGrilleAccousticsOutSupply As XGrilleAccousticsOut
    Private _XGrilleAccousticsOutExtract As XGrilleAccousticsOut

    Public Property XGrilleAccousticsOutSupply() As XGrilleAccousticsOut
        Get
            Return Me._XGrilleAccousticsOutSupply
        End Get
        Set(ByVal value As XGrilleAccousticsOut)
            Me._XGrilleAccousticsOutSupply = value
        End Set
    End Property

    Public Property XGrilleAccousticsOutExtract() As XGrilleAccousticsOut
        Get
            Return Me._XGrilleAccousticsOutExtract
        End Get
        Set(ByVal value As XGrilleAccousticsOut)
            Me._XGrilleAccousticsOutExtract = value
        End Set
    End Property

    ''' <summary>
    ''' Both holders are created here, so they are not Nothing unless a caller later sets them to
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Me.XGrilleAccousticsOutSupply = New XGrilleAccousticsOut()
        Me.XGrilleAccousticsOutExtract = New XGrilleAccousticsOut()
    End Sub

End Class

''' <summary>
''' Plain holder for one air direction's pressure loss and A-weighted sound power level; it does no
''' calculation.
''' </summary>
Public Class XGrilleAccousticsOut

    Private _PressureLost As Double
    Private _LwA As Double

    Public Sub New()

    End Sub


    Public Property PressureLost() As Double
        Get
            Return Me._PressureLost
        End Get
        Set(ByVal value As Double)
            Me._PressureLost = value
        End Set
    End Property

    Public Property LwA() As Double
        Get
            Return Me._LwA
        End Get
        Set(ByVal value As Double)
            Me._LwA = value
        End Set
    End Property

End Class

''' <summary>
''' Plain holder for technical output values (velocity, temperature difference, induction, velocity
''' at L, area and b0.2); nothing in it computes or checks them.
''' </summary>
Public Class XGrilleTechnicalOut

    Private _VelocityEff As Double
    Private _DeltaTemperature As Double
    Private _Induction As Double
    Private _ResultVelocityDistanceL As Double
    Private _AGeo As Double
    Private _B02 As Double

    Public Sub New()

    End Sub


    Public Property VelocityEff() As Double
        Get
            Return Me._VelocityEff
        End Get
        Set(ByVal value As Double)
            Me._VelocityEff = value
        End Set
    End Property

    Public Property DeltaTemperature() As Double
        Get
            Return Me._DeltaTemperature
        End Get
        Set(ByVal value As Double)
            Me._DeltaTemperature = value
        End Set
    End Property

    Public Property Induction() As Double
        Get
            Return Me._Induction
        End Get
        Set(ByVal value As Double)
            Me._Induction = value
        End Set
    End Property

    Public Property ResultVelocityDistanceL() As Double
        Get
            Return Me._ResultVelocityDistanceL
        End Get
        Set(ByVal value As Double)
            Me._ResultVelocityDistanceL = value
        End Set
    End Property

    Public Property AGeo() As Double
        Get
            Return Me._AGeo
        End Get
        Set(ByVal value As Double)
            Me._AGeo = value
        End Set
    End Property

    Public Property B02() As Double
        Get
            Return Me._B02
        End Get
        Set(ByVal value As Double)
            Me._B02 = value
        End Set
    End Property

End Class
