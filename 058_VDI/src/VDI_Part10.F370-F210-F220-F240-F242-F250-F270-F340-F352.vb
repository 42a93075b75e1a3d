' Part of VDI_Part10 that turns an order code into the name-to-value variables used for folding
' partition records. VDIINDEX_F370 maps order code options to a record index for record types
' "160", "500" and "700". For type "700" it searches the V700 entries for a matching width, height
' and depth. Each Vars_F… builder first gets record index I70 from its product's own VDIINDEX
' lookup, since I70 picks the V110 record whose fields 2 to 4 give the dimensions. It then returns
' those dimensions, the index variables and a combined VDIIND string as a string dictionary.
' Nothing is shared between calls except the V110 passed in, so the builders can run in any order.
Imports CYSADEX_PG = CYSADEX.ProductGroup
Imports CYSADEX.Core.Extensions
Imports VDI.VDI100
Imports Tools.Interchange.OrderCode
Imports System.Drawing
Imports Tools.Miscellaneous
Imports CYSADEX.Core
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.CrossPlatform
Imports Tools.Interchange

Partial Public Class VDI_Part10
  Inherits VDI

#Region "Temp Functions"

#Region "Folding Partition"

  ''' <summary>
  ''' Returns -1 when the record type is not handled or no option value matches. Callers must
  ''' therefore treat values below 1 as "no record".
  ''' </summary>
  Private Function VDIINDEX_F370(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
    Dim Index As Integer = -1
    Dim OC As String() = ordercode.Part(eOrderCodePart.NumberText).Split("-")
    Select Case Satzart
      Case "160"
        ' For type "160" only Option5 counts: "0" gives 1 and "1" gives 2.
        Select Case ordercode.Part(eOrderCodePart.Option5)
          Case "0"
            Index = 1
          Case "1"
            Index = 2
        End Select
      Case "500"
        ' For type "500" Option6 "0" always gives 1. Option6 "1" to "6" combined with Option7 "1"
        ' to "4" gives 4 × (Option6 − 1) + Option7 + 1. For example, Option6 "3" and Option7 "2"
        ' give 4 × 2 + 2 + 1 = 11. An Option7 outside "1" to "4" leaves the -1.
        Select Case ordercode.Part(eOrderCodePart.Option6)
          Case "0"
            Index = 1
          Case "1"
            If ordercode.Part(eOrderCodePart.Option7) = "1" Then
              Index = 2
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "2" Then
              Index = 3
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "3" Then
              Index = 4
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "4" Then
              Index = 5
            End If
          Case "2"
            If ordercode.Part(eOrderCodePart.Option7) = "1" Then
              Index = 6
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "2" Then
              Index = 7
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "3" Then
              Index = 8
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "4" Then
              Index = 9
            End If
          Case "3"
            If ordercode.Part(eOrderCodePart.Option7) = "1" Then
              Index = 10
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "2" Then
              Index = 11
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "3" Then
              Index = 12
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "4" Then
              Index = 13
            End If
          Case "4"
            If ordercode.Part(eOrderCodePart.Option7) = "1" Then
              Index = 14
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "2" Then
              Index = 15
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "3" Then
              Index = 16
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "4" Then
              Index = 17
            End If
          Case "5"
            If ordercode.Part(eOrderCodePart.Option7) = "1" Then
              Index = 18
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "2" Then
              Index = 19
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "3" Then
              Index = 20
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "4" Then
              Index = 21
            End If
          Case "6"
            If ordercode.Part(eOrderCodePart.Option7) = "1" Then
              Index = 22
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "2" Then
              Index = 23
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "3" Then
              Index = 24
            End If
            If ordercode.Part(eOrderCodePart.Option7) = "4" Then
              Index = 25
            End If
        End Select
      Case "700"
        ' Width and height are scaled by 1000 and stored as whole numbers so they can be compared
        ' as text with the V700 dimensions. For example, a width of 0.405 becomes 405.
        Dim BG As Integer = ordercode.Width * 1000
        Dim HG As Integer = ordercode.Height * 1000
        Dim TG As String = String.Empty
        ' Option16 picks the depth text. A or C gives "405", B or D gives "710" and E gives "862".
        ' Any other letter leaves it empty, and then only an entry with an empty Dimension3 can
        ' match.
        Select Case ordercode.Part(eOrderCodePart.Option16)
          Case "A", "C"
            TG = "405"
          Case "B", "D"
            TG = "710"
          Case "E"
            TG = "862"
        End Select
        Dim V700 As VDI700 = Nothing
        ' Dimension and Dimension2 are compared through ToString, so they match only when their
        ' text form equals the integer text exactly. When several entries match, the first one in
        ' V700 order wins.
        If V110.V700.Any(Function(itm) itm.Dimension.ToString()=BG.ToString() AndAlso itm.Dimension2.ToString()=HG.ToString() AndAlso itm.Dimension3 = TG) Then
                V700 = V110.V700.First(Function(itm) itm.Dimension.ToString() = BG.ToString() AndAlso itm.Dimension2.ToString() = HG.ToString() AndAlso itm.Dimension3 = TG)
            End If
            ' When no entry matches, V700 stays Nothing and the result stays -1.
            If Not V700.IsNothing Then Index = V700.Index
    End Select
    Return Index
  End Function

  ''' <summary>
  ''' Builds the variables for F210 from the "300", "400" and "700" lookups. BR, HR and TR come from
  ''' fields 2, 3 and 4 of the record chosen by I70.
  ''' </summary>
  Private Function Vars_F210(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    ' Indices that are not assigned below keep the Integer default 0. They appear as "0" in the
    ' dictionary and as "???" in VDIIND.
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    Dim BR, HR, TR As Double

    I30 = VDIINDEX_F210(V110, ordercode, "300")
    I40 = VDIINDEX_F210(V110, ordercode, "400")
    I70 = VDIINDEX_F210(V110, ordercode, "700")

    ' Here the fields go straight into Double, so any fractional part is kept. The other builders
    ' pass them through CInt first, which rounds to a whole number.
    BR = V110(I70).sArray(2)
    HR = V110(I70).sArray(3)
    TR = V110(I70).sArray(4)
    ' VDIIND joins I16, I20, I25, I26, I30, I35 and I36 with slashes. Each index is written as
    ' three digits, or as "???" when it is 0 or negative. With only I30 = 5, the result is
    ' "???/???/???/???/005/???/???". I40 and I70 never appear in it.
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    Return New Dictionary(Of String, String) From {
      {"BR", BR.ToString},
      {"HR", HR.ToString},
      {"TR", TR.ToString},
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
      {"I70", I70.ToString},
      {"VDIIND", Ind}
    }
  End Function
  ''' <summary>
  ''' Same shape as Vars_F210, but it uses the F220 lookups for "300", "400" and "700".
  ''' </summary>
  Private Function Vars_F220(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    Dim BR, HR, TR As Double

    I30 = VDIINDEX_F220(V110, ordercode, "300")
    I40 = VDIINDEX_F220(V110, ordercode, "400")
    I70 = VDIINDEX_F220(V110, ordercode, "700")

    ' CInt rounds to the nearest whole number, with halves going to the even number (2.5 becomes
    ' 2). The Double values therefore never carry a fraction, and ToString writes them without
    ' decimals.
    BR = CInt(V110(I70).sArray(2))
    HR = CInt(V110(I70).sArray(3))
    TR = CInt(V110(I70).sArray(4))
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    Return New Dictionary(Of String, String) From {
      {"BR", BR.ToString},
      {"HR", HR.ToString},
      {"TR", TR.ToString},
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
      {"I70", I70.ToString},
      {"VDIIND", Ind}
    }
  End Function
  ''' <summary>
  ''' Uses the F240 lookup for "300" and "700" only. I40 stays 0 here, unlike in F210 and F220.
  ''' </summary>
  Private Function Vars_F240(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    Dim BR, HR, TR As Double

    I30 = VDIINDEX_F240(V110, ordercode, "300")
    I70 = VDIINDEX_F240(V110, ordercode, "700")

    BR = CInt(V110(I70).sArray(2))
    HR = CInt(V110(I70).sArray(3))
    TR = CInt(V110(I70).sArray(4))
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    Return New Dictionary(Of String, String) From {
      {"BR", BR.ToString},
      {"HR", HR.ToString},
      {"TR", TR.ToString},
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
      {"I70", I70.ToString},
      {"VDIIND", Ind}
    }
  End Function
  ''' <summary>
  ''' Calls the F240 lookups, not an F242 one, so for the same inputs it returns the same dictionary
  ''' as Vars_F240.
  ''' </summary>
  Private Function Vars_F242(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    Dim BR, HR, TR As Double

    I30 = VDIINDEX_F240(V110, ordercode, "300")
    I70 = VDIINDEX_F240(V110, ordercode, "700")

    BR = CInt(V110(I70).sArray(2))
    HR = CInt(V110(I70).sArray(3))
    TR = CInt(V110(I70).sArray(4))
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    Return New Dictionary(Of String, String) From {
      {"BR", BR.ToString},
      {"HR", HR.ToString},
      {"TR", TR.ToString},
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
      {"I70", I70.ToString},
      {"VDIIND", Ind}
    }
  End Function
  ''' <summary>
  ''' Uses the F250 lookup for "300" and "700". I30 is the only index that can fill a VDIIND slot.
  ''' </summary>
  Private Function Vars_F250(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    Dim BR, HR, TR As Double

    I30 = VDIINDEX_F250(V110, ordercode, "300")
    I70 = VDIINDEX_F250(V110, ordercode, "700")

    BR = CInt(V110(I70).sArray(2))
    HR = CInt(V110(I70).sArray(3))
    TR = CInt(V110(I70).sArray(4))
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    Return New Dictionary(Of String, String) From {
      {"BR", BR.ToString},
      {"HR", HR.ToString},
      {"TR", TR.ToString},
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
      {"I70", I70.ToString},
      {"VDIIND", Ind}
    }
  End Function
  ''' <summary>
  ''' Only I70 is looked up. Every VDIIND slot is therefore "???" and every other index is "0".
  ''' </summary>
  Private Function Vars_F270(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    Dim BR, HR, TR As Double

    I70 = VDIINDEX_F270(V110, ordercode, "700")

    BR = CInt(V110(I70).sArray(2))
    HR = CInt(V110(I70).sArray(3))
    TR = CInt(V110(I70).sArray(4))
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    Return New Dictionary(Of String, String) From {
      {"BR", BR.ToString},
      {"HR", HR.ToString},
      {"TR", TR.ToString},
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
      {"I70", I70.ToString},
      {"VDIIND", Ind}
    }
  End Function
  ''' <summary>
  ''' Derives the F340 counts and flags from the grid width BG and height HG of the record chosen by
  ''' I70. It also derives a door sign from Option3.
  ''' </summary>
  Private Function Vars_F340(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    Dim BG, HG, TG, TUER As Double
    Dim ANZN305, ANZN610, ANZUE305, ANZUE610, ANZN2, ANZN3, ANZN4, ANZN5 As Integer
    ' Only elements 15 and 16 are used. Both start as "H" and switch to "G" for the larger sizes
    ' below.
    Dim TR(16) As String
    TR(15) = "H"
    TR(16) = "H"
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    If ordercode.Part(eOrderCodePart.Option3) = "0" Then
      I16 = 0 'Rechts
    Else
      I16 = 1 'Links
    End If
    ' This second test decides I16 regardless of the first one: Option3 "L" gives 0 and any other
    ' value gives 2.
    If ordercode.Part(eOrderCodePart.Option3) = "L" Then
      I16 = 0 'Schwungrichtung links
    Else
      I16 = 2 'Schwungrichtung rechts
    End If

    I70 = VDIINDEX_F340(V110, ordercode, "700")
    BG = CInt(V110(I70).sArray(2))
    HG = CInt(V110(I70).sArray(3))
    TG = CInt(V110(I70).sArray(4))
    ' TUER is -1 when I16 is 2 and 1 otherwise. It carries the side as a sign.
    TUER = 1
    If I16 = 2 Then
      TUER = -1
    End If

    ANZN2 = 0
    ANZN3 = 0
    ANZN4 = 0
    ANZN5 = 0
    ANZN305 = 0
    ' ANZN305 is 1 only for the exact widths 405, 1015, 1630 and 2245. A width between these
    ' listed values gets 0.
    If BG = 405 Or BG = 1015 Or BG = 1630 Or BG = 2245 Then ANZN305 = 1
    ANZUE305 = 0
    ' ANZUE305 uses the same list as ANZN305, but without 405, and applies it to the height.
    If HG = 1015 Or HG = 1630 Or HG = 2245 Then ANZUE305 = 1
    ANZUE610 = 0
    ' The height thresholds step by 615 from 710, so ANZUE610 counts from 0 to 4. For example, HG
    ' 1500 passes 710 and 1325 and gets 2.
    If HG >= 710 Then ANZUE610 = 1
    If HG >= 1325 Then ANZUE610 = 2
    If HG >= 1940 Then ANZUE610 = 3
    If HG >= 2555 Then ANZUE610 = 4
    ANZN610 = 0
    ' ANZN610 follows the same width thresholds. ANZN2, ANZN3 and ANZN4 are set as flags that add
    ' up as the width grows. For example, BG 2000 gives ANZN610 = 3, ANZN2 = 1, ANZN3 = 1 and
    ' ANZN4 = 0. ANZN5 is never raised.
    If BG >= 710 Then ANZN610 = 1
    If BG >= 1325 Then
      ANZN610 = 2
      ANZN2 = 1
    End If
    If BG >= 1940 Then
      ANZN610 = 3
      ANZN3 = 1
    End If
    If BG >= 2555 Then
      ANZN610 = 4
      ANZN4 = 1
    End If


    ' From 1015 upward the width and height flags switch to "G". For example, BG 1015 gives TR15
    ' "G", while HG 710 keeps TR16 "H".
    If BG >= 1015 Then
      TR(15) = "G"
    End If
    If HG >= 1015 Then
      TR(16) = "G"
    End If


    ' I16 is the only index set here. It shows as "002" for a non-"L" Option3, but as "???" for
    ' "L" because 0 fails the > 0 test.
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    ' Unlike the other builders, F340 returns BG and HG under their own names. It adds the derived
    ' counts and the TR15 and TR16 flags, and it emits no depth value.
    Return New Dictionary(Of String, String) From {
      {"BG", BG.ToString},
      {"HG", HG.ToString},
      {"TUER", TUER.ToString},
      {"ANZN305", ANZN305.ToString},
      {"ANZN610", ANZN610.ToString},
      {"ANZUE305", ANZUE305.ToString},
      {"ANZUE610", ANZUE610.ToString},
      {"ANZN2", ANZN2.ToString},
      {"ANZN3", ANZN3.ToString},
      {"ANZN4", ANZN4.ToString},
      {"ANZN5", ANZN5.ToString},
      {"TR15", TR(15)},
      {"TR16", TR(16)},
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
      {"I70", I70.ToString},
      {"VDIIND", Ind}
    }
  End Function

  ''' <summary>
  ''' Like the F2xx builders, but it returns the dimensions as BG, HG and TG. It fills the
  ''' dictionary with Add calls.
  ''' </summary>
  Private Function Vars_F352(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
    Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, I70 As Integer
    Dim BG, HG, TG As Double
    Dim Vars = New Dictionary(Of String, String)

    I70 = VDIINDEX_F352(V110, ordercode, "700")

    BG = CInt(V110(I70).sArray(2))
    HG = CInt(V110(I70).sArray(3))
    TG = CInt(V110(I70).sArray(4))
    Dim Ind As String = $"{If(I16 > 0, I16.ToString("000"), "???")}/{If(I20 > 0, I20.ToString("000"), "???")}/{If(I25 > 0, I25.ToString("000"), "???")}/{If(I26 > 0, I26.ToString("000"), "???")}/{If(I30 > 0, I30.ToString("000"), "???")}/{If(I35 > 0, I35.ToString("000"), "???")}/{If(I36 > 0, I36.ToString("000"), "???")}"

    ' Add throws on a duplicate key, so each name below must stay unique.
    Vars.Add("BG", BG.ToString)
    Vars.Add("HG", HG.ToString)
    Vars.Add("TG", TG.ToString)
    Vars.Add("I16", I16.ToString)
    Vars.Add("I20", I20.ToString)
    Vars.Add("I25", I25.ToString)
    Vars.Add("I26", I26.ToString)
    Vars.Add("I30", I30.ToString)
    Vars.Add("I35", I35.ToString)
    Vars.Add("I40", I40.ToString)
    Vars.Add("I45", I45.ToString)
    Vars.Add("I46", I46.ToString)
    Vars.Add("I50", I50.ToString)
    Vars.Add("I55", I55.ToString)
    Vars.Add("I56", I56.ToString)
    Vars.Add("I70", I70.ToString)
    Vars.Add("VDIIND", Ind)

    Return Vars
  End Function
#End Region

#End Region

End Class
