' Series-specific rules for order-code validation, keyed by the integer series ID and by
' two-character part and option keys. PrepareOrderCodeForValidation reads option states from the
' request and writes, hides or clears options on the target order code.
' AdaptOrderCodeAfterValidation removes the part 00 states for series 1936, 1949 and 1951, the
' same series whose part 00 options the prepare step fills in. The other shared functions are
' read-only lookups returning option triples, a replacement series, or whether an option may be
' skipped. A series ID not named in a Select Case leaves the inputs unchanged and gets the default
' result.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Services.DataContracts

Public Class OCValidatorHelper

    ''' <summary>
    ''' Builds a new list of string triples for the series, and several series share one set: 1253
    ''' and 1750 get the same four triples. An unlisted series ID yields an empty list, never
    ''' Nothing, so callers can iterate without a null check.
    ''' </summary>
    Public Shared Function GetSimilarOptionToValidate(ByVal seriesID As Integer) As List(Of Tuple(Of String, String, String))
        Dim retinfo As New List(Of Tuple(Of String, String, String))

        Select Case seriesID

            '(LEH 1SV) nur gerade oder schräge Gehäuseausführung
            Case 1654
                retinfo.Add(New Tuple(Of String, String, String)("02", "04", "06"))

            Case 1606
                retinfo.Add(New Tuple(Of String, String, String)("07", "01", "03"))
                retinfo.Add(New Tuple(Of String, String, String)("07", "02", "03"))

            Case 1321, 1326, 1327, 1328, 1329, 1253, 1255, 1287, 1365, 1499, 1500, 1750
                retinfo.Add(New Tuple(Of String, String, String)("08", "03", "01"))
                retinfo.Add(New Tuple(Of String, String, String)("08", "03", "09"))
                retinfo.Add(New Tuple(Of String, String, String)("08", "03", "10"))
                retinfo.Add(New Tuple(Of String, String, String)("08", "04", "02"))

            Case 1976  'MHA
                retinfo.Add(New Tuple(Of String, String, String)("02", "03", "01"))
                retinfo.Add(New Tuple(Of String, String, String)("02", "01", "02"))

            Case 1949, 1951, 1936
                retinfo.Add(New Tuple(Of String, String, String)("03", "01", "03"))
                retinfo.Add(New Tuple(Of String, String, String)("03", "02", "04"))

        End Select

        Return retinfo
    End Function

    ''' <summary>
    ''' Returns (True, -1) when the order code is accepted for the series, or (False, replacement
    ''' series ID) for an LCK-family series whose code lacks ELAB. Example: series 1473 with code
    ''' "ABC" gives (False, 1253), and the same series with a code containing "ELAB" gives (True,
    ''' -1).
    ''' </summary>
    Public Shared Function SerieMachesOrdercode(ByVal seriesID As Integer, ByVal orderCode As String) As Tuple(Of Boolean, Integer)

        ' Default result for any series outside the list and for codes that contain ELAB.
        Dim retinfo As New Tuple(Of Boolean, Integer)(True, -1)

        '(LCK 1SV)
        '1473   LCK-H
        '1487   LCK-D
        '1488   LCK-S
        '1499   LCK-H-I
        '1500   LCK-R-I
        '1501   LCK-D-I
        '1502   LCK-S-I
        '1505   LCK-SUP-I
        '1506   LCK-DC
        '1507   LCK-DC-I
        '1508   LCK-ODC
        '1509   LCK-ODC-I

        Select Case seriesID
            Case 1473, 1487, 1488, 1499, 1500, 1501, 1502, 1503, 1505, 1506, 1507, 1508, 1509

                'ELAB => marketarea; nicht weglassen
                If String.IsNullOrEmpty(orderCode) OrElse Not orderCode.Contains("ELAB") Then
                    ' Only the IDs below have a replacement, so 1487 and 1506 pass the outer check
                    ' but still return (True, -1). The ELAB test is case-sensitive, and a null or
                    ' empty code counts as lacking it.
                    Select Case seriesID
                        Case 1473 : Return New Tuple(Of Boolean, Integer)(False, 1253)
                        Case 1499 : Return New Tuple(Of Boolean, Integer)(False, 1255)

                        Case 1488 : Return New Tuple(Of Boolean, Integer)(False, 1326)
                        Case 1500 : Return New Tuple(Of Boolean, Integer)(False, 1327)

                        Case 1501 : Return New Tuple(Of Boolean, Integer)(False, 1321)
                        Case 1502 : Return New Tuple(Of Boolean, Integer)(False, 1328)

                        Case 1503 : Return New Tuple(Of Boolean, Integer)(False, 1287)
                        Case 1505 : Return New Tuple(Of Boolean, Integer)(False, 1329)

                        Case 1507 : Return New Tuple(Of Boolean, Integer)(False, 1336)
                        Case 1508 : Return New Tuple(Of Boolean, Integer)(False, 1351)
                        Case 1509 : Return New Tuple(Of Boolean, Integer)(False, 1332)
                    End Select
                End If

        End Select

        Return retinfo

    End Function

    ''' <summary>
    ''' Returns True when this option of this part may be skipped for the target's series. Example:
    ''' series 1488, part "12", option "03" gives True, while option "02" gives False. targetOc is
    ''' always dereferenced, and the part and option only for listed series.
    ''' </summary>
    Public Shared Function CanBeIgnored(ByVal targetOc As IOrderCode, ByVal currentPart As IOrderCodePart, ByVal currentOption As IOrderCodeOption) As Boolean

        ' Assigning to the function name sets the result returned when no Case or condition
        ' matches.
        CanBeIgnored = False

        'Server 1000 2448 - DVC Bump Serie 1936, 1949, 1951 OC Options leer lassen vermeiden
        Select Case targetOc.SerieId
            Case 1487, 1488, 1506
                If currentPart.Key = "12" AndAlso New String() {"01", "03", "04"}.Contains(currentOption.Key) Then
                    Return True
                End If

                If currentPart.Key = "07" AndAlso currentOption.Key = "01" Then
                    Return True
                End If
            Case 1936, 1949, 1951
                If currentPart.Key = "00" AndAlso New String() {"00", "10", "01", "02", "06", "05"}.Contains(currentOption.Key) Then
                    Return True
                End If
            Case 1727 'RMB
                If currentPart.Key = "01" AndAlso currentOption.Key = "01" Then
                    Return True
                End If
            Case 1640 'HFV 003-400B31
                If (currentPart.Key = "01" AndAlso New String() {"03", "04"}.Contains(currentOption.Key)) _
                    OrElse (currentPart.Key = "02" AndAlso currentOption.Key = "01") _
                            Then
                    Return True
                End If
        End Select

    End Function

    ''' <summary>
    ''' Adjusts the request's option states and the target order code in place, per series. Each
    ''' SingleOrDefault lookup returns Nothing when no state matches and throws when the request
    ''' holds two states for the same part and option.
    ''' </summary>
    Public Shared Sub PrepareOrderCodeForValidation(ByRef targetOc As IOrderCode, ByVal ordercodeRequest As OrdercodeValidationRequest)

        Select Case targetOc.SerieId
            Case 1382, 1383, 1380
                Dim o0106 = ordercodeRequest.State.OptionStates.SingleOrDefault(Function(s) s.PartKey = "01" AndAlso s.OptionKey = "06")
                If o0106 IsNot Nothing Then
                    ' A signature of "R" in either key or value is replaced by "none" in both.
                    If o0106.SignatureKey = "R" OrElse o0106.SignatureValue = "R" Then
                        o0106.SignatureKey = "none"
                        o0106.SignatureValue = "none"
                    End If
                End If

            Case 1640, 1723
                ' GetPart and GetOption results are used without checks, so both options must
                ' exist for these series.
                targetOc.GetPart("01").GetOption("03").SetState(Model.Enumeration.AccessState.Hidden)
                targetOc.GetPart("01").GetOption("04").SetState(Model.Enumeration.AccessState.Hidden)

            Case 1936, 1949, 1951
                'BugID:46188 CYSADEX4.4 - Systematic for validating the Volume flow (states value)
                'For performance and tightness tests the OC set in partKey 03 option 01  - YES FA

                'For performance and tightness tests (partkey01 Option 06 have RA) and the valve nozzle size (Partkey 03 OptionKey =2) is less than 75 mm, then OC set Cuircle type (Partkey OptionKey = circ) and 
                'Pipe Flow (DN Nominal) = 63 m3/h is the going value (Partkey 00, Optionkey 06); 
                '(Note: Pipe flow (DN nominal) = 31,5 m3/h for a valve nozzle size less then 50 mm
                '), no hidden should be selected.

                'BugID:46188 CYSADEX4.4 - Systematic for validating the Volume flow (states value)
                'For performance and tightness tests the OC set in partKey 03 option 01  - YES FA

                'For performance and tightness tests (partkey01 Option 06 have R) and the valve nozzle size (Partkey 03 OptionKey =2) is less than 75 mm, then OC set Cuircle type (Partkey OptionKey = circ) and 
                'Pipe Flow (DN Nominal) = 100 m3/h is the going value(Partkey 00, Optionkey 06); 
                '(Note: Pipe flow (DN nominal) = 63 m3 / h for a valve nozzle size up to 50 mm
                '), no hidden should be selected.

                Dim o30102 = ordercodeRequest.State.OptionStates.SingleOrDefault(Function(s) s.PartKey = "03" AndAlso s.OptionKey = "01")
                Dim o30202 = ordercodeRequest.State.OptionStates.SingleOrDefault(Function(s) s.PartKey = "03" AndAlso s.OptionKey = "02")
                Dim o0106 = ordercodeRequest.State.OptionStates.SingleOrDefault(Function(s) s.PartKey = "01" AndAlso s.OptionKey = "06")
                Dim o0115 = ordercodeRequest.State.OptionStates.SingleOrDefault(Function(s) s.PartKey = "01" AndAlso s.OptionKey = "15")
                ' A missing part 01 option 15 state is treated as the literal "none", which
                ' selects the size bands below instead of the fixed 125/225 rule.
                Dim O0003 As String = If(o0115 Is Nothing, "none", o0115.SignatureValue)
                Dim o0406 = ordercodeRequest.State.OptionStates.SingleOrDefault(Function(s) s.PartKey = "04" AndAlso s.OptionKey = "06")
                Dim o0601 = ordercodeRequest.State.OptionStates.SingleOrDefault(Function(s) s.PartKey = "06" AndAlso s.OptionKey = "01")

                ' These two target options are written below, and option 10's current key later
                ' picks the circ or rect branches.
                Dim o0010 = targetOc.GetPart("00").GetOption("10")
                Dim o0006 = targetOc.GetPart("00").GetOption("06")

                Dim vt01 As Double
                ' A missing or unparsable value becomes NaN. Every comparison with NaN is False,
                ' so it skips all size bands and forces the circ branch in the SAS rule. Parsing
                ' follows the current culture.
                If Not Double.TryParse(o30102?.SignatureValue, vt01) Then vt01 = Double.NaN

                Dim vt02 As Double
                If Not Double.TryParse(o30202?.SignatureValue, vt02) Then vt02 = Double.NaN

                ' RA sets option 10 to circ and picks option 06 from vt02. Example: vt02 = 150
                ' with no option 15 state falls in (125, 225] and gives 630, and vt02 = 75 gives
                ' 160. Values below 75 or above 325 leave option 06 unchanged. With an option 15
                ' value, only 125 or 225 gives 500.
                If o0106?.SignatureValue = "RA" Then
                    o0010.SetCurrent("circ")
                    If O0003 = "none" Then

                        If vt02 > 225 AndAlso vt02 <= 325 Then
                            o0006.SetCurrent("1000")
                        ElseIf vt02 > 125 AndAlso vt02 <= 225 Then
                            o0006.SetCurrent("630")
                        ElseIf vt02 > 75 AndAlso vt02 <= 125 Then
                            o0006.SetCurrent("315")
                        ElseIf vt02 = 75 Then
                            o0006.SetCurrent("160")
                        End If
                    Else
                        If vt02 = 125 OrElse vt02 = 225 Then
                            o0006.SetCurrent("500")
                        End If
                    End If

                ElseIf o0106?.SignatureValue = "R" Then
                    ' R uses wider bands: (225, 325] gives 2000, (75, 225] gives 1250 and exactly
                    ' 75 gives 630. With an option 15 value, 125 or 225 gives 1000. A missing part
                    ' 01 option 06 state matches neither branch.
                    o0010.SetCurrent("circ")
                    If O0003 = "none" Then
                        If vt02 > 225 AndAlso vt02 <= 325 Then
                            o0006.SetCurrent("2000")
                        ElseIf vt02 > 75 AndAlso vt02 <= 225 Then
                            o0006.SetCurrent("1250")
                        ElseIf vt02 = 75 Then
                            o0006.SetCurrent("630")
                        End If

                    Else
                        If vt02 = 125 OrElse vt02 = 225 Then
                            o0006.SetCurrent("1000")
                        End If
                    End If
                End If

                ' Runs after the size bands and only raises a circ option 06 to a floor of 160.
                ' Double.Parse needs a numeric current key here. A missing part 06 state compares
                ' as Nothing and skips the rule.
                If New String() {"AG"}.Contains(o0601?.SignatureValue) Then
                    If o0010.CurrentSignature.SignaturKey = "circ" Then
                        If Double.Parse(o0006.CurrentSignature.SignaturKey) < 160 Then
                            o0006.SetCurrent("160")
                        End If
                    End If
                End If

                ' SAS always sets option 05 to SUP, but sizes the shape only while option 10 is
                ' still none, that is, when neither RA nor R set circ. Example: vt01 = 1000 with
                ' vt02 = 300 gives rect with 800 and 600, while vt01 = 1300 or a NaN value gives
                ' circ with 600.
                If New String() {"SAS"}.Contains(o0406?.SignatureValue) Then
                    targetOc.GetPart("00").GetOption("05").SetCurrent("SUP")

                    If o0010.CurrentSignature.SignaturKey = "none" Then
                        If vt01 <= 1225 AndAlso vt02 <= 325 Then
                            o0010.SetCurrent("rect")

                            targetOc.GetPart("00").GetOption("01").SetCurrentSignatureValue(800, True)

                            targetOc.GetPart("00").GetOption("02").SetCurrentSignatureValue(600, True)
                        Else
                            o0010.SetCurrent("circ")

                            targetOc.GetPart("00").GetOption("03").SetCurrentSignatureValue(600, True)
                        End If
                    End If
                End If

                ' Runs after the AG floor, so a circ option 06 at 160 is raised again to 315. A
                ' rect option 06 gets a floor of 150.
                If New String() {"BL", "BS"}.Contains(O0003) Then
                    targetOc.GetPart("00").GetOption("00").SetCurrent("EXT")

                    If o0010.CurrentSignature.SignaturKey = "circ" AndAlso Double.Parse(o0006.CurrentSignature.SignaturKey) < 315 Then
                        o0006.SetCurrent("315")
                    End If

                    If o0010.CurrentSignature.SignaturKey = "rect" AndAlso Double.Parse(o0006.CurrentSignature.SignaturKey) < 150 Then
                        o0006.SetCurrent("150")
                    End If
                End If

                ' Checked last, so an EF key replaces the SUP set by the SAS rule with EXA. This
                ' rule tests the option 15 key, while the BL/BS rule tests its value.
                If New String() {"EF"}.Contains(o0115?.SignatureKey) Then
                    targetOc.GetPart("00").GetOption("05").SetCurrent("EXA")
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Removes every part 00 option state from the product state for series 1936, 1949 and 1951,
    ''' the part the prepare step writes for them. Other series are left unchanged.
    ''' </summary>
    Public Shared Sub AdaptOrderCodeAfterValidation(serieID As Integer, ByRef targetOCState As ProductState)

        Select Case serieID
            Case 1936, 1949, 1951
                targetOCState.Ordercodestate.OptionStates.RemoveAll(Function(s) s.PartKey = "00")
        End Select
    End Sub

End Class
