' Builds name-to-value maps of drawing variables for an order code from a VDI110 record tree, and
' turns record-type strings into record indices. Each Vars_ method first asks its index function
' for the size index ("700") and the sub-record index ("710.01"). It then reads raw fields from
' the V71001 and V730 records under them, derives dimensions from those fields, and overrides some
' values by the return-type index ("200"). All inputs come in as parameters, so the methods share
' no state and can be called in any order.
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports VDI.VDI100
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions


Partial Public Class VDI_Part05
    Inherits VDI

#Region "Funksionen"

    ''' <summary>
    ''' Maps a record-type string to a record index for the F620 variant; a type with no assignment
    ''' in its branch returns -1.
    ''' </summary>
    Private Function VDIINDEX_F620(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim Value As Integer = -1

        Dim Parts As String() = ordercode.Part(eOrderCodePart.PART7_BetaetigungsvarianteHandhabung).Split("-")

        ' The single-pass Do ... Loop While False lets Continue Do exit early: it jumps to the
        ' False condition, so the loop ends and Value keeps -1.
        Do

          Select Case Satzart

            Case "160"

            Case "200"
              Value = 1

            Case "200.01"
              Value = 1

            Case "250"

            Case "260"

            Case "300"

            Case "350"

            Case "360"

            Case "400"
              Value = 1

            Case "450" 'KS
              Value = -1

            Case "460"


            Case "700"

              Dim Nenngroesse As String = String.Format("{0}-{1}", ordercode.Serie, ordercode.Part(eOrderCodePart.PART89_BauhoeheGewichtGroessenabweichungNiederquerschnittNennstromSonderbauformenKundenspezifisch))
              ' The size key joins Serie and the PART89 code with a hyphen, so series S with part
              ' 30 gives "S-30"; the first non-null V700 entry whose Nenngroesse matches supplies
              ' the index.
              Dim V700 = If(V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Nenngroesse = Nenngroesse), V110.V700.First(Function(p) p IsNot Nothing AndAlso Nenngroesse = p.Nenngroesse), Nothing)

              If IsNothing(V700) Then
                Continue Do
              Else
                Value = V700.Index
              End If

            Case "710.01"
              Value = 1

            Case "720"
              ' Looks up the size index through the "700" branch, then returns the Index of the
              ' V720 child at position 1 under that size record.
              Value = V110(VDIINDEX_F620(V110, ordercode, "700")).V720(1).Index

            Case "760"
              Value = 0

            Case "760.01"
              Value = 0

          End Select

          Exit Do

        Loop While False

        Return Value

      End Function

    ''' <summary>
    ''' Reads raw size data for the order code, derives dimensions and return-type settings from it,
    ''' and returns them as strings keyed by variable name.
    ''' </summary>
    Private Function Vars_F656(V110 As VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

      Dim VDIIND_01 As Integer = VDIINDEX_F656(V110, ordercode, "700")
      ' The sub-record index is always 1 here, and the same value selects both the V71001 and the
      ' V730 record below.
      Dim VDIIND_02 As Integer = VDIINDEX_F656(V110, ordercode, "710.01")

      ' CDbl parses with the current culture, so decimal separators in sArray must match it.
      Dim Nennbreite = CDbl(V110(VDIIND_01).V71001(VDIIND_02).sArray(2))
      Dim Randprofil = CDbl(V110(VDIIND_01).V71001(VDIIND_02).sArray(3))
      Dim G1 = CDbl(V110(VDIIND_01).V71001(VDIIND_02).sArray(16))
      Dim M = CDbl(V110(VDIIND_01).V730(VDIIND_02).sArray(3))
      Dim A = CDbl(V110(VDIIND_01).V730(VDIIND_02).sArray(4))
      Dim L1 = CInt(V110(VDIIND_01).V730(VDIIND_02).sArray(5))

      ' Worked example: M = 206 gives L = 165, B = 200, and with G1 = 10 DN = 12.
      Dim L As Double = M - 41
      Dim B As Double = M - 6
      Dim DN As Double = G1 + 2
      Dim U As Double = 0
      Dim I As Double
      Dim L2 As Integer
      Dim I16, I25, I26, I30, I35, I36, I46, I50, I55, I56 As Integer

      ' Only size index 1 gets U = 89; every other size leaves U at 0.
      If VDIIND_01 = 1 Then
        U = 89
      End If

      Dim I20 = VDIINDEX_F656(V110, ordercode, "200")

      If I20 = 1 Or I20 = 2 Then
        ' AA is indexed by the size index, so it only covers sizes 0 to 5; size 3 gives A = 25.
        Dim AA() As Double = {0, 26, 25, 25, 28, 30}
        L1 = 0
        L2 = 0
        A = AA(VDIIND_01)
        I = 0
      End If

      If I20 = 5 Then
        L1 = 100
        L2 = 100
        A = 32
        I = 16
      End If

      If I20 = 6 Then
        L1 = 100
        L2 = 100
        A = 36
        I = 18
      End If

      ' L1 and L2 are Integers, so the quotients are rounded to the nearest whole number, with
      ' ties going to the even number; B = 200 gives L1 = 5 and L2 = round(195 / 13.86 ≈ 14.07) =
      ' 14.
      If I20 = 7 Then

        L1 = B / 40
        L2 = (B - 5) / 13.86
        A = 0
        I = 0

      End If

      ' Both colour indices are fixed at 2 by VDIINDEX_F656 and are passed on unchanged as FARBE1
      ' and FARBE2.
      Dim I40 = VDIINDEX_F656(V110, ordercode, "400")
      Dim I45 = VDIINDEX_F656(V110, ordercode, "450") 'KS
      Dim FARBE1 = I40
      Dim FARBE2 = I45

      ' Each slot shows a positive index as three zero-padded digits and anything else as ???; I20
      ' = 5 fills the second slot with 005.
      Dim VDIIND = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                  If(I16 > 0, I16.ToString("000"), "???"),
                                  If(I20 > 0, I20.ToString("000"), "???"),
                                  If(I25 > 0, I25.ToString("000"), "???"),
                                  If(I26 > 0, I26.ToString("000"), "???"),
                                  If(I30 > 0, I30.ToString("000"), "???"),
                                  If(I35 > 0, I35.ToString("000"), "???"),
                                  If(I36 > 0, I36.ToString("000"), "???"))

      ' Some keys differ from the variable names: J holds Nennbreite, G1 holds Randprofil, D holds
      ' G1, and I70 holds the size index; Double values are formatted with the current culture.
      Return New Dictionary(Of String, String) From {
        {"M", M.ToString},
        {"J", Nennbreite.ToString},
        {"L", L.ToString},
        {"U", U.ToString},
        {"G1", Randprofil.ToString},
        {"D", G1.ToString},
        {"DN", DN.ToString},
        {"B", B.ToString},
        {"A", A.ToString},
        {"I", I.ToString},
        {"L1", L1.ToString},
        {"L2", L2.ToString},
        {"FARBE1", FARBE1.ToString},
        {"FARBE2", FARBE2.ToString},
        {"I16", I16.ToString},
        {"I20", I20.ToString},
        {"I25", I25.ToString},
        {"I26", I26.ToString},
        {"I30", I30.ToString},
        {"I35", I35.ToString},
        {"I40", I40.ToString},
        {"I45", I45.ToString},
        {"I46", I46.ToString},
        {"I50", I50.ToString},
        {"I55", I55.ToString},
        {"I56", I56.ToString},
        {"I70", VDIIND_01.ToString},
        {"VDIIND", VDIIND}
      }

    End Function

    ''' <summary>
    ''' Record-type lookup used by Vars_F656; unlisted or empty branches return -1.
    ''' </summary>
    Private Function VDIINDEX_F656(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer

      Dim Value As Integer = -1

      Do

        Select Case Satzart

          Case "160"

          Case "200"
            ' Array.IndexOf gives the letter's position, with "" at 0, "A" at 1 and "L" at 7; a
            ' code not in the table yields -1.
            Value = Array.IndexOf(New String() {"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.PART37_Rueckstellart))

          Case "250"

          Case "260"

          Case "300"

          Case "350"

          Case "360"

          Case "400"
            Value = 2

          Case "450"
            Value = 2

          Case "460"


          Case "700"

            Dim Nenngroesse As String = String.Format("{0}-{1}", ordercode.Serie, ordercode.Part(eOrderCodePart.PART89_BauhoeheGewichtGroessenabweichungNiederquerschnittNennstromSonderbauformenKundenspezifisch))
            Dim V700 = If(V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Nenngroesse = Nenngroesse), V110.V700.First(Function(p) p IsNot Nothing AndAlso Nenngroesse = p.Nenngroesse), Nothing)

            If IsNothing(V700) Then
              ' No matching size record leaves the result at -1.
              Continue Do
            Else
              Value = V700.Index
            End If

          Case "710.01"
            Value = 1

        End Select

        Exit Do

      Loop While False

      Return Value

    End Function

    ''' <summary>
    ''' Same derivation as Vars_F656, but all its indices come from VDIINDEX_F655.
    ''' </summary>
    Private Function Vars_F655(V110 As VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

      Dim VDIIND_01 As Integer = VDIINDEX_F655(V110, ordercode, "700")
      Dim VDIIND_02 As Integer = VDIINDEX_F655(V110, ordercode, "710.01")

      ' Unlike Vars_F656, each field goes through CInt first, so fractional inputs are rounded to
      ' whole numbers, with ties to even, before they are stored as Double; "12.5" becomes 12.
      Dim Nennbreite As Double = CInt(V110(VDIIND_01).V71001(VDIIND_02).sArray(2))
      Dim Randprofil As Double = CInt(V110(VDIIND_01).V71001(VDIIND_02).sArray(3))
      Dim G1 As Double = CInt(V110(VDIIND_01).V71001(VDIIND_02).sArray(16))
      Dim M As Double = CInt(V110(VDIIND_01).V730(VDIIND_02).sArray(3))
      Dim A As Double = CInt(V110(VDIIND_01).V730(VDIIND_02).sArray(4))
      Dim L1 = CInt(V110(VDIIND_01).V730(VDIIND_02).sArray(5))

      Dim L As Double = M - 41
      Dim B As Double = M - 6
      Dim DN As Double = G1 + 2
      Dim U As Double = 0
      Dim I As Double
      Dim L2 As Integer
      Dim I16, I25, I26, I30, I35, I36, I46, I50, I55, I56 As Integer

      If VDIIND_01 = 1 Then
        U = 89
      End If

      ' The override branches below rely on VDIINDEX_F655 using the same return-type numbering
      ' that these branches expect.
      Dim I20 = VDIINDEX_F655(V110, ordercode, "200")

      If I20 = 1 Or I20 = 2 Then
        Dim AA() As Double = {0, 26, 25, 25, 28, 30}
        L1 = 0
        L2 = 0
        A = AA(VDIIND_01)
        I = 0
      End If

      If I20 = 5 Then
        L1 = 100
        L2 = 100
        A = 32
        I = 16
      End If

      If I20 = 6 Then
        L1 = 100
        L2 = 100
        A = 36
        I = 18
      End If

      If I20 = 7 Then

        ' With M = 126, B = 120, so L1 = 3 and L2 = round(115 / 13.86 ≈ 8.30) = 8.
        L1 = B / 40
        L2 = (B - 5) / 13.86
        A = 0
        I = 0

      End If

      Dim I40 = VDIINDEX_F655(V110, ordercode, "400")
      Dim I45 = VDIINDEX_F655(V110, ordercode, "450") 'KS
      Dim FARBE1 = I40
      Dim FARBE2 = I45

      ' Built the same way as in Vars_F656; non-positive indices show as ???.
      Dim VDIIND = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                If(I16 > 0, I16.ToString("000"), "???"),
                                If(I20 > 0, I20.ToString("000"), "???"),
                                If(I25 > 0, I25.ToString("000"), "???"),
                                If(I26 > 0, I26.ToString("000"), "???"),
                                If(I30 > 0, I30.ToString("000"), "???"),
                                If(I35 > 0, I35.ToString("000"), "???"),
                                If(I36 > 0, I36.ToString("000"), "???"))

      ' The key set and key-to-variable mapping match Vars_F656, so consumers can read both
      ' results the same way.
      Return New Dictionary(Of String, String) From {
        {"M", M.ToString},
        {"J", Nennbreite.ToString},
        {"L", L.ToString},
        {"U", U.ToString},
        {"G1", Randprofil.ToString},
        {"D", G1.ToString},
        {"DN", DN.ToString},
        {"B", B.ToString},
        {"A", A.ToString},
        {"I", I.ToString},
        {"L1", L1.ToString},
        {"L2", L2.ToString},
        {"FARBE1", FARBE1.ToString},
        {"FARBE2", FARBE2.ToString},
        {"I16", I16.ToString},
        {"I20", I20.ToString},
        {"I25", I25.ToString},
        {"I26", I26.ToString},
        {"I30", I30.ToString},
        {"I35", I35.ToString},
        {"I40", I40.ToString},
        {"I45", I45.ToString},
        {"I46", I46.ToString},
        {"I50", I50.ToString},
        {"I55", I55.ToString},
        {"I56", I56.ToString},
        {"I70", VDIIND_01.ToString},
        {"VDIIND", VDIIND}
      }

    End Function

#End Region

  End Class
