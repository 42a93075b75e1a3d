' Turns an order code into per-record-type (Satzart) index numbers and then into a name/value
' dictionary for two product variants, reading dimensions from the V110 tables the class holds.
' VDIINDEX_ADLQ and VDIINDEX_ADLR each map one record type to an index. They read part "01"
' options for new-style codes and query text tokens for old ones, and give -1 when nothing
' matches. For record type "700" each builds a string and looks it up by Muetter in the V700 list.
' Vars_ADLR calls VDIINDEX_ADLR once per record type, while Vars_HCF takes stored indexes from
' V110.V800 instead. Both then read numbers from the V730(1) row of the V700 entry chosen by the
' "700" index, so V110 must already hold V700 and V800.
Option Strict Off
Imports CYSADEX.Business.Product
Imports Tools.Interchange.OrderCode
Imports Tools.Interchange
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions
Imports Tools.OrderCode
#If Not NOEPF Then
Imports CYSADEX.Data
Imports CYSADEX.DD
#End If

Partial Public Class VDI_Part05
  Inherits VDI


  ''' <summary>
  ''' Returns the index for one record type of this variant; a Satzart with no Case here (such as
  ''' "360", "460" or "500") returns -1.
  ''' </summary>
  Private Function VDIINDEX_ADLQ(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
    ' -1 is the "no match" result and stays whenever no branch below assigns a value.
    Dim vdiIndex As Integer = -1
    Dim Ordercode1() As String
    Dim mueterAusgabe As String

    Dim newOC As IOrderCode = Nothing

    ' Only new-style codes are cast to OrdercodeAdapter, so newOC stays Nothing for old codes and
    ' is read only inside IsNewOrderCode branches.
    If ordercode.IsNewOrderCode Then newOC = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode

    Ordercode1 = ordercode.Part(eOrderCodePart.Position1).Split("-")

    Select Case Satzart
      Case "160"
        '---- Ö-ALQ -----
        'in INI-Files ist im Mat160 = Q (..LQ) eingetragen --> VDIIND=2
        ' entsprechend ist im GEO-File Q enthalten
        ' ohne Q -->standart Ordercode, muß im OrderCode nicht extra aufgeführt sein
        If ordercode.IsNewOrderCode Then
          ' Option "01" of part "01" equal to "Q" gives 2, and anything else gives 1, so this case
          ' never returns -1.
          vdiIndex = If(newOC.GetPart("01").GetOption("01").CurrentPresentation.Equals("Q"), 2, 1)
        Else
          If ordercode.Query("Q", eOrderCodePart.Undefined) Then
            vdiIndex = 2
          Else
            vdiIndex = 1
          End If
        End If

      Case "200"
        ' Stegteiler oberen
        ' vdiIndex 1=A, 2=AR, 3=AG, 4=C, 5=AH ZH, 6=AK , 7=X (Flextro)
        If ordercode.IsNewOrderCode Then
          Dim VDI200 = newOC.GetPart("01").GetOption("03").CurrentPresentation
          ' Option values not listed here, such as "AK" or "X", leave the index at -1 for
          ' new-style codes.
          Select Case VDI200
            Case "A"
              vdiIndex = 1
            Case "AR"
              vdiIndex = 2
            Case "AG"
              vdiIndex = 3
            Case "C"
              vdiIndex = 4
            Case "ZH", "AH"
              vdiIndex = 5
          End Select
        Else

          ' The checks are independent Ifs, so the last matching one wins: a code matching both
          ' "A" and "AK" ends with 6. The first four look only in Position1, while "AK" and "X"
          ' search the whole code.
          If ordercode.Query("A", eOrderCodePart.Position1) Then vdiIndex = 1
          If ordercode.Query("AR", eOrderCodePart.Position1) Then vdiIndex = 2
          If ordercode.Query("AG", eOrderCodePart.Position1) Then vdiIndex = 3
          If ordercode.Query("C", eOrderCodePart.Position1) Then vdiIndex = 4
          If ordercode.Query("AK", eOrderCodePart.Undefined) Then vdiIndex = 6
          If ordercode.Query("X", eOrderCodePart.Undefined) Then vdiIndex = 7
        End If


      Case "250"
        ' Flachstringer oberer
        If Not ordercode.IsNewOrderCode Then
          ' For old codes every path ends at 5, and new-style codes keep -1.
          If ordercode.Query("A", eOrderCodePart.Undefined) Then vdiIndex = 5
          If ordercode.Query("AK", eOrderCodePart.Undefined) Then vdiIndex = 5
          vdiIndex = 5
        End If

      Case "260"
        ' Flachstringer oberer
        ' vdiIndex 1=A Flachstringer

        If ordercode.IsNewOrderCode Then
          ' "A", "AR", "AG" and "C" collapse to 1, "ZH"/"AH" give 2, and the check after the
          ' Select also lifts "AK" to 2. Any other value, such as "X", stays -1.
          Dim VDI260 = newOC.GetPart("01").GetOption("03").CurrentPresentation
          Select Case VDI260
            Case "A"
              vdiIndex = 1
            Case "AR"
              vdiIndex = 1
            Case "AG"
              vdiIndex = 1
            Case "C"
              vdiIndex = 1
            Case "ZH", "AH"
              vdiIndex = 2
          End Select
          ' Auswertung bei  Eckschutze Kolben = AK
          If newOC.GetPart("01").GetOption("03").CurrentPresentation.Equals("AK") Then vdiIndex = 2
        Else
          ' Old codes default to 1. "AK" gives 2 and "X" gives 3, and because the checks run in
          ' order, "X" wins when both match.
          vdiIndex = 1
          If ordercode.Query("AK", eOrderCodePart.Undefined) Then vdiIndex = 2
          If ordercode.Query("X", eOrderCodePart.Undefined) Then vdiIndex = 3
        End If


      Case "300"
        ' Stegteiler unterere

        If ordercode.IsNewOrderCode Then
          Dim VDI300 = newOC.GetPart("01").GetOption("03").CurrentPresentation
          Select Case VDI300
            Case "A"
              vdiIndex = 1
            Case "AR"
              vdiIndex = 1
            Case "AG"
              vdiIndex = 1
            Case "C"
              vdiIndex = 1
            Case "ZH", "AH"
              vdiIndex = 2
          End Select
          ' Same mapping as record type "260": "AK" gives 2, and unlisted values stay -1.
          If newOC.GetPart("01").GetOption("03").CurrentPresentation.Equals("AK") Then vdiIndex = 2

        Else
          ' Defaults to 1, then "AK" gives 2 and "X" overrides to 3.
          vdiIndex = 1
          If ordercode.Query("AK", eOrderCodePart.Undefined) Then vdiIndex = 2
          If ordercode.Query("X", eOrderCodePart.Undefined) Then vdiIndex = 3
        End If

      Case "350"
        ' Lamellendicke
        ' vdiIndex 1=F Lamellend. 0,40 (Standart), 2=M Lamellend. > 0,40
        If ordercode.IsNewOrderCode Then
          ' Option "04" decides thickness: exactly "M" gives 2, and every other value, including
          ' empty, gives 1.
          Dim VDI350 = newOC.GetPart("01").GetOption("04").CurrentPresentation
          If VDI350 = "M" Then
            vdiIndex = 2
          Else
            vdiIndex = 1
          End If
        Else
          If Not ordercode.Query("M", eOrderCodePart.Undefined) Then vdiIndex = 1
          If ordercode.Query("M", eOrderCodePart.Undefined) Then vdiIndex = 2
        End If

      ' Record types "400" and "450" are constant, and Vars_HCF passes them on as FARBE1 and
      ' FARBE2.
      Case "400"
        vdiIndex = 1
      Case "450"
        vdiIndex = 2

      Case "700"

        Dim boHE As String = ($"{ordercode.Part(eOrderCodePart.Position1)}")
        ' Template for the Muetter lookup: {0} takes a variant suffix and {1} takes Position4 of
        ' the code.
        mueterAusgabe = "DLQ-{0} /{1}"

        If ordercode.IsNewOrderCode Then
          Dim VDI700 = newOC.GetPart("01").GetOption("03").CurrentPresentation
          Select Case VDI700
            Case "A"
              ' For "A", "AR", "AG" and "C" the placeholder is simply removed. Values not listed,
              ' such as "ZH" or "AH", leave the literal "{0}" in the string, so the lookup below
              ' then normally finds nothing.
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case "AR"
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case "AG"
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case "C"
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case "AK"
              mueterAusgabe = mueterAusgabe.Replace("{0}", "_-AK")
            Case "X"
              mueterAusgabe = mueterAusgabe.Replace("{0}", "_-FLEXTRO")

          End Select
        Else
          ' Select Case True takes the first query that is true, in the listed order. So unlike
          ' the If chains above, an earlier token here beats a later one.
          Select Case True
            Case ordercode.Query("A", eOrderCodePart.Undefined)
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case ordercode.Query("AR", eOrderCodePart.Undefined)
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case ordercode.Query("AG", eOrderCodePart.Undefined)
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case ordercode.Query("C", eOrderCodePart.Undefined)
              mueterAusgabe = mueterAusgabe.Replace("{0}", "")
            Case ordercode.Query("AK", eOrderCodePart.Undefined)
              mueterAusgabe = mueterAusgabe.Replace("{0}", "_-AK")
            Case ordercode.Query("X", eOrderCodePart.Undefined)
              mueterAusgabe = mueterAusgabe.Replace("{0}", "_-FLEXTRO")
          End Select
        End If
        ' Example: option "AK" with Position4 "500" gives "DLQ-_-AK /500", which must equal a
        ' Muetter value exactly, including case and spaces.
        mueterAusgabe = mueterAusgabe.Replace("{1}", ordercode.Part(eOrderCodePart.Position4))

        Dim qResult As VDI100.VDI700 = Nothing
        ' V700 is treated as a List(Of VDI100.VDI700). Any then First scans it twice, and the
        ' first entry with an equal Muetter supplies the index.
        If DirectCast(V110.V700, System.Collections.Generic.List(Of VDI100.VDI700)).Any(Function(X) X.Muetter.Equals(mueterAusgabe)) Then
          qResult = DirectCast(V110.V700, System.Collections.Generic.List(Of VDI100.VDI700)).First(Function(X) X.Muetter.Equals(mueterAusgabe))
        End If
        ' The result is the entry's own Index property, not its position in the list. With no
        ' matching entry, -1 is returned.
        If Not qResult.IsNothing Then vdiIndex = qResult.Index
    End Select
    Return vdiIndex
  End Function


  ''' <summary>
  ''' Builds the variable set from indexes already stored in V110.V800 for this code's VDI800 key,
  ''' then adds dimensions taken from the V700 entry at position VDI700.
  ''' </summary>
  Private Function Vars_HCF(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)


    ' Each index is read from the V800 row for ordercode.VDI800, keyed by the eSatzart value;
    ' VDIINDEX_ADLQ is not called here.
    Dim VDI160 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
    Dim VDI200 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
    Dim VDI250 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
    Dim VDI260 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
    Dim VDI300 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
    Dim VDI350 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
    Dim VDI360 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
    Dim VDI400 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
    Dim VDI450 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
    Dim VDI460 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
    Dim VDI500 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
    Dim VDI550 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
    Dim VDI560 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
    Dim VDI700 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
    Dim VDI71001 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
    Dim VDI71002 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71002)


    ' The same fourteen indexes, in the same order, feed both the combined VDIIND string and the
    ' per-type dictionary entries.
    Dim vdiIndex As String = CopyIndexToString(VDI160, VDI200, VDI250, VDI260, VDI300, VDI350, VDI360, VDI400, VDI450, VDI460, VDI500, VDI550, VDI560, VDI700)
    Dim vars As Dictionary(Of String, String) = CopyIndexToDic(VDI160, VDI200, VDI250, VDI260, VDI300, VDI350, VDI360, VDI400, VDI450, VDI460, VDI500, VDI550, VDI560, VDI700)

    ' Dictionary.Add throws on a duplicate key, so none of the keys added in this function may
    ' already be present in what CopyIndexToDic returns.
    vars.Add("VDIIND", vdiIndex)

    ' Geometry is filled only when the record type 300 index is above 1. Otherwise K, H, D, A, P,
    ' H1 and H2 stay 0, and ZL, LIP and ME stay 0.
    Dim Sata300 As Boolean = VDI300 > 1

    Dim H As Double
    Dim H1 As Double
    Dim H2 As Double
    Dim K As Double
    Dim D As Double
    Dim A As Double
    Dim P As Double
    ' S1 comes from column 8 of the first V730 row and is always read; it is output under the key
    ' "Q". CInt throws if the column text is not numeric.
    Dim S1 As Double = CInt(V110.V700(VDI700).V730(1).sArray(8))

    Dim ZL As Integer
    Dim LIP As Integer
    Dim [ME] As Integer

    If Sata300 Then
      ' Columns 3 to 7 of the same V730 row give K, H, D, A and P in that order.
      K = CInt(V110.V700(VDI700).V730(1).sArray(3))
      H = CInt(V110.V700(VDI700).V730(1).sArray(4))
      D = CInt(V110.V700(VDI700).V730(1).sArray(5))
      A = CInt(V110.V700(VDI700).V730(1).sArray(6))
      P = CInt(V110.V700(VDI700).V730(1).sArray(7))

      ' With record type 300 at index 3, a K of 567 is replaced by 590 before K is used for P.
      If VDI300 = 3 Then
        If K = 567 Then K = 590
      End If


      ' CInt rounds halves to even, so D = 125 gives 62.5, which rounds to 62, and H2 = 127.
      H2 = CInt(D / 2) + 65
      H1 = 3
      ' H1 is 8 only when both the record type 200 and 300 indexes are 2, and 3 otherwise.
      If VDI200 = 2 And VDI300 = 2 Then H1 = 8
      ' Index 1 for record type 200 replaces the table value of P with K times 1.414, rounded. For
      ' example, K = 500 gives P = 707.
      If VDI200 = 1 Then P = CInt(K * 1.414)

      ' ZL, LIP and ME are 0/1 flags: ZL when record type 250 is index 1, LIP when 360 is 2, and
      ' ME when 350 is 2.
      ZL = 0
      If VDI250 = 1 Then ZL = 1

      LIP = 0
      If VDI360 = 2 Then LIP = 1

      [ME] = 0
      If VDI350 = 2 Then [ME] = 1

    End If


    Dim FARBE1 As Integer = VDI400
    Dim FARBE2 As Integer = VDI450

    ' Double.ToString uses the current culture, so any non-integer value would be written with
    ' that culture's decimal separator.
    vars.Add("K", K.ToString)
    vars.Add("H", H.ToString)
    vars.Add("D", D.ToString)
    vars.Add("A", A.ToString)
    vars.Add("P", P.ToString)
    vars.Add("Q", S1.ToString)
    vars.Add("H1", H1.ToString)
    vars.Add("H2", H2.ToString)
    vars.Add("ZL", ZL.ToString)
    vars.Add("LIP", LIP.ToString)
    vars.Add("ME", [ME].ToString)
    vars.Add("FARBE1", FARBE1.ToString)
    vars.Add("FARBE2", FARBE2.ToString)

    Return vars
  End Function

  ''' <summary>
  ''' Builds the variable set for the second variant by computing every index through VDIINDEX_ADLR,
  ''' then copying ten columns of the chosen V700 entry.
  ''' </summary>
  Private Function Vars_ADLR(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

    ' Record types "250", "360", "460", "500", "550" and "560" have no assignment in
    ' VDIINDEX_ADLR, so they always come back as -1.
    Dim VDI160 As Integer = VDIINDEX_ADLR(ordercode, "160")
    Dim VDI200 As Integer = VDIINDEX_ADLR(ordercode, "200")
    Dim VDI250 As Integer = VDIINDEX_ADLR(ordercode, "250")
    Dim VDI260 As Integer = VDIINDEX_ADLR(ordercode, "260")
    Dim VDI300 As Integer = VDIINDEX_ADLR(ordercode, "300")
    Dim VDI350 As Integer = VDIINDEX_ADLR(ordercode, "350")
    Dim VDI360 As Integer = VDIINDEX_ADLR(ordercode, "360")
    Dim VDI400 As Integer = VDIINDEX_ADLR(ordercode, "400")
    Dim VDI450 As Integer = VDIINDEX_ADLR(ordercode, "450")
    Dim VDI460 As Integer = VDIINDEX_ADLR(ordercode, "460")
    Dim VDI500 As Integer = VDIINDEX_ADLR(ordercode, "500")
    Dim VDI550 As Integer = VDIINDEX_ADLR(ordercode, "550")
    Dim VDI560 As Integer = VDIINDEX_ADLR(ordercode, "560")
    Dim VDI700 As Integer = VDIINDEX_ADLR(ordercode, "700")

    Dim B As Double = CInt(V110.V700(VDI700).V730(1).sArray(3))
    Dim D As Integer = CInt(V110.V700(VDI700).V730(1).sArray(4))
    Dim H1 As Integer = CInt(V110.V700(VDI700).V730(1).sArray(5))
    Dim H2 As Integer = CInt(V110.V700(VDI700).V730(1).sArray(6))
    Dim K As Integer = CInt(V110.V700(VDI700).V730(1).sArray(7))
    Dim P As Integer = CInt(V110.V700(VDI700).V730(1).sArray(8))
    Dim R1 As Integer = CInt(V110.V700(VDI700).V730(1).sArray(9))
    Dim R2 As Integer = CInt(V110.V700(VDI700).V730(1).sArray(10))
    Dim I As Integer = CInt(V110.V700(VDI700).V730(1).sArray(11))
    Dim Q As Integer = CInt(V110.V700(VDI700).V730(1).sArray(12))

    Dim FARBE1 As Integer = VDI400
    Dim FARBE2 As Integer = VDI450

    Dim vdiIndex As String = CopyIndexToString(VDI160, VDI200, VDI250, VDI260, VDI300, VDI350, VDI360, VDI400, VDI450, VDI460, VDI500, VDI550, VDI560, VDI700)
    Dim vars As Dictionary(Of String, String) = CopyIndexToDic(VDI160, VDI200, VDI250, VDI260, VDI300, VDI350, VDI360, VDI400, VDI450, VDI460, VDI500, VDI550, VDI560, VDI700)

    vars.Add("B", B.ToString)
    vars.Add("D", D.ToString)
    vars.Add("H1", H1.ToString)
    vars.Add("H2", H2.ToString)
    vars.Add("K", K.ToString)
    vars.Add("P", P.ToString)
    vars.Add("R1", R1.ToString)
    vars.Add("R2", R2.ToString)
    vars.Add("I", I.ToString)
    vars.Add("Q", Q.ToString)

    vars.Add("FARBE1", FARBE1.ToString)
    vars.Add("FARBE2", FARBE2.ToString)
    ' VDIIND is added last here, whereas Vars_HCF adds it before the dimensions; only the key
    ' matters to a Dictionary lookup.
    vars.Add("VDIIND", vdiIndex)

    Return vars
  End Function

  ''' <summary>
  ''' Same shape as VDIINDEX_ADLQ, but with this variant's own token sets and a different "700"
  ''' lookup key.
  ''' </summary>
  Private Function VDIINDEX_ADLR(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
    Dim vdiIndex As Integer = -1
    Dim newOC As IOrderCode = Nothing

    ' newOC is set only for new-style codes, so every newOC use below sits inside an
    ' IsNewOrderCode branch.
    If ordercode.IsNewOrderCode Then newOC = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode

    Select Case Satzart
      Case "160"
        '---- Ö-ALQ -----
        'in INI-Files ist im Mat160 = Q (..LR) eingetragen --> VDIIND=2
        ' entsprechend ist im GEO-File Q enthalten
        ' ohne Q -->standart Ordercode, muß im OrderCode nicht extra aufgeführt sein
        If ordercode.IsNewOrderCode Then
          vdiIndex = If(newOC.GetPart("01").GetOption("01").CurrentPresentation.Equals("Q"), 2, 1)
        Else
          If ordercode.Query("Q", eOrderCodePart.Undefined) Then
            vdiIndex = 2
          Else
            vdiIndex = 1
          End If
        End If

      Case "200" 'Umlenker oberer
        ' vdiIndex 1=A, 2=AR, 3=AG, 4=C, 5=AH ZH, 6=AK
        If ordercode.IsNewOrderCode Then
          ' Values not listed here leave -1.
          Dim VDI200 = newOC.GetPart("01").GetOption("03").CurrentPresentation
          Select Case VDI200
            Case "A"
              vdiIndex = 1
            Case "AR"
              vdiIndex = 2
            Case "AG"
              vdiIndex = 3
            Case "C"
              vdiIndex = 4
            Case "ZH", "AH"
              vdiIndex = 5
          End Select
        Else

          ' Old codes number differently from new ones: "A" 1, "C" 2, "AR" 3, and
          ' "AH"/"ZH"/"AV"/"ZV" 4. The last matching check wins.
          If ordercode.Query("A", eOrderCodePart.Undefined) Then vdiIndex = 1
          If ordercode.Query("C", eOrderCodePart.Undefined) Then vdiIndex = 2
          If ordercode.Query("AR", eOrderCodePart.Undefined) Then vdiIndex = 3
          ' Or evaluates both Query calls even when the first one is true.
          If ordercode.Query("AH", eOrderCodePart.Undefined) Or
             ordercode.Query("ZH", eOrderCodePart.Undefined) Then vdiIndex = 4
          If ordercode.Query("AV", eOrderCodePart.Undefined) Or
             ordercode.Query("ZV", eOrderCodePart.Undefined) Then vdiIndex = 4

        End If

      ' No assignment is made, so record type "250" always yields -1.
      Case "250" ' nicht enthalten bei Alu-Schwinge
        ' Flachstringer oberer

      Case "300"  ' Bremszitze
        If ordercode.IsNewOrderCode Then

          ' "AH"/"ZH" give 2, "AV"/"ZV" give 1, and any other value stays -1.
          Dim VDI300 = newOC.GetPart("01").GetOption("03").CurrentPresentation
          Select Case VDI300
            Case "AH", "ZH"
              vdiIndex = 2
            Case "AV", "ZV"
              vdiIndex = 1
          End Select
        Else

          ' Both checks run, so a code matching "AV" or "ZV" ends at 1 even if "AH" or "ZH" also
          ' matched.
          If ordercode.Query("AH", eOrderCodePart.Undefined) Or
             ordercode.Query("ZH", eOrderCodePart.Undefined) Then vdiIndex = 2
          If ordercode.Query("AV", eOrderCodePart.Undefined) Or
             ordercode.Query("ZV", eOrderCodePart.Undefined) Then vdiIndex = 1

        End If

      Case "350" ' Lamellendicke
        ' vdiIndex 1= F Lamellend. 0,40 (Standart), 2=M Lamellend. > 0,40
        vdiIndex = 1

        ' The default of 1 set above holds for old codes without "M". New codes map "M" and "MN"
        ' to 2.
        If ordercode.IsNewOrderCode Then
          Dim VDI350 = newOC.GetPart("01").GetOption("04").CurrentPresentation
          Select Case VDI350
            Case "M", "MN"
              vdiIndex = 2
            Case Else
              vdiIndex = 1
          End Select
        Else
          If ordercode.Query("M", eOrderCodePart.Undefined) Then vdiIndex = 2
        End If

      Case "400"
        vdiIndex = 1
      Case "450"
        vdiIndex = 2
      Case "700"

        ' Each lowercase "x" in Position1 is spaced out, so "100x200" becomes "100 x 200". An
        ' uppercase "X" is left as is.
        Dim nummer As String = $"{ordercode.Part(eOrderCodePart.Position1)}".Replace("x", " x ")
        Dim qResult As VDI100.VDI700 = Nothing
        ' The spaced string must equal a Muetter value exactly, and the first equal entry wins.
        If DirectCast(V110.V700, System.Collections.Generic.List(Of VDI100.VDI700)).Any(Function(X) X.Muetter.Equals(nummer)) Then
          qResult = DirectCast(V110.V700, System.Collections.Generic.List(Of VDI100.VDI700)).First(Function(X) X.Muetter.Equals(nummer))
        End If
        ' Returns that entry's Index property, or -1 when no Muetter matched.
        If Not qResult.IsNothing Then vdiIndex = qResult.Index
    End Select
    Return vdiIndex
  End Function

End Class
