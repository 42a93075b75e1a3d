' Runs one fan calculation through XCubeInitializerTask.GET_CALCULATION_FAN_ALONE and turns its
' text reply into an object. FendaLiaIn holds the operating point and formats it as a
' semicolon-separated request using invariant culture. CalculateFan formats a scaled copy of that
' input, passes the string to the external call and checks the return code. On code 0,
' FendaLiaOut.GetFanReply reads the fields by position from the same string variable; any other
' code raises an XCubeCalculatorException with a German reason. Both data classes override
' ToString so CalculateFan can trace the input and the result.
Imports CYSADEX.Core.Bootstrapper.Tasks

''' <summary>
''' Operating point for one fan. CalculateFan reads these values into a scaled copy and leaves the
''' instance it was given unchanged.
''' </summary>
Public Class FendaLiaIn

    Public Property Volumeflow As Double

    Public Property TotalPressureDrop As Double

    Public Property Temperature As Double

    Public Property AirDensity As Double

    Public Property ArticleNumber As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fields are placed by position: article number, two literal zeros, air density, an empty
    ''' field, temperature, pressure drop, volume flow divided by 3600, and a final empty field, so
    ''' the string always ends with ";;". Invariant culture keeps a dot as the decimal mark whatever
    ''' the thread culture is. For example, ArticleNumber 5, AirDensity 1.2, Temperature 20,
    ''' TotalPressureDrop 500 and Volumeflow 7200 give "5;0;0;1.2;;20;500;2;;".
    ''' </summary>
    Public Function GetRequestString() As String
        Dim sRequest As String
        '212830420;0;0;1.204;;20;901.8;10.4111;
        'Artikelnummer;;;Luftdichte;;Temperatur;PÜ;Vsv (m3/s);
        sRequest = Me.ArticleNumber & ";" & "0" & ";" & "0" & ";" _
                   & Me.AirDensity.ToString(Globalization.CultureInfo.InvariantCulture) & ";" & ";" _
                   & Me.Temperature.ToString(Globalization.CultureInfo.InvariantCulture) & ";" _
                   & Me.TotalPressureDrop.ToString(Globalization.CultureInfo.InvariantCulture) & ";" _
                   & (Me.Volumeflow / 3600).ToString(Globalization.CultureInfo.InvariantCulture) & ";" & ";"
        Return sRequest
    End Function

    ''' <summary>
    ''' Writes one indented line per property for trace output. String.Format uses the current
    ''' culture here, unlike GetRequestString, so decimals may appear with a comma.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim result As New System.Text.StringBuilder
        result.AppendLine(String.Format("  Volumeflow= {0}", Me.Volumeflow))
        result.AppendLine(String.Format("  TotalPressureDrop= {0}", Me.TotalPressureDrop))
        result.AppendLine(String.Format("  Temperature= {0}", Me.Temperature))
        result.AppendLine(String.Format("  AirDensity= {0}", Me.AirDensity))
        result.AppendLine(String.Format("  ArticleNumber= {0}", Me.ArticleNumber))
        Return result.ToString
    End Function


End Class

''' <summary>
''' Result of one calculation. GetFanReply fills it from the reply fields and the article number it
''' is given.
''' </summary>
Public Class FendaLiaOut

    Public ArticleNo As Integer
    ''' <summary>
    ''' GetFanReply does not assign TYPE or the three INSTALLATION_ fields, so after parsing they
    ''' hold Nothing and 0.
    ''' </summary>
    Public TYPE As String
    Public INSTALLATION_HEIGHT_MM As Integer
    Public INSTALLATION_LENGTH_MM As Integer
    Public INSTALLATION_WIDTH_MM As Integer

    Public totalPressureIncrease As Double

    Public totalEfficiency As Double

    Public motorEfficiency As Double

    Public LWA As Double

    Public LWA5 As Double

    Public LWA6 As Double

    Public LW5_63 As Double

    Public LW5_125 As Double

    Public LW5_250 As Double

    Public LW5_500 As Double

    Public LW5_1000 As Double

    Public LW5_2000 As Double

    Public LW5_4000 As Double

    Public LW5_8000 As Double

    Public LW6_63 As Double

    Public LW6_125 As Double

    Public LW6_250 As Double

    Public LW6_500 As Double

    Public LW6_1000 As Double

    Public LW6_2000 As Double

    Public LW6_4000 As Double

    Public LW6_8000 As Double

    Public controlVoltage As Double

    Public fanSpeed As Double

    Public shaftPower As Double

    Public electricCurrent As Double

    Public motorTorque As Double

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Reads fields 0 to 26 by position and ignores any extra fields. If there are fewer than 27
    ''' fields, an IndexOutOfRangeException is thrown. An empty or non-numeric field makes
    ''' Double.Parse throw a FormatException, so no partly filled object is returned. ArticleNo
    ''' comes from the parameter, not from the reply.
    ''' </summary>
    Public Shared Function GetFanReply(ByVal nArticleNo As Integer, ByVal sCalcData As String) As FendaLiaOut
        Dim DLLOutput As New FendaLiaOut
        DLLOutput.ArticleNo = nArticleNo
        Dim separators() As Char = {";"c}

        ' Commas become dots before splitting, so "1500,5" and "1500.5" both parse under invariant
        ' culture. The split is on ';' only, so this replacement does not move field boundaries.
        Dim sValues As String() = sCalcData.Replace(","c, "."c).Split(separators)
        DLLOutput.fanSpeed = Double.Parse(sValues(0), Globalization.CultureInfo.InvariantCulture)
        ' The reply value is divided by 1000, so a field of "1500" is stored as 1.5.
        DLLOutput.shaftPower = Double.Parse(sValues(1), Globalization.CultureInfo.InvariantCulture) / 1000
        DLLOutput.electricCurrent = Double.Parse(sValues(2), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.totalEfficiency = Double.Parse(sValues(3), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.controlVoltage = Double.Parse(sValues(4), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.motorTorque = Double.Parse(sValues(5), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.motorEfficiency = Double.Parse(sValues(6), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LWA = Double.Parse(sValues(7), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LWA5 = Double.Parse(sValues(8), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LWA6 = Double.Parse(sValues(9), Globalization.CultureInfo.InvariantCulture)
        ' Fields 10 to 17 are the eight LW5 bands from 63 to 8000, and fields 18 to 25 are the LW6
        ' bands in the same order.
        DLLOutput.LW5_63 = Double.Parse(sValues(10), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW5_125 = Double.Parse(sValues(11), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW5_250 = Double.Parse(sValues(12), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW5_500 = Double.Parse(sValues(13), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW5_1000 = Double.Parse(sValues(14), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW5_2000 = Double.Parse(sValues(15), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW5_4000 = Double.Parse(sValues(16), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW5_8000 = Double.Parse(sValues(17), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_63 = Double.Parse(sValues(18), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_125 = Double.Parse(sValues(19), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_250 = Double.Parse(sValues(20), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_500 = Double.Parse(sValues(21), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_1000 = Double.Parse(sValues(22), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_2000 = Double.Parse(sValues(23), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_4000 = Double.Parse(sValues(24), Globalization.CultureInfo.InvariantCulture)
        DLLOutput.LW6_8000 = Double.Parse(sValues(25), Globalization.CultureInfo.InvariantCulture)

        ' Field 26 comes after the sound bands, so the reply layout must keep it last among the
        ' fields that are read.
        DLLOutput.totalPressureIncrease = Double.Parse(sValues(26), Globalization.CultureInfo.InvariantCulture)
        Return DLLOutput
    End Function

    ''' <summary>
    ''' Lists every field, including the ones GetFanReply leaves at their defaults.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim result As New System.Text.StringBuilder
        result.AppendLine(String.Format("  ArticleNo: {0}", Me.ArticleNo))
        result.AppendLine(String.Format("  TYPE: {0}", Me.TYPE))
        result.AppendLine(String.Format("  INSTALLATION_HEIGHT_MM: {0}", Me.INSTALLATION_HEIGHT_MM))
        result.AppendLine(String.Format("  INSTALLATION_LENGTH_MM: {0}", Me.INSTALLATION_LENGTH_MM))
        result.AppendLine(String.Format("  INSTALLATION_WIDTH_MM: {0}", Me.INSTALLATION_WIDTH_MM))
        result.AppendLine(String.Format("  totalPressureIncrease: {0}", Me.totalPressureIncrease))
        result.AppendLine(String.Format("  totalEfficiency: {0}", Me.totalEfficiency))
        result.AppendLine(String.Format("  motorEfficiency: {0}", Me.motorEfficiency))
        result.AppendLine(String.Format("  LWA: {0}", Me.LWA))
        result.AppendLine(String.Format("  LWA5: {0}", Me.LWA5))
        result.AppendLine(String.Format("  LWA6: {0}", Me.LWA6))
        result.AppendLine(String.Format("  LW5_63: {0}", Me.LW5_63))
        result.AppendLine(String.Format("  LW5_125: {0}", Me.LW5_125))
        result.AppendLine(String.Format("  LW5_250: {0}", Me.LW5_250))
        result.AppendLine(String.Format("  LW5_500: {0}", Me.LW5_500))
        result.AppendLine(String.Format("  LW5_1000: {0}", Me.LW5_1000))
        result.AppendLine(String.Format("  LW5_2000: {0}", Me.LW5_2000))
        result.AppendLine(String.Format("  LW5_4000: {0}", Me.LW5_4000))
        result.AppendLine(String.Format("  LW5_8000: {0}", Me.LW5_8000))
        result.AppendLine(String.Format("  LW6_63: {0}", Me.LW6_63))
        result.AppendLine(String.Format("  LW6_125: {0}", Me.LW6_125))
        result.AppendLine(String.Format("  LW6_250: {0}", Me.LW6_250))
        result.AppendLine(String.Format("  LW6_500: {0}", Me.LW6_500))
        result.AppendLine(String.Format("  LW6_1000: {0}", Me.LW6_1000))
        result.AppendLine(String.Format("  LW6_2000: {0}", Me.LW6_2000))
        result.AppendLine(String.Format("  LW6_4000: {0}", Me.LW6_4000))
        result.AppendLine(String.Format("  LW6_8000: {0}", Me.LW6_8000))
        result.AppendLine(String.Format("  controlVoltage: {0}", Me.controlVoltage))
        result.AppendLine(String.Format("  fanSpeed: {0}", Me.fanSpeed))
        result.AppendLine(String.Format("  shaftPower: {0}", Me.shaftPower))
        result.AppendLine(String.Format("  electricCurrent: {0}", Me.electricCurrent))
        result.AppendLine(String.Format("  motorTorque: {0}", Me.motorTorque))

        Return result.ToString
    End Function

End Class

''' <summary>
''' Has no fields, so repeated CalculateFan calls on one instance share no state.
''' </summary>
Public Class FendaLiaFanImporter

    Public Sub New()

    End Sub

    ''' <summary>
    ''' On return code 0 it returns the parsed reply; any other code throws. It does not return
    ''' Nothing when it completes normally. Parse exceptions from GetFanReply pass to the caller
    ''' unchanged.
    ''' </summary>
    Public Function CalculateFan(ByVal faninput As FendaLiaIn) As FendaLiaOut
        Dim retval As FendaLiaOut = Nothing
        ' This scales a copy, so faninput.Volumeflow, the trace below and any later call on
        ' the same instance keep the caller's value.
        ' GetRequestString then divides by 3600, so the request carries the original value
        ' divided by 1000. For example, 10411.1 becomes 37479.96 here and about 10.4111 in the
        ' request.
        Dim scaledInput As New FendaLiaIn With {
            .Volumeflow = faninput.Volumeflow * 3.6,
            .TotalPressureDrop = faninput.TotalPressureDrop,
            .Temperature = faninput.Temperature,
            .AirDensity = faninput.AirDensity,
            .ArticleNumber = faninput.ArticleNumber}
        Dim sCalcData As String = scaledInput.GetRequestString()
        Dim nReturnCode As Integer
        Trace.WriteLine($"   FendaLia-DLL mit Eingabe: {Environment.NewLine}{faninput}")
        ' GetFanReply below parses this same variable. The request text could not parse, because
        ' its field at index 4 is always empty, so the reply must be in sCalcData after this call
        ' for parsing to succeed.
        nReturnCode = XCubeInitializerTask.GET_CALCULATION_FAN_ALONE(sCalcData)
        If nReturnCode = 0 Then
            ' The article number comes from the caller's input, because GetFanReply does not read
            ' it from the reply.
            retval = FendaLiaOut.GetFanReply(faninput.ArticleNumber, sCalcData)
            Trace.WriteLine($"   FendaLia-DLL Ergebnis: {Environment.NewLine}{retval}")
        Else
            ' {0} is filled with the reason that the Select Case below picks for the return code.
            Dim msg As String = "   FendaLia-Kalkulation konnte nicht durchgeführt werden. Grund: {0}"
            Dim subMsg As String = String.Empty
            Select Case nReturnCode
                Case -3
                    subMsg = "außerhalb des Arbeitsbereiches"
                Case -2
                    subMsg = "kein Schnittpunkt mit Parabel"
                Case -4
                    subMsg = "keine fanReference oder keine Gleitkommazahl (fanReferenceID wurde nicht übertragen)"
                Case -64
                    subMsg = "kein requiredPressure oder keine Gleitkommazahl (Pfa wurde nicht übertragen)"
                Case -128
                    subMsg = "keine flowRate oder keine Gleitkommazahl (Volumenstrom wurde nicht übertragen)"
                Case -256
                    subMsg = "unbekannter Fehler"
                Case -512
                    subMsg = "Fehler beim Importieren von 'LuMessParam.xml'"
                ' A code not listed here leaves subMsg empty, so the message ends right after
                ' "Grund: ".
                Case Else
            End Select
            ' Thrown for every non-zero code, including positive ones and codes not listed above.
            Throw New XCubeCalculatorException(XCubeExceptionType.FendaLiaException, String.Format(msg, subMsg))
        End If
        ' Reached only when the return code was 0 and parsing succeeded.
        Return retval
    End Function

End Class
