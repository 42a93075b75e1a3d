' Runs a coil calculation through the DBMDLL library and maps the result into a CoilOut. Calculate
' validates the request, packs geometry and air and fluid conditions into a 101-slot Double array,
' then calls Coil.ClCoil repeatedly while stepping slot 44 until the returned row count matches
' the requested one. Failures yield Nothing, except return code 100, which yields a CoilOut
' holding only a temperature limit. The private helpers are standalone humidity and power
' formulas.
Imports DBMDLL

Public Class DBMAltecImporter

    Public Shared Sub InitLib()
        CalcDll.InitLib()
    End Sub

    ''' <summary>
    ''' Returns Nothing for missing input or PwwIn, usage None, temperatures that contradict the
    ''' usage, an unhandled device type, or any DLL failure except code 100.
    ''' </summary>
    Public Function Calculate(dbmaltecin As DbmAltecIn) As CoilOut

        If dbmaltecin Is Nothing OrElse dbmaltecin.PwwIn Is Nothing Then
            Return Nothing
        End If


        Dim _ddcoil As DBMDLL.Coil

        _ddcoil = New DBMDLL.Coil()

        Dim irc As Integer


        Dim heatingcoil As Boolean = False
        Dim coolingcoil As Boolean = False

        InitLib()

        Dim pwwin As CoilIn
        pwwin = dbmaltecin.PwwIn

        If dbmaltecin.CoilUsage = CoilUsage.None Then
            Return Nothing
        End If

        ' Heating with inlet 25 and outlet 20 is rejected, while equal temperatures pass; the
        ' cooling check below mirrors this.
        If dbmaltecin.CoilUsage = CoilUsage.Heating AndAlso pwwin.AirInletTemperature > pwwin.AirOutletTemperature Then
            Trace.WriteLine(String.Format("  Berechnung nicht sinnvoll, die Eingangstemperatur ist größer als die Ausgangstemperatur", Environment.NewLine))
            Return Nothing
        End If

        If dbmaltecin.CoilUsage = CoilUsage.Cooling AndAlso pwwin.AirInletTemperature < pwwin.AirOutletTemperature Then
            Trace.WriteLine(String.Format("    Berechnung nicht sinnvoll, die Eingangstemperatur ist kleiner als die Ausgangstemperatur", Environment.NewLine))
            Return Nothing
        End If


        ' Indices run from 0 to 100, and unassigned slots stay 0.
        Dim ListIn As Double() = New Double(100) {}


        'VDI
        ListIn(0) = dbmaltecin.CoilType

        ' Air inlet temperature 
        ' In old ME Version: °C
        ListIn(1) = Math.Ceiling(pwwin.AirInletTemperature)

        ' Air inlet relative humidity 
        ListIn(2) = Math.Ceiling(pwwin.AirInletHumidity)

        ' Inlet values are rounded up, so 20.2 becomes 21 and -5.5 becomes -5; outlet and fluid
        ' temperatures pass unrounded.
        ListIn(5) = Math.Ceiling(pwwin.AirInletVolume)

        ' Number of rows
        ListIn(14) = dbmaltecin.NumberOfRows

        ' Number of tubes
        ListIn(15) = dbmaltecin.NumberOfTubes

        ' Fin pitch
        ListIn(16) = dbmaltecin.FinPitch

        ' Number of circuits
        ListIn(17) = dbmaltecin.NumberOfCicuits

        ' Coil width
        ListIn(18) = dbmaltecin.CoilWidth

        ' Output air temperature
        ListIn(22) = pwwin.AirOutletTemperature

        ' Entering fluid temperature
        ListIn(26) = pwwin.FluidInletTemperature

        ' Leaving fluid temperature
        ListIn(27) = pwwin.FluidOutletTemperature

        ' Type of glycol
        ListIn(41) = pwwin.FluidGlycol


        ' Lamellawidth
        ListIn(61) = dbmaltecin.Lamellawidth

        ' DN, PN - wählbar
        ListIn(78) = dbmaltecin.ManifoldDiameterIn
        ListIn(79) = dbmaltecin.ManifoldDiameterOut


        ' z.b VDI 
        ListIn(70) = 2.0

        ' Any other device type aborts before the DLL runs; the flags only matter for return code
        ' 100.
        Select Case dbmaltecin.DeviceType
            Case DeviceType.DuctlHeater
                heatingcoil = True
                coolingcoil = False
            Case DeviceType.ModuleHeater
                heatingcoil = True
                coolingcoil = False
            Case DeviceType.ModuleCooler
                heatingcoil = False
                coolingcoil = True
            Case Else
                Return Nothing
        End Select


        Try
            ' Tries 0, 10, ..., 1000 and stops at the first nonzero code or at the first run whose
            ' vRis(25) equals the requested rows.
            For i As Integer = 0 To 100
                ' Change v Load range for Air velocity
                ' 0 - 1000
                ListIn(44) = 10 * i

                irc = _ddcoil.ClCoil(ListIn)

                If irc <> 0 OrElse ListIn(14) = _ddcoil.vRis(25) Then
                    Exit For
                End If
            Next

            ' Every step succeeded, but none reached the requested row count.
            If irc = 0 AndAlso ListIn(14) <> _ddcoil.vRis(25) Then
                ' some Change cause an error
                irc = -98
            End If

        Catch ex As Exception
            ' Exceptions become code -99 instead of propagating.
            irc = -99
        End Try

        Dim coiloutput As CoilOut

        If irc <> 0 Then

            Trace.WriteLine(String.Format("{0}DBM return code = {1}", Environment.NewLine, irc.ToString))

            ' A heater's maximum is set one degree below the requested outlet (30 gives 29), and a
            ' cooler's minimum one degree above; all other fields stay at their defaults.
            If irc = 100 Then
                coiloutput = New CoilOut()

                If heatingcoil Then
                    coiloutput.HeatingTemperatureMax = pwwin.AirOutletTemperature - 1
                ElseIf coolingcoil Then
                    coiloutput.CoolingTemperatureMin = pwwin.AirOutletTemperature + 1
                End If

                Return coiloutput
            End If

            Return Nothing
        End If

        coiloutput = New CoilOut()
        ' Echoed from the request, not read from the coil.
        coiloutput.AirOutTemperature = pwwin.AirOutletTemperature
        coiloutput.AirOutHumidity = _ddcoil.AirOutHumidity
        coiloutput.AirPressureDrop = _ddcoil.AirPressureDrop

        coiloutput.AirPressureDropDry = _ddcoil.vRis(73)

        coiloutput.Power = _ddcoil.Capacity
        ' Both limits get the same vRis(80) value, whatever the usage.
        coiloutput.HeatingTemperatureMax = _ddcoil.vRis(80)
        coiloutput.CoolingTemperatureMin = _ddcoil.vRis(80)
        coiloutput.AirVelocity = _ddcoil.AirVelocity
        coiloutput.Capacity = _ddcoil.Capacity

        coiloutput.LiquidOutTemperature = _ddcoil.LiquidOutTemperature
        coiloutput.LiquidVelocity = _ddcoil.LiquidVelocity
        coiloutput.LiquidPressureDrop = _ddcoil.LiquidPressureDrop
        coiloutput.LiquidVolumeFlow = _ddcoil.LiquidVolume

        coiloutput.NumberOfRows = _ddcoil.vRis(25)
        coiloutput.FinPitch = _ddcoil.vRis(53)

        ' Konsolidierung
        coiloutput.AirInletTemp = dbmaltecin.PwwIn.AirInletTemperature
        coiloutput.AirInletHumidity = dbmaltecin.PwwIn.AirInletHumidity

        Return coiloutput
    End Function


    ''' <summary>
    ''' Turns inlet relative humidity into absolute humidity x, then inverts that relation at the
    ''' outlet temperature as x·101300 / ((0.622 + x)·ps) · 100, so equal temperatures return the
    ''' inlet humidity.
    ''' </summary>
    Private Function GetAirOutHumidity(ByVal humidityin As Double, ByVal airoutlettemperature As Double, ByVal airinlettemperature As Double) As Double
        Dim absolutehumidtyin As Double
        Dim druck1 As Double
        Dim ps1 As Double
        Dim nenner1 As Double
        Dim delta1 As Double

        absolutehumidtyin = GetAbsoluteHumidty(humidityin, airinlettemperature)

        druck1 = absolutehumidtyin * 101300

        ps1 = 288.68 * (1.098 + airoutlettemperature / 100) ^ (8.02)
        nenner1 = 0.622 * ps1 + absolutehumidtyin * ps1
        delta1 = druck1 / nenner1

        Return delta1 * 100
    End Function


    ''' <summary>
    ''' A flow of 3600 and a difference of 10 give 1 · 1.006 · 10 = 10.06.
    ''' </summary>
    Private Function GetPower(ByVal volumeflow As Double, ByVal deltaTemperature As Double) As Double

        Const c As Double = 1.006

        Return volumeflow / 3600 * c * deltaTemperature

    End Function

    ''' <summary>
    ''' Computes 0.622·ps / (101300 − ps) with ps = φ/100 · 288.68·(1.098 + t/100)^8.02; at 0
    ''' degrees and 100 percent, ps is about 611, giving about 0.00378.
    ''' </summary>
    Private Function GetAbsoluteHumidty(ByVal humidityin As Double, ByVal temperaturein As Double) As Double
        Dim ps As Double
        Dim p As Double
        Dim delta As Double

        ps = humidityin / 100 * 288.68 * (1.098 + temperaturein / 100) ^ (8.02)
        p = 0.622 * ps
        delta = 101300 - ps

        Return p / delta
    End Function


End Class
