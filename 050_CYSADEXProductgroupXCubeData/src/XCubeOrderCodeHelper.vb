' Maps XCube option choices to and from order codes obtained from OCService for the XCUBE series.
' Each order-code field is addressed by a part key and an option key held in a shared tuple. The
' Get...Option methods resolve that pair, the Get...Token methods turn an enum value into the
' signature key written with SetCurrent, and the Get...ByOrderCode methods read the current
' signature key back and compare it with the same tokens. BuildOrderCode fills six fields in a
' fixed sequence, and CreateAll builds one code per device size of a heat recovery type. Changing
' a token changes both what is written and what is accepted when reading back.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Service

Public Class XCubeOrderCodeHelper

    ''' <summary>
    ''' Series key passed to OCService.GetInstance.GetOrdercode in both BuildOrderCode overloads.
    ''' </summary>
    Private Shared ReadOnly ocSerie As String = "XCUBE"
    ''' <summary>
    ''' Item1 is the part key passed to GetPart and Item2 is the option key passed to GetOption
    ''' within that part.
    ''' </summary>
    Private Shared ReadOnly ocOperatingSide As New Tuple(Of String, String)("01", "01")
    Private Shared ReadOnly ocHeatRecovery As New Tuple(Of String, String)("01", "02")
    Private Shared ReadOnly ocVolumeflow As New Tuple(Of String, String)("08", "01")
    Private Shared ReadOnly ocDeviceDivision As New Tuple(Of String, String)("09", "01")
    Private Shared ReadOnly ocFilterClass As New Tuple(Of String, String)("10", "01")

    ''' <summary>
    ''' <b>Warning:</b> This part was never orderkey relevant.
    ''' It was used to build the different kinds of option in productdata GUI.
    ''' <br /><br />
    ''' Now this part is orderkey relevant and can be chanced during productdata runs.
    ''' </summary>
    Private Shared ReadOnly ocFeet As New Tuple(Of String, String)("11", "01")

    ''' <summary>
    ''' Divisor applied when the volume flow is read back from an order code; the write path in
    ''' BuildOrderCode does not multiply by it.
    ''' </summary>
    Private Shared ReadOnly volumeflowFactor As Double = 3.6

    ''' <summary>
    ''' Builds a fresh order code and sets, in this sequence, operating side, heat recovery, volume
    ''' flow, device division, filter class and feet. Any enum value without a token throws
    ''' InvalidOperationException and leaves the partly filled code unreturned.
    ''' </summary>
    Public Shared Function BuildOrderCode(volumeflow As Integer, optionsData As CYSADEX.Productgroup.XCube.Data.XCubeOptionsData) As IOrderCode
        Dim orderCode = OCService.GetInstance.GetOrdercode(ocSerie, True, True, False)

        GetOperatingSideOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetOperatingSideToken(optionsData.OperatingSide))
        GetHeatRecoveryOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetHeatRecoveryToken(optionsData.HeatRecoveryType))
        ' The integer is written as its plain string, so size 1300 is stored as "1300".
        ' GetVolumeflowValueByOrderCode then divides by 3.6 and returns about 361.11, not 1300.
        GetVolumeflowOption(orderCode).SetCurrent(volumeflow.ToString)
        GetDeviceDivisionOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetDeviceDivisionToken(optionsData.DeviceDivision))
        GetFilterClassOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetFilterClassToken(optionsData.FilterClass))
        GetFeetOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetFeetToken(optionsData.Feet))

        Return orderCode
    End Function

    ''' <summary>
    ''' Same steps as the overload above, but with each value passed separately instead of read from
    ''' XCubeOptionsData.
    ''' </summary>
    Public Shared Function BuildOrderCode(heatRecoveryType As HeatRecoveryType, operatingSide As OperatingSide, volumeflow As Integer, division As DeviceDivisionEnums, filterclass As FilterClassEnum, feet As FeetEnum) As IOrderCode
        Dim orderCode = OCService.GetInstance.GetOrdercode(ocSerie, True, True, False)

        GetOperatingSideOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetOperatingSideToken(operatingSide))
        GetHeatRecoveryOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetHeatRecoveryToken(heatRecoveryType))
        GetVolumeflowOption(orderCode).SetCurrent(volumeflow.ToString)
        GetDeviceDivisionOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetDeviceDivisionToken(division))
        GetFilterClassOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetFilterClassToken(filterclass))
        GetFeetOption(orderCode).SetCurrent(XCubeOrderCodeHelper.GetFeetToken(feet))

        Return orderCode
    End Function


    ''' <summary>
    ''' One order code per size, in list order. For Rotor this gives five codes, 1300 through 5250,
    ''' which differ only in the volume flow field.
    ''' </summary>
    Public Shared Function CreateAll(data As XCubeOptionsData) As List(Of IOrderCode)
        Dim result As New List(Of IOrderCode)

        For Each volumeflow As Integer In GetSizesByHeatRecoveryType(data.HeatRecoveryType)
            result.Add(BuildOrderCode(volumeflow, data))
        Next

        Return result
    End Function
    ''' <summary>
    ''' Each case returns or throws, so the local result list is never what the caller receives.
    ''' These sizes match the device types chosen in XCubeCalculator.GetAllXCubesOfKind.
    ''' </summary>
    Public Shared Function GetSizesByHeatRecoveryType(type As HeatRecoveryType) As List(Of Integer)
        Dim result As New List(Of Integer)

        Select Case type
            Case HeatRecoveryType.Rotor
                Return New List(Of Integer)(New Integer() {1300, 2000, 3000, 4200, 5250})
            Case HeatRecoveryType.Plate
                Return New List(Of Integer)(New Integer() {1230, 1800, 2400, 3600})
            Case Else
                ' The message shows both the numeric value and the enum name; the name is Nothing
                ' for an undefined value.
                Throw New NotSupportedException(String.Format("Heat recovery type '{0} -> {1}' is not supported!", CInt(type), [Enum].GetName(GetType(HeatRecoveryType), type)))
        End Select

        Return result
    End Function

    ''' <summary>
    ''' 01-02 HeatRecovery
    ''' </summary>
    Public Shared Function GetHeatRecoveryOption(ByRef ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart(ocHeatRecovery.Item1).GetOption(ocHeatRecovery.Item2)
    End Function
    ''' <summary>
    ''' Rotor maps to "R", like OperatingSide.Right. They live in different options, so reading one
    ''' never matches the other.
    ''' </summary>
    Public Shared Function GetHeatRecoveryToken(value As HeatRecoveryType) As String
        Select Case value
            Case HeatRecoveryType.Rotor
                Return "R"
            Case HeatRecoveryType.Plate
                Return "P"
            Case Else
                Throw New InvalidOperationException
        End Select
    End Function
    Public Shared Function GetHeatRecoveryTypeByOrderCode(ByRef code As ICode) As HeatRecoveryType
        ' Unwraps the ICode to its original IOrderCode and reuses the IOrderCode overload; the
        ' other ICode overloads below do the same.
        Dim loc_ordercode As IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        Return GetHeatRecoveryTypeByOrderCode(loc_ordercode)
    End Function
    Public Shared Function GetHeatRecoveryTypeByOrderCode(ByRef ordercode As IOrderCode) As HeatRecoveryType
        ' Reads the option's current signature key and compares it with the tokens by exact,
        ' case-sensitive string equality. A key matching no token throws
        ' InvalidOperationException.
        Dim singletonToken As String = XCubeOrderCodeHelper.GetHeatRecoveryOption(ordercode).CurrentSignature.SignaturKey
        If singletonToken = GetHeatRecoveryToken(HeatRecoveryType.Rotor) Then Return HeatRecoveryType.Rotor
        If singletonToken = GetHeatRecoveryToken(HeatRecoveryType.Plate) Then Return HeatRecoveryType.Plate
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' 01-01  OperatingSide
    ''' </summary>
    Public Shared Function GetOperatingSideOption(ByRef ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart(ocOperatingSide.Item1).GetOption(ocOperatingSide.Item2)
    End Function
    Public Shared Function GetOperatingSideToken(value As OperatingSide) As String
        Select Case value
            Case OperatingSide.Left
                Return "L"
            Case OperatingSide.Right
                Return "R"
            Case Else
                Throw New InvalidOperationException
        End Select
    End Function
    Public Shared Function GetOperatingSideByOrderCode(ByRef code As ICode) As OperatingSide
        Dim loc_ordercode As IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        Return GetOperatingSideByOrderCode(loc_ordercode)
    End Function
    Public Shared Function GetOperatingSideByOrderCode(ByRef ordercode As IOrderCode) As OperatingSide
        Dim singletonToken As String = XCubeOrderCodeHelper.GetOperatingSideOption(ordercode).CurrentSignature.SignaturKey
        If singletonToken = GetOperatingSideToken(OperatingSide.Right) Then Return OperatingSide.Right
        If singletonToken = GetOperatingSideToken(OperatingSide.Left) Then Return OperatingSide.Left
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' 08-01  Volumeflow
    ''' </summary>
    Public Shared Function GetVolumeflowOption(ByRef ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart(ocVolumeflow.Item1).GetOption(ocVolumeflow.Item2)
    End Function
    Public Shared Function GetVolumeflowValueByOrderCode(ByRef code As ICode) As Double
        Dim loc_ordercode As IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        Return GetVolumeflowValueByOrderCode(loc_ordercode)
    End Function
    Public Shared Function GetVolumeflowValueByOrderCode(ByRef ordercode As IOrderCode) As Double
        ' Double.Parse uses the current culture and throws FormatException on a non-numeric key.
        ' For example, "2000" yields 2000 / 3.6 ≈ 555.56.
        Return Double.Parse(GetVolumeflowOption(ordercode).CurrentSignature.SignaturKey) / volumeflowFactor
    End Function

    ''' <summary>
    ''' 09-01  DeviceDivision
    ''' </summary>
    Public Shared Function GetDeviceDivisionOption(ByRef ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart(ocDeviceDivision.Item1).GetOption(ocDeviceDivision.Item2)
    End Function
    Public Shared Function GetDeviceDivisionToken(value As DeviceDivisionEnums) As String
        Select Case value
            Case DeviceDivisionEnums.P1
                ' Device division tokens put the digit first: P1 is written as "1P" and P3 as
                ' "3P".
                Return "1P"
            Case DeviceDivisionEnums.P3
                Return "3P"
            Case Else
                Throw New InvalidOperationException
        End Select
    End Function
    Public Shared Function GetDeviceDivisionByOrderCode(ByRef code As ICode) As DeviceDivisionEnums
        Dim loc_ordercode As IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        Return GetDeviceDivisionByOrderCode(loc_ordercode)
    End Function
    Public Shared Function GetDeviceDivisionByOrderCode(ByRef ordercode As IOrderCode) As DeviceDivisionEnums
        Dim singletonToken As String = GetDeviceDivisionOption(ordercode).CurrentSignature.SignaturKey
        If singletonToken = GetDeviceDivisionToken(DeviceDivisionEnums.P1) Then Return DeviceDivisionEnums.P1
        If singletonToken = GetDeviceDivisionToken(DeviceDivisionEnums.P3) Then Return DeviceDivisionEnums.P3
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' 10-01 FilterClass
    ''' </summary>
    Public Shared Function GetFilterClassOption(ByRef ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart(ocFilterClass.Item1).GetOption(ocFilterClass.Item2)
    End Function
    ''' <summary>
    ''' Tokens equal the enum names, but the reverse lookup compares strings, so renaming an enum
    ''' member alone does not change the order code.
    ''' </summary>
    Public Shared Function GetFilterClassToken(value As FilterClassEnum) As String
        Select Case value
            Case FilterClassEnum.F7
                Return "F7"
            Case FilterClassEnum.M6
                Return "M6"
            Case FilterClassEnum.F9
                Return "F9"
            Case Else
                Throw New InvalidOperationException
        End Select
    End Function
    Public Shared Function GetFilterClassByOrderCode(ByRef code As ICode) As FilterClassEnum
        Dim loc_ordercode As IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        Return GetFilterClassByOrderCode(loc_ordercode)
    End Function
    Public Shared Function GetFilterClassByOrderCode(ByRef ordercode As IOrderCode) As FilterClassEnum
        Dim singletonToken As String = GetFilterClassOption(ordercode).CurrentSignature.SignaturKey
        If singletonToken = GetFilterClassToken(FilterClassEnum.F7) Then Return FilterClassEnum.F7
        If singletonToken = GetFilterClassToken(FilterClassEnum.M6) Then Return FilterClassEnum.M6
        If singletonToken = GetFilterClassToken(FilterClassEnum.F9) Then Return FilterClassEnum.F9
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' 11-01
    ''' </summary>
    Public Shared Function GetFeetOption(ByRef ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart(ocFeet.Item1).GetOption(ocFeet.Item2)
    End Function
    ''' <summary>
    ''' withoutFeets is written as the literal token "none", not as an empty selection.
    ''' </summary>
    Public Shared Function GetFeetToken(value As FeetEnum) As String
        Select Case value
            Case FeetEnum.feetsIndoorInstallation
                Return "FI"
            Case FeetEnum.feetsOutdoorInstallation
                Return "FO"
            Case FeetEnum.withoutFeets
                Return "none"
            Case Else
                Throw New InvalidOperationException
        End Select
    End Function
    Public Shared Function GetFeetByOrderCode(ByRef code As ICode) As FeetEnum
        Dim loc_ordercode As IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        Return GetFeetByOrderCode(loc_ordercode)
    End Function
    Public Shared Function GetFeetByOrderCode(ByRef ordercode As IOrderCode) As FeetEnum
        Dim singletonToken As String = GetFeetOption(ordercode).CurrentSignature.SignaturKey
        If singletonToken = GetFeetToken(FeetEnum.feetsIndoorInstallation) Then Return FeetEnum.feetsIndoorInstallation
        If singletonToken = GetFeetToken(FeetEnum.feetsOutdoorInstallation) Then Return FeetEnum.feetsOutdoorInstallation
        If singletonToken = GetFeetToken(FeetEnum.withoutFeets) Then Return FeetEnum.withoutFeets
        Throw New InvalidOperationException
    End Function

End Class
