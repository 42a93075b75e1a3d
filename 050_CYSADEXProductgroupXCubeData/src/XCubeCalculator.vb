' Picks the XCube devices that fit the requested airflows and computes each one. Calculate builds
' the candidate devices for the input's kind of heat recovery, removes in place those whose flow
' range misses the supply or extract volume flow, and then calls each remaining device's Calculate
' with a fresh XCubeIn. Each output is wrapped in an XCubeResult whose Warnings collect the PWWOut
' messages and then the cooler messages. A device that raises XCubeCalculatorException is left out
' of the result, while any other exception ends the whole run.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.XCube.Data.Calculator

Public Class XCubeCalculator
    ''' <summary>
    ''' Calculate a list of XCube devices for the given input
    ''' </summary>
    ''' <param name="xcubeinput"></param>
    ''' <returns></returns>
    Public Function Calculate(xcubeinput As XCubeInput) As List(Of Calculator.XCubeResult)
        ' A missing input gives Nothing rather than an empty list. If no device is in range, or
        ' every device fails, the result is an empty list.
        If xcubeinput Is Nothing Then Return Nothing

        Dim loc_result As New List(Of Calculator.XCubeResult)()
        Dim loc_allXCubes As List(Of XCube) = GetAllXCubesOfKind(xcubeinput)
        ' Changes loc_allXCubes in place rather than returning a new list, so the loop below sees
        ' only the devices in range.
        GetAllXCubesInRange(loc_allXCubes, xcubeinput)

        For Each loc_XCube As XCube In loc_allXCubes
            Dim loc_xCubeCalc As XCubeOut
            Dim loc_xCubeResult As Calculator.XCubeResult

            Try
                ' A new XCubeIn is built for every device so that setting XcubeType below never
                ' leaks into the next device's input.
                Dim in_xcube As XCubeIn = New XCubeIn(xcubeinput)
                Trace.WriteLine(String.Format("Berechne XCube: {0} ------------------", loc_XCube.XCubeType))
                in_xcube.XcubeType = loc_XCube.XCubeType

                loc_xCubeCalc = loc_XCube.Calculate(in_xcube)
                loc_xCubeResult = New Calculator.XCubeResult(loc_xCubeCalc)

                loc_xCubeResult.XCubeType = loc_XCube.XCubeType

                ' Add Warning and Exceptions
                If loc_xCubeResult.PWWOut IsNot Nothing Then
                    ' Warnings is set only here, from the PWWOut messages; the cooler messages
                    ' below are appended to this same list.
                    loc_xCubeResult.Warnings = GetWarningMessages(loc_xCubeResult)
                End If

                If (loc_xCubeCalc.PWWOutCooler IsNot Nothing) Then
                    ' Runs after the PWWOut warnings, so cooler messages follow them in the list.
                    AddCoolerWarningMessages(loc_xCubeCalc, loc_xCubeResult.Warnings)
                End If

                ' Add a result
                loc_result.Add(loc_xCubeResult)

            Catch ex As XCubeCalculatorException
                ' The failing device is skipped and only traced, so Calculate can return fewer
                ' results than there are devices in range.
                Trace.WriteLine(String.Format("    Fehler aus DLL: {0}     {1}", System.Environment.NewLine, ex.Message))
            Catch ex As Exception
                ' Any other error is rethrown, which aborts the loop and discards the results
                ' gathered so far.
                Throw
            End Try

        Next

        Return loc_result
    End Function

    ''' <summary>
    ''' Get a full list of xcubes, defined as the kind of xcube in the input
    ''' </summary>
    ''' <param name="xcubeinput"></param>
    ''' <returns></returns>
    Private Function GetAllXCubesOfKind(xcubeinput As XCubeInput) As List(Of XCube)
        Dim loc_allXCubes As New List(Of XCube)()

        ' Rotor heat recovery yields five device types. Every other kind falls to the Else branch
        ' and yields the four P types.
        If xcubeinput.KindOfHeatRecovery = CYSADEX.Productgroup.XCube.Data.KindOfHeatRecovery.Rotor Then
            loc_allXCubes.Add(New XCube(XCubeType.R1300, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
            loc_allXCubes.Add(New XCube(XCubeType.R2000, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
            loc_allXCubes.Add(New XCube(XCubeType.R3000, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
            loc_allXCubes.Add(New XCube(XCubeType.R4200, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
            loc_allXCubes.Add(New XCube(XCubeType.R5250, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
        Else
            loc_allXCubes.Add(New XCube(XCubeType.P1230, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
            loc_allXCubes.Add(New XCube(XCubeType.P1800, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
            loc_allXCubes.Add(New XCube(XCubeType.P2400, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
            loc_allXCubes.Add(New XCube(XCubeType.P3600, xcubeinput.KindOfHeaterOrCooler, xcubeinput.FilterClass, xcubeinput.DeviceDivision))
        End If

        Return loc_allXCubes
    End Function

    ''' <summary>
    ''' Get all xCubes from the range defined by the volume flows in xcubeinput
    ''' </summary>
    ''' <param name="allXCubes">all X-Cubes to be filtered</param>
    ''' <param name="xcubeinput">Input containing the range</param>
    Private Sub GetAllXCubesInRange(ByVal allXCubes As List(Of XCube), xcubeinput As XCubeInput)
        ' A device must cover both flows. For example, a device ranging from 1000 to 2000 with a
        ' supply flow of 1500 and an extract flow of 2100 fails on the extract bound.
        Dim volFlow1 As Double = xcubeinput.SupplyAirData.Volumeflow
        Dim volFlow2 As Double = xcubeinput.ExtractAirData.Volumeflow

        Dim delinputs As New List(Of XCube)

        For Each loc_XCube As XCube In allXCubes
            ' All four bounds are inclusive through IsLowerOrEqual, with the tolerance argument 3
            ' on each comparison; failing any one of them marks the device for removal.
            If Not (loc_XCube.VolumeFlowMin.IsLowerOrEqual(volFlow2, 3) AndAlso volFlow2.IsLowerOrEqual(loc_XCube.VolumeFlowMax, 3) AndAlso (loc_XCube.VolumeFlowMin.IsLowerOrEqual(volFlow1, 3)) AndAlso (volFlow1.IsLowerOrEqual(loc_XCube.VolumeFlowMax, 3))) Then
                delinputs.Add(loc_XCube)
            End If
        Next

        ' Removal happens in a second pass because removing from a List inside its own For Each
        ' throws InvalidOperationException.
        For Each loc_XCube As XCube In delinputs
            allXCubes.Remove(loc_XCube)
        Next
    End Sub

    ''' <summary>
    ''' Copies the PWWOut warnings into a new list; a Nothing or empty WarningMessage gives an empty
    ''' list, never Nothing.
    ''' </summary>
    Private Function GetWarningMessages(xCubeResult As XCubeResult) As List(Of IProductDataWarnings)
        Dim messages As New List(Of IProductDataWarnings)

        If (xCubeResult.PWWOut.WarningMessage IsNot Nothing) AndAlso (xCubeResult.PWWOut.WarningMessage.Count > 0) Then
            For Each warning As IProductDataWarnings In xCubeResult.PWWOut.WarningMessage
                messages.Add(warning)
            Next

        End If

        Return messages

    End Function


    Private Sub AddCoolerWarningMessages(xCubeCalc As XCubeOut, ByRef warnings As List(Of IProductDataWarnings))

        ' Nothing or empty cooler messages leave the list unchanged.
        If (xCubeCalc.PWWOutCooler.WarningMessage IsNot Nothing) AndAlso (xCubeCalc.PWWOutCooler.WarningMessage.Count > 0) Then
            For Each warning As IProductDataWarnings In xCubeCalc.PWWOutCooler.WarningMessage

                warnings.Add(warning)

            Next


        End If

    End Sub

End Class
