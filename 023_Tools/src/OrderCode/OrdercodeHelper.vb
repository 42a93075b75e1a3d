' Maps product series codes to product group types, converts between order-code part indices and
' their short names, and expands brace-delimited formulas inside order-code strings. The part-name
' table is built once when the type initializes. The fixed legacy names fill the low indices, and
' any higher eOrderCodePart values are appended by enum name, so both lookup properties read the
' same array. Formula expansion does not use the tables: it evaluates each braced expression with
' NCalc and rounds numeric results.
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Extensions
Imports NCalc

Namespace OrderCode
''' <summary>
''' Shared fields initialize in declaration order, so the legacy list exists before InitPartNames
''' reads it to build PartNames. Swapping the two declarations would pass Nothing into
''' InitPartNames.
''' </summary>
Public Class OrdercodeHelper

    ''' <summary>
    ''' Legacy codes (kept for backward compatibility)
    ''' </summary>
    Private Shared ReadOnly LegacyOrderCodePartNames As New List(Of String) From {"OP", "SI", "AT", "AC", "SU", "RA", "AD", "WW", "VA", "IB", "DC", "CF", "LF", "", "", "", "HC", "LE", "VF", "FS", "RE"}
    ''' <summary>
    ''' Readonly array of part names, indexed by the eOrderCodePart value.
    ''' </summary>
    Public Shared ReadOnly PartNames As String() = InitPartNames(LegacyOrderCodePartNames)


    ''' <summary>
    ''' Returns the DiffuserType of a given string (use the CodeSerie property of a ProductMaster instance as input).
    ''' </summary>
    ''' <param name="sSerie">For example "F650". Case sensitive.</param>
    ''' <returns>eProductGroupType enum result.</returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property DiffuserType(ByVal sSerie As String) As Interchange.OrderCode.eProductGroupType
        Get
            ' Several Case blocks return the same group, so a new series only needs to be appended
            ' to any list belonging to its group.
            Select Case sSerie


                Case "XCC-CD", "XCC-EHD", "XCC-Filters", "XCC-HCM", "XCC-HD", "XCC-HM", "XCC-LE", "XCC-LON", "XCC-MSR", "XCC-P", "XCC-RO", "XCC-S", "XCC-V"
                    Return eProductGroupType.XccTypes

                Case "BE", "BT", "EM", "PT", "TBS", "TFM", "CAB", "LON", "EasyConnect", "BACnet"
                    Return eProductGroupType.GeneralArex

                Case "F100", "F210", "F220", "F240", "F242", "F250", "F270", "F340", "F341", "F344", "F345", "F350", "F352", "F353", "F360", "F370", "F383"
                    Return eProductGroupType.RoomControlUnits

                Case "F64", "F66", "F620", "F622", "F624", "F631", "F640", "F648", "F650", "F654", "F655", "F656", "F659", "F670"
                    Return eProductGroupType.Sensors

                Case "F725", "F726", "F728", "F729", "F736", "F737", "F739", "F743", "F744", "F745", "F746", "F748", "F749", "F770", "F771", "F772", "F756i", "F757i", "F759i", "F779i", "F780i", "F781i", "F782i", "F759e", "F780e", "F781e", "F756c", "F757c", "F759c", "F780c", "F781c", "F782c", "F756p", "F757p", "F759p", "F780p", "F781p", "F782p", "F783p", "F784p", "F782r", "F783r", "F784r", "F768", "F769", "F760i", "F767i", "F760c", "F760k", "F7xxp"
                    Return eProductGroupType.Regulator

                Case "ASI"
                    Return eProductGroupType.UmwaOrdner

                Case "VD", "VDL", "VDR"
                    Return eProductGroupType.VariableDischarge

                Case "ADD", "DCS", "FD", "FDE", "RFD", "TDF", "TDV", "VDW"
                    Return eProductGroupType.Terminals

                Case "XARTO"
                    Return eProductGroupType.Terminals

                Case "AIRNAMIC"
                    Return eProductGroupType.Terminals

                Case "TID", "Orion"
                    Return eProductGroupType.Terminals

                Case "ADLR", "DLQ", "DLQL", "DLQL-AB", "ADLQ"
                    Return eProductGroupType.VentilationTypesA

                Case "DD", "ADT", "Tellus"
                    Return eProductGroupType.VentilationTypesA

                Case "ASL", "AT"
                    Return eProductGroupType.AirTerminals

                Case "VAT"
                    Return eProductGroupType.AirTerminals

                Case "AH", "AF"
                    Return eProductGroupType.AirTerminals

                Case "AWT"
                    Return eProductGroupType.AirTerminals

                Case "SL", "TR", "TRS"
                    Return eProductGroupType.AirTerminals

                Case "KS"
                    Return eProductGroupType.AirTerminals

                Case "TRS-K", "TRS-R"
                    Return eProductGroupType.AirTerminals

                Case "DUK"
                    Return eProductGroupType.WallLouvers

                Case "VSD15", "VSD35", "VSD50", "VSDfront", "PL18", "PL35", "PL50"
                    Return eProductGroupType.VariableSupplyDiffusers

                Case "DID300B", "DID312", "DID600B-L", "DID604", "DID632", "DID-E", "DID-R", "QLI", "AKV", "PKV", "IDH", "BID", "DID612", "TDE"
                    Return eProductGroupType.IntelligentDamper

                Case "QL-BE-RO", "QL-WE-E", "QL-WE-RO", "QL-WE-RU", "QL-WE-O", "QL-WF-E", "QL-WF-RO", "QL-WFM-E", "QL-WFT-E", "QL-WFT-RO", "QL-WH-RO", "QL-WQT-RO", "QL-WR-RO", "QL-WS-RO", "QL-WV-RO"
                    Return eProductGroupType.Ventilation_QuickLine

                Case "T1", "T2"
                    Return eProductGroupType.BaseDiffuser

                Case "MSA", "XSA", "MKA", "XKA", "RKA", "CF", "CS", "CA", "CB", "CAK"
                    Return eProductGroupType.ArtikModular

                Case "MSA-2014", "XSA-2014"
                    Return eProductGroupType.ArtikModular2014
                Case "MKA-2014", "XKA-2014", "RKA-2014"
                    Return eProductGroupType.ArtikFaceless2014
                Case "CF-2014", "CS-2014", "CA-2014", "CA-2014_CZ", "CB-2014", "CAK-2014", "CAH-2014", "CK-2014_CZ"
                    Return eProductGroupType.artikSQR2014

                Case "VFR", "VFL", "AK", "AKK", "AK-Ex", "VMR", "VMRK", "VME", "RNS", "TVR", "TVRK", "EN", "TVJ", "TVT", "TVZ", "TVA", "TVM", "VFC", "TVR-Easy", "TVJ-Easy", "TVA-Easy", "TVZ-Easy", "TVT-Easy", "EN-Ex", "RN-Ex", "TVR-Ex", "LVC"
                    Return eProductGroupType.VolumeControl

                Case "TX", "TS"
                    Return eProductGroupType.TX_TS

                Case "WD", "HCF", "HKS", "RA", "PASS", "SB", "PCD", "W", "SB1"
                    Return eProductGroupType.WD_HCF_HKS_RA_PASS

                Case "DR30"
                    Return eProductGroupType.DR30

                Case "EK-JZ"
                    Return eProductGroupType.EK_JZ
                ' Any series that is not listed raises an ArgumentException carrying the value,
                ' rather than falling back to a default group, so callers must handle unknown
                ' series.
                Case Else
                    Throw New ArgumentException(String.Format("Parameter sSerie contains an unhandled value {0}.", sSerie))

            End Select
        End Get
    End Property


    ''' <summary>
    ''' Returns a string representing the part name for the given part index number to use in the API controllers etc.
    ''' </summary>
    ''' <param name="part">A valid part index number like "3" or "7". Must be a value defined in eOrderCodePart otherwise an empty string is returned!</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property OrderCodePart2String(ByVal part As Integer) As String
        Get
            ' Indices outside the table give an empty string. Inside it, indices 13 to 15 and any
            ' undefined enum value past the legacy block also give an empty string, so an empty
            ' result does not prove the index was out of range.
            If part < 0 OrElse part >= PartNames.Count Then Return String.Empty
            Return PartNames(part)
        End Get
    End Property


    ''' <summary>
    ''' Returns the enumeration eOrderCodePart part name for a given string.
    ''' </summary>
    ''' <param name="partName">part name as e.g. "SU". Must not be null or empty. Case sensitive! Part must not be "".</param>
    ''' <returns></returns>
    ''' <remarks>Parameter partName MUST be in PartNames or the value -1 will be returned.</remarks>
    Public Shared ReadOnly Property StringToOrderCodePart(ByVal partName As String) As Interchange.eOrderCodePart
        Get
            ' Array.IndexOf returns the first matching index or -1, and the result is cast
            ' straight to the enum. An empty name matches the first blank slot and gives 13. An
            ' unknown name or Nothing gives -1, with no check.
            Return CType(Array.IndexOf(PartNames, partName), Interchange.eOrderCodePart)
        End Get
    End Property

    Private Shared Function InitPartNames(legacyNames As List(Of String)) As String()
        Dim result As List(Of String) = New List(Of String)()
        ' The legacy names keep indices 0 to 20 unchanged, including the three blank slots.
        result.AddRange(legacyNames)

        'For additional items from the eOrderCodePart enum
        Dim offset As Integer = legacyNames.Count

        ' Walks every integer from the legacy count up to the largest enum value. If that maximum
        ' is below 21, the loop does not run and only the legacy names remain. For example, with a
        ' maximum of 23 and no member at 22, indices 21 and 23 get member names and index 22 gets
        ' an empty string.
        For i As Integer = offset To CInt(System.Enum.GetValues(GetType(Interchange.eOrderCodePart)).OfType(Of Interchange.eOrderCodePart)().Max())
            If [Enum].IsDefined(GetType(Interchange.eOrderCodePart), i) Then
                result.Add([Enum].GetName(GetType(Interchange.eOrderCodePart), i))
            Else
                ' Gaps keep a blank entry so that each later array index still equals its enum
                ' value.
                result.Add(String.Empty)
            End If
        Next
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Expands every {expression} in result by evaluating it with NCalc and substituting the
    ''' outcome, rounding numeric outcomes to Digits decimals. For example, "L{2*3.456}" with Digits
    ''' 1 evaluates to 6.912 and returns "L6.9".
    ''' </summary>
    Public Shared Function CalculateRangeAndQuerySubItems(Range As String, result As String, Optional Digits As Integer = 0) As String
        Dim iL As Integer
        Dim oL As Integer
        Dim subresultstring As String = String.Empty
        Dim querystring As String = String.Empty

        ' Each pass consumes the leftmost opening brace, and the loop ends once no braces remain
        ' in the rebuilt string.
        Do While result.IndexOf("{") > -1
            iL = result.IndexOf("{")
            ' The search for the closing brace starts at the opening one, so it pairs with the
            ' first '}' after it, not with a nested match.
            oL = result.IndexOf("}", iL)

            subresultstring = result.Substring(iL, oL - iL + 1)

            ' All braces are stripped from the slice before evaluation, so only the text between
            ' them is handed to NCalc as a plain expression.
            querystring = CStr(New Expression(subresultstring.Replace("{", "").Replace("}", "")).Evaluate())

            If VBLang.IsNumeric(querystring) Then
                ' Math.Round uses banker's rounding by default, and ToString formats with the
                ' current culture's decimal separator.
                querystring = Math.Round(CDbl(querystring), Digits).ToString()
            End If

            ' Replace swaps every identical occurrence of the braced text at once, so an
            ' expression that repeats is evaluated only once.
            result = result.Replace(subresultstring, querystring)
        Loop

        Return result
    End Function
End Class
End Namespace
