Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Fans
Imports CommonServiceLocator

''' <summary>
''' Elektrische Nacherhitzer/Kühler, Kapazitäten für XCube Produkte auf 0-10 Grad, wasserlose Seite wie in HHTJ501...
''' Der Aufruf der DLL erfolgt über die Klasse CPtAbluft in der Calculator DLL (Zugriff auf WLO Daten) oder die ClsCompany deren Methoden ein Interface bilden
''' </summary>
''' <remarks>According to the XCube test, the DeltaT depends on the specific volume flow.</remarks>
Public Class ElectroCoil

    Private _Power As Double
    Public Property Power() As Double
        Get
            Return _Power
        End Get
        Set(ByVal value As Double)
            _Power = value
        End Set
    End Property

    Private _NominalVoltage As String
    Public Property NominalVoltage() As String
        Get
            Return _NominalVoltage
        End Get
        Set(ByVal value As String)
            _NominalVoltage = value
        End Set
    End Property

    Private _Current As String
    Public Property Current() As String
        Get
            Return _Current
        End Get
        Set(ByVal value As String)
            _Current = value
        End Set
    End Property

    Private _PressureDrop As Double
    Public Property PressureDrop() As Double
        Get
            Return _PressureDrop
        End Get
        Set(ByVal value As Double)
            _PressureDrop = value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns Nothing for null input, an inlet temperature above the outlet, or a face velocity
    ''' below 1.5 m/s. Otherwise the requested outlet temperature is capped at what the heater can
    ''' reach.
    ''' </summary>
    Public Function CalculateCoil(ByVal pwwinput As CoilIn, type As XCubeType) As CoilOut
        'If pwwInput Is nothing the method must exit
        If pwwinput Is Nothing Then Return Nothing
        'if inlet temperature is higher than outlet temperature then leave the method
        If pwwinput.AirInletTemperature > pwwinput.AirOutletTemperature Then Return Nothing

        Dim EhDaten As CoilOut = New CoilOut()
        Dim querschnittsfläche As Double = Me.GetCrossSectionalArea(type)
        ' Flow per hour divided by 3600 and by the cross-section. Example: R2000 at 2000 gives
        ' 2000 / (3600 × 0.185) ≈ 3.0 m/s.
        Dim DurchstromgeschwindigkeitEH As Double = pwwinput.AirInletVolume / (3600 * querschnittsfläche)

        If DurchstromgeschwindigkeitEH < 1.5 Then
            System.Diagnostics.Trace.WriteLine($"{Environment.NewLine} ------- Achtung! Luftgeschwindigkeit von ≥ 1,5 m/s wurde in {type} nicht erreicht. {type} wird nicht berücksichtigt -------")
            Return Nothing
        End If

        EhDaten.ElectricHeaterAirVelocity = DurchstromgeschwindigkeitEH
        Dim AirOutTemperature As Double = GetAirOutTemperature(type, pwwinput.AirInletVolume, pwwinput.AirInletTemperature)
        Dim finalTemperature = pwwinput.AirOutletTemperature

        ' The reachable temperature is rounded to one decimal with banker's rounding. The same
        ' rounded value goes into the warning and into all later results.
        If AirOutTemperature < pwwinput.AirOutletTemperature Then
            EhDaten.WarningMessage.Add(SetWarningMessage(pwwinput.AirOutletTemperature, Math.Round(AirOutTemperature, 1, MidpointRounding.ToEven)))
            finalTemperature = Math.Round(AirOutTemperature, 1, MidpointRounding.ToEven)
        End If

        EhDaten.AirOutTemperature = finalTemperature
        EhDaten.AirOutHumidity = GetAirOutHumidity(pwwinput.AirInletTemperature, EhDaten.AirOutTemperature, pwwinput.AirInletHumidity)
        ' Capacity uses the achieved rise (capped outlet minus inlet), not the heater's full
        ' output.
        EhDaten.Capacity = GetHeaterPower(type, pwwinput.AirInletVolume, finalTemperature - pwwinput.AirInletTemperature)
        EhDaten.Power = EhDaten.Capacity
        EhDaten.Current = GetCurrent(type)
        EhDaten.AirPressureDrop = GetPressureDrop(type, pwwinput.AirInletVolume)
        EhDaten.AirInletTemp = pwwinput.AirInletTemperature
        EhDaten.AirInletHumidity = pwwinput.AirInletHumidity

        Return EhDaten
    End Function
    Private Function GetAirOutTemperature(type As XCubeType, volumeflowin As Double, temperaturein As Double) As Double
        Dim deltaT As Double = 0
        ' Zero or negative flow gives no rise and keeps GetHeaterDeltaT from dividing by zero.
        If volumeflowin > 0 Then
            deltaT = GetHeaterDeltaT(type, volumeflowin)
        End If
        Return temperaturein + deltaT
    End Function

    ''' <summary>
    ''' This method calculates the output humidity base on the given inputs
    ''' </summary>
    ''' <param name="temperaturein">Eingangstemperatur</param>
    ''' <param name="temperaturaus">Ausgangstemperatur</param>
    ''' <param name="humidityin">rel. Luftfeuchte (Kommaangabe 0-1)</param>
    ''' <returns>Luftfeuchtigkeit nach dem Durchströmen (Kommaangabe 0-1)</returns>
    ''' <remarks>Damit können relative Luftfeuchten-Änderungen von &gt;1 berechnet werden, was physikalisch jedoch unrealistisch ist.</remarks>
    Public Shared Function GetAirOutHumidity(temperaturein As Double, temperaturaus As Double, humidityin As Double) As Double
        Dim constant As Double = 0.622 * humidityin * RhoSpec(temperaturein) / (humidityin - (humidityin * RhoSpec(temperaturein)))
        Return constant * humidityin / (RhoSpec(temperaturaus) * (constant + 0.622))
    End Function

    ''' <summary>
    ''' Two power-law fits split at 0 °C. For 0 °C and above it is the same fit as
    ''' GetSaturationVaporePressure. At 20 °C it gives about 2338.
    ''' </summary>
    Private Shared Function RhoSpec(temp As Double) As Double
        If temp < 0 Then

            Return 4.689 * (1.486 + (temp / 100)) ^ 12.3

        Else

            Return 288.68 * (1.098 + (temp / 100)) ^ 8.02

        End If
    End Function

    Private Function GetSaturationVaporePressure(ByVal temperature As Double) As Double
        ' The F suffixes make these Single constants. They are rounded to single precision first,
        ' so results differ slightly from RhoSpec.
        Return 288.68F * (1.098F + temperature / 100) ^ 8.02F
    End Function

    Private Function GetAbsoluteHumidity(ByVal saettigungsdampfdruck As Double, ByVal humidityin As Double) As Double
        ' Humidity here is in percent (divided by 100), unlike GetAirOutHumidity, which takes 0–1.
        ' 101300 Pa is the fixed total pressure.
        Dim Dampfpartialdruck As Double = 101300 - humidityin / 100 * saettigungsdampfdruck

        If Dampfpartialdruck = 0 Then
            Return Double.NaN
        Else
            Return 0.622F * (humidityin / 100 * saettigungsdampfdruck) / Dampfpartialdruck
        End If

    End Function

    Private Function GetHumidityOut(ByVal absoluteHumidity As Double, ByVal saettigungsDampfDruckAus As Double) As Double
        Dim Dampfpartialdruck As Double = saettigungsDampfDruckAus * (0.622F + absoluteHumidity)

        If Dampfpartialdruck = 0 Then
            Return Double.NaN
        Else
            ' The result is in percent.
            Return 101300 * absoluteHumidity / Dampfpartialdruck * 100
        End If
    End Function

    Private Function GetPower(inletTemperature As Double, outletTemperature As Double, volumeflow As Double) As Double
        ' Example: a 20 K rise at 1000 gives 20 × 1000 × 0.36 / 1000 = 7.2.
        Return ((outletTemperature - inletTemperature) * volumeflow * 0.36F / 1000)
    End Function

    ''' <summary>
    ''' Linear fit m·flow − n per type. Unlisted types keep m = n = 0 and return 0. Example: R2000
    ''' at 2000 gives 16.4 − 2.2353 ≈ 14.2 Pa.
    ''' </summary>
    Public Function GetPressureDrop(ByVal type As XCubeType, ByVal volumeflow As Double) As Double

        Dim m As Double = 0
        Dim n As Double = 0

        Select Case type

            Case XCubeType.P1230
                m = 0.0142 : n = 2.7411
            Case XCubeType.P1800
                m = 0.0093 : n = 2.4
            Case XCubeType.P2400
                m = 0.0064 : n = 1.6363
            Case XCubeType.P3600
                m = 0.0047 : n = 2.4
            Case XCubeType.R1300
                m = 0.0122 : n = 1.913
            Case XCubeType.R2000
                m = 0.0082 : n = 2.2353
            Case XCubeType.R3000
                m = 0.0056 : n = 2.4
            Case XCubeType.R4200
                m = 0.0041 : n = 2.6471
            Case XCubeType.R5250
                m = 0.0034 : n = 2.8024

        End Select

        Dim pVolumeflow As Double = m * volumeflow - n
        System.Diagnostics.Trace.WriteLine($"    PressureDrop für {type} bei Volumenstrom {volumeflow}= {pVolumeflow} Pa")

        Return pVolumeflow

    End Function

    ''' <summary>
    ''' Sets a warning message.
    ''' </summary>
    ''' <param name="airOutTemp">The requested air outlet temperature</param>
    ''' <param name="reacheableTemp">The achievable temperature out</param>
    ''' <returns>An IProductDataWarnings of the warning message</returns>
    Private Function SetWarningMessage(airOutTemp As Double, reacheableTemp As Double) As IProductDataWarnings

        Dim transSvc = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim clsUnit = GetMetricShortCut()

        Return ProductDataWarning.Create(
                            String.Format(transSvc.Translate("Electric heater air outlet temperature {0} {1} can not be reached. This heater was calculated with {2} {3}"),
                                              clsUnit.DisplayValue(airOutTemp, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ, 1), clsUnit.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), clsUnit.DisplayValue(reacheableTemp, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ, 1), clsUnit.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ)),
                            "AirOutletTemperature")

    End Function

    ''' <summary>
    ''' Gets the unit
    ''' </summary>
    ''' <returns>The unit as clsUnits</returns>
    Private Shared Function GetMetricShortCut() As Tools.Interchange.clsUnits
        ' Uses the current, possibly unsaved, unit system, so the warning shows temperatures in
        ' the units on screen.
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim SettingsUnitsData = settingsService.GetUnsavedSettings(Of SettingsUnitsData)(Nothing)
        Dim ShortCut As String = SettingsUnitsData.SystemOfUnitsShortCut

        Return New Tools.Interchange.clsUnits(ShortCut)
    End Function

    ''' <summary>
    ''' Needed cos. Phi = 0
    ''' </summary>
    ''' <returns>Seem to be a percent value</returns>
    ''' <remarks>Wenn COS.Phi =0 ist, setzt man als Faktor für die Temperaturdifferenz = 54%.
    ''' Das resultiert aus COS.Phi ist derzeit immer 0,75 und die Volllaststunden damals bei 72% festgelegt waren.
    '''In den USA ist der Strom aber bereits auf cos.phi =0 bezogen, hier wird nur die Kommendatum physikalisch angegeben.
    ''' Grundsätzlich ist aber die Wirkleistung von sich aus einem Wärmetauscher physikalisch immer =0!</remarks>
    Public Function GetHeaterDeltaT(type As XCubeType, supplyAirVolumeflow As Double) As Double

        ' Rise = constant / (flow × 1.006 × 1.2). Each constant divided by 3600 is what
        ' GetHeaterPower returns at this full rise; for example, 10800 gives 3.0. Example: R1300
        ' at 1000 gives 10800 / 1207.2 ≈ 8.9 K. Unlisted types give 0.
        Select Case type
            'R1300 ~= R
            Case XCubeType.R1300 : Return (10800 / (supplyAirVolumeflow * 1.006 * 1.2))
            Case XCubeType.R2000 : Return (15480 / (supplyAirVolumeflow * 1.006 * 1.2))
            Case XCubeType.R3000 : Return (19800 / (supplyAirVolumeflow * 1.006 * 1.2))
            Case XCubeType.R4200 : Return (32400 / (supplyAirVolumeflow * 1.006 * 1.2))
            Case XCubeType.R5250 : Return (41400 / (supplyAirVolumeflow * 1.006 * 1.2))

            Case XCubeType.P1230 : Return (9720 / (supplyAirVolumeflow * 1.006 * 1.2))
            Case XCubeType.P1800 : Return (11520 / (supplyAirVolumeflow * 1.006 * 1.2))
            Case XCubeType.P2400 : Return (19800 / (supplyAirVolumeflow * 1.006 * 1.2))
            Case XCubeType.P3600 : Return (27000 / (supplyAirVolumeflow * 1.006 * 1.2))

            Case Else : Return 0

        End Select

    End Function

    ''' <summary>
    ''' Seems deltaT needs to be supplid as temperature out - temperature in
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="supplyAirVolumeflow"></param>
    ''' <param name="deltaT"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetHeaterPower(type As XCubeType, supplyAirVolumeflow As Double, deltaT As Double) As Double

        ' Uses the same 1.006 × 1.2 factor as GetHeaterDeltaT, so the two are inverses. Example:
        ' 1000 × 1.2072 / 3600 × 8.95 ≈ 3.0. The formula is identical for every listed type, and
        ' unlisted types give 0.
        Select Case type
            'R1300 ~= R
            Case XCubeType.R1300 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case XCubeType.R2000 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case XCubeType.R3000 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case XCubeType.R4200 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case XCubeType.R5250 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)

            Case XCubeType.P1230 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case XCubeType.P1800 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case XCubeType.P2400 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case XCubeType.P3600 : Return (supplyAirVolumeflow * 1.006 * 1.2 / 3600 * deltaT)
            Case Else : Return 0.0

        End Select

    End Function

    ''' <summary>
    ''' Fixed value per type, not derived from the calculated power. Unlisted types give 0.
    ''' </summary>
    Public Function GetCurrent(type As XCubeType) As Double

        Select Case type

            Case XCubeType.R1300 : Return 7.5
            Case XCubeType.R2000 : Return 10.8
            Case XCubeType.R3000 : Return 7.9
            Case XCubeType.R4200 : Return 13.0
            Case XCubeType.R5250 : Return 16.6

            Case XCubeType.P1230 : Return 6.8
            Case XCubeType.P1800 : Return 8.0
            Case XCubeType.P2400 : Return 7.9
            Case XCubeType.P3600 : Return 10.8

            Case Else : Return 0.0

        End Select

    End Function

    ''' <summary>
    ''' Return the QuerschnittFlaeche EH
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns>cross-sectional area</returns>
    ''' <remarks></remarks>
    Public Function GetCrossSectionalArea(type As XCubeType) As Double
        ' Unlisted types return 0. CalculateCoil divides by this value.
        Select Case type
            Case XCubeType.R1300 : Return 0.12
            Case XCubeType.R2000 : Return 0.185
            Case XCubeType.R3000 : Return 0.278
            Case XCubeType.R4200 : Return 0.389
            Case XCubeType.R5250 : Return 0.486

            Case XCubeType.P1230 : Return 0.114
            Case XCubeType.P1800 : Return 0.167
            Case XCubeType.P2400 : Return 0.222
            Case XCubeType.P3600 : Return 0.333

            Case Else : Return 0
        End Select
    End Function
End Class
