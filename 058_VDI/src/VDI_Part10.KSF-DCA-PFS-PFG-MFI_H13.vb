' Builds a dictionary of string variables for several article families from a VDI110 record set
' and an order code. Each Vars_ method first calls its matching VDIINDEX_ function, which turns a
' record type string (Satzart) into a record index, or -1 when nothing matches or the type has no
' rule. The Vars_ method then reads dimension fields from that record's sArray and gets base
' entries from CopyIndexToDic. It adds its own keys and VDIIND, the string from CopyIndexToString
' for the same indices. Every lookup DirectCasts the order code to OrdercodeAdapter, so any other
' IOrdercodeBase implementation throws InvalidCastException.
Imports VDI100
Imports Tools
Imports Tools.Interchange.OrderCode
Imports System
Imports System.Linq
Imports CYSADEX.Core.Extensions
Imports Tools.OrderCode

Partial Public Class VDI_Part10
    Inherits VDI

    ''' <summary>
    ''' Collects BG, HG and TG from the "700" record that matches the order code's first part, plus
    ''' the shared index entries and VDIIND.
    ''' </summary>
    Private Function Vars_KSF(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim VerbIndex As Integer
        Dim VDIIND As String
        VerbIndex = VDIINDEX_KSF(V110, ordercode, "700")
        ' Of the fourteen positional index arguments, only the last one is set; the same arguments
        ' go to CopyIndexToDic below, so VDIIND and the dictionary refer to the same record.
        VDIIND = CopyIndexToString(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex)
        Dim BG, HG, TG As Double
        ' CInt rounds the field to a whole number before it is stored in the Double, so for
        ' example a field of "1200" is added below as "1200" with no fraction.
        BG = CInt(V110(VerbIndex).sArray(2))
        HG = CInt(V110(VerbIndex).sArray(3))
        TG = CInt(V110(VerbIndex).sArray(4))

        Dim VARS As Dictionary(Of String, String)
        VARS = CopyIndexToDic(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex)

        ' Dictionary.Add throws ArgumentException if CopyIndexToDic has already put one of these
        ' keys in the dictionary.
        VARS.Add("BG", BG.ToString)
        VARS.Add("HG", HG.ToString)
        VARS.Add("TG", TG.ToString)
        VARS.Add("VDIIND", VDIIND)
        Vars_KSF = VARS
    End Function
    ''' <summary>
    ''' The Do…Loop runs only once and acts as a block that Exit Do can leave early. The result
    ''' starts at -1, and the record types with empty Case bodies, like any type not listed, keep
    ''' that -1.
    ''' </summary>
    Private Function VDIINDEX_KSF(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_KSF = -1
        Do
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    ' Splits the first order-code part at "x" and compares iArray(1) with segment
                    ' 0 and iArray(2) with segment 2, skipping segment 1. For a presentation such
                    ' as "600x1200x150" the match needs 600 and 150. FirstOrDefault yields Nothing
                    ' when no record fits.
                    Dim Item700 = (From x In V110.V700 Where _
                         x.Part1.iArray(1) = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x")(0) _
                         AndAlso x.Part1.iArray(2) = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x")(2)).FirstOrDefault

                    ' With no match the function returns the initial -1.
                    If IsNothing(Item700) Then Exit Do

                    VDIINDEX_KSF = Item700.Index

                Case "710.01"
                    ' These record types get fixed indices that do not depend on the order code.
                    VDIINDEX_KSF = 1

                Case "720"
                    ' Recursively resolves the "700" record first, then returns the Index of entry
                    ' 1 in that record's V720 collection.
                    VDIINDEX_KSF = V110(VDIINDEX_KSF(V110, ordercode, "700")).V720(1).Index

                Case "760"
                    VDIINDEX_KSF = 0
                Case "760.01"
                    VDIINDEX_KSF = 0

            End Select


            Exit Do
        Loop
    End Function
    ''' <summary>
    ''' Uses two lookups: the "160" index, which encodes the hinge side, and the "700" index for the
    ''' dimensions. From these it derives TUER and the piece counts that depend on the height and
    ''' width thresholds.
    ''' </summary>
    Private Function Vars_DCA(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim VerbIndex As Integer
        Dim VDIIND As String
        ' Gives 1 for order-code part 2 "R", 2 for "L" and -1 for anything else.
        VerbIndex = VDIINDEX_DCA(V110, ordercode, "160")
        Dim VerbIndex700 As Integer
        VerbIndex700 = VDIINDEX_DCA(V110, ordercode, "700")
        ' The "160" index goes in the first argument position and the "700" index in the last.
        VDIIND = CopyIndexToString(VerbIndex, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex700)

        Dim BG, HG, TUER As Double
        Dim ANZN305, ANZN610, ANZUE305, ANZUE610, ANZN2, ANZN3, ANZN4, ANZN5, ANZN6 As Integer
        Dim Bemerkung(16) As String
        Bemerkung(0) = ""
        For i As Integer = 1 To 16
            Bemerkung(i) = "H"
        Next
        ' CDbl keeps any fractional part here, unlike the CInt conversions in the other methods.
        BG = CDbl(V110(VerbIndex700).sArray(2))
        HG = CDbl(V110(VerbIndex700).sArray(3))
        ' TUER is 1 by default and -1 only when the "160" lookup gave 2, the "L" case.
        TUER = 1
        If VerbIndex = 2 Then
            TUER = -1
        End If

        ' ANZN305, ANZUE305, ANZN5 and ANZN6 are never changed below, so they are always added as
        ' "0".
        ANZN2 = 0 : ANZN3 = 0 : ANZN4 = 0 : ANZN5 = 0 : ANZN6 = 0 : ANZN305 = 0
        ANZUE305 = 0 : ANZUE610 = 0

        ' The thresholds rise in steps of 624 and are tested in ascending order, each one
        ' overwriting the count before it. HG = 1500 passes 804 and 1428, so ANZUE610 = 2, and HG
        ' below 804 leaves 0. Reversing the order would leave the smallest count that applies.
        If HG >= 804 Then
            ANZUE610 = 1
        End If
        If HG >= 1428 Then
            ANZUE610 = 2
            Bemerkung(16) = "G"
        End If
        If HG >= 2052 Then
            ANZUE610 = 3
            Bemerkung(12) = "G"
        End If
        If HG >= 2676 Then
            ANZUE610 = 4

        End If


        ANZN610 = 0
        ' Same ladder for the width. The ANZN2/3/4 flags are cumulative, not exclusive: BG = 2100
        ' gives ANZN610 = 3, ANZN2 = 1, ANZN3 = 1 and ANZN4 = 0.
        If BG >= 804 Then
            ANZN610 = 1
        End If
        If BG >= 1428 Then
            ANZN610 = 2
            ANZN2 = 1
            Bemerkung(15) = "G"
        End If
        If BG >= 2052 Then
            ANZN610 = 3
            ANZN3 = 1
        End If
        If BG >= 2676 Then
            ANZN610 = 4
            ANZN4 = 1
        End If



        Dim VARS As Dictionary(Of String, String)
        VARS = CopyIndexToDic(VerbIndex, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex700)

        VARS.Add("BG", BG.ToString)
        VARS.Add("HG", HG.ToString)
        VARS.Add("TUER", TUER.ToString)
        VARS.Add("ANZN305", ANZN305.ToString)
        VARS.Add("ANZN610", ANZN610.ToString)
        VARS.Add("ANZUE305", ANZUE305.ToString)
        VARS.Add("ANZUE610", ANZUE610.ToString)
        VARS.Add("ANZN2", ANZN2.ToString)
        VARS.Add("ANZN3", ANZN3.ToString)
        VARS.Add("ANZN4", ANZN4.ToString)
        VARS.Add("ANZN5", ANZN5.ToString)
        VARS.Add("ANZN6", ANZN6.ToString)
        VARS.Add("VDIIND", VDIIND)

        Vars_DCA = VARS
    End Function
    ''' <summary>
    ''' Resolves "160" from the hinge letter and "700" through an Item700Selector. Every other type
    ''' returns -1.
    ''' </summary>
    Private Function VDIINDEX_DCA(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_DCA = -1
        Do
            Select Case Satzart
                Case "160"
                    Select Case DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(2).CurrentPresentation
                        Case "R"
                            VDIINDEX_DCA = 1
                        Case "L"
                            VDIINDEX_DCA = 2

                    End Select
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"

                    ' Width comes from segment 0 and height from segment 1 of the first part.
                    ' TBKennzeichen is a fixed literal, and the matching rule itself lives in
                    ' Item700Selector.Match.
                    Dim l As New Item700Selector()
                    l.Breite = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x")(0)
                    l.Hoehe = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x")(1)
                    l.TBKennzeichen = "697.5"

                    Dim Item700 As VDI700
                    Item700 = Nothing
                    ' Any guards First, which would throw InvalidOperationException on an empty
                    ' match. The predicate is therefore evaluated on two passes over V700.
                    If V110.V700.Any(AddressOf l.Match) Then
                        Item700 = V110.V700.First(AddressOf l.Match)

                    End If

                    ' Without a match the result stays -1.
                    If Not IsNothing(Item700) Then
                        VDIINDEX_DCA = Item700.Index
                    End If


            End Select
            Exit Do
        Loop
    End Function
    ''' <summary>
    ''' Reads BF, HF, T and AT from sArray positions 2, 3, 4 and 10 of the matched "700" record. It
    ''' is built the same way as Vars_PFG and differs only in which lookup function it calls.
    ''' </summary>
    Private Function Vars_PFS(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim VerbIndex As Integer
        Dim VDIIND As String
        VerbIndex = VDIINDEX_PFS(V110, ordercode, "700")
        VDIIND = CopyIndexToString(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex)
        Dim BF, HF, T, AT As Double
        BF = CInt(V110(VerbIndex).sArray(2))
        HF = CInt(V110(VerbIndex).sArray(3))
        T = CInt(V110(VerbIndex).sArray(4))
        AT = CInt(V110(VerbIndex).sArray(10))
        Dim VARS As Dictionary(Of String, String)
        VARS = CopyIndexToDic(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex)

        VARS.Add("BF", BF.ToString)
        VARS.Add("HF", HF.ToString)
        VARS.Add("T", T.ToString)
        VARS.Add("AT", AT.ToString)
        VARS.Add("VDIIND", VDIIND)
        Vars_PFS = VARS
    End Function
    ''' <summary>
    ''' Only "700" resolves to a record; "710.01" and all other types return -1.
    ''' </summary>
    Private Function VDIINDEX_PFS(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_PFS = -1
        Do
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"

                    Dim l As New Item700SelectorPG()
                    ' Option 0 of the first part must hold three "x"-separated segments, because
                    ' Split(...)(2) throws IndexOutOfRangeException with fewer. Option 1's whole
                    ' presentation becomes bKennzeichen.
                    l.B = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation.Split("x")(0)
                    l.H = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation.Split("x")(1)
                    l.T = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation.Split("x")(2)
                    l.bKennzeichen = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation


                    Dim Item700 As VDI700
                    Item700 = Nothing
                    If V110.V700.Any(AddressOf l.Match) Then
                        Item700 = V110.V700.First(AddressOf l.Match)

                    End If

                    If Not IsNothing(Item700) Then
                        VDIINDEX_PFS = Item700.Index
                    End If
                    ' Exit Function returns the current value right away, either the matched Index
                    ' or -1.
                    Exit Function
                Case "710.01"
            End Select


            Exit Do
        Loop
    End Function
    ''' <summary>
    ''' Same steps as Vars_PFS, using the PFG lookup.
    ''' </summary>
    Private Function Vars_PFG(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim VerbIndex As Integer
        Dim VDIIND As String
        VerbIndex = VDIINDEX_PFG(V110, ordercode, "700")
        VDIIND = CopyIndexToString(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex)
        Dim BF, HF, T, AT As Double
        BF = CInt(V110(VerbIndex).sArray(2))
        HF = CInt(V110(VerbIndex).sArray(3))
        T = CInt(V110(VerbIndex).sArray(4))
        AT = CInt(V110(VerbIndex).sArray(10))
        Dim VARS As Dictionary(Of String, String)
        VARS = CopyIndexToDic(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex)

        VARS.Add("BF", BF.ToString)
        VARS.Add("HF", HF.ToString)
        VARS.Add("T", T.ToString)
        VARS.Add("AT", AT.ToString)
        VARS.Add("VDIIND", VDIIND)
        Vars_PFG = VARS
    End Function
    ''' <summary>
    ''' Identical selector setup to VDIINDEX_PFS: option 0 gives B, H and T, and option 1 gives
    ''' bKennzeichen.
    ''' </summary>
    Private Function VDIINDEX_PFG(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_PFG = -1
        Do
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"

                    Dim l As New Item700SelectorPG()
                    l.B = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation.Split("x")(0)
                    l.H = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation.Split("x")(1)
                    l.T = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation.Split("x")(2)
                    l.bKennzeichen = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation


                    Dim Item700 As VDI700
                    Item700 = Nothing
                    If V110.V700.Any(AddressOf l.Match) Then
                        Item700 = V110.V700.First(AddressOf l.Match)

                    End If

                    If Not IsNothing(Item700) Then
                        VDIINDEX_PFG = Item700.Index
                    End If
                    Exit Function
                Case "710.01"
            End Select


            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' Combines the "700" record's dimensions with an AT value derived from the "300" index. It
    ''' returns Nothing instead of a dictionary when no "300" index is found.
    ''' </summary>
    Private Function Vars_MFI_H13(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim VerbIndex700 As Integer
        VerbIndex700 = VDIINDEX_MFI_H13(V110, ordercode, "700")
        Dim VerbIndex300 As Integer
        VerbIndex300 = VDIINDEX_MFI_H13(V110, ordercode, "300")
        Dim VDIIND As String
        ' The "300" index is passed in the fifth argument position and the "700" index in the
        ' last.
        VDIIND = CopyIndexToString(Nothing, Nothing, Nothing, Nothing, VerbIndex300, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex700)

        Dim BF, HF, T, AT As Double
        BF = CInt(V110(VerbIndex700).sArray(2))
        HF = CInt(V110(VerbIndex700).sArray(3))
        T = CInt(V110(VerbIndex700).sArray(4))

        ' By this point the "700" fields have already been read. Callers must handle a Nothing
        ' result.
        If VerbIndex300 = -1 Then
            Return Nothing
        End If

        ' AT depends only on the size of the "300" index: 0, 1 or 2 give 2, and 3 or more give 3.
        ' For example, index 4 gives "3".
        AT = 2
        If VerbIndex300 >= 3 Then
            AT = 3
        End If


        Dim VARS As Dictionary(Of String, String)
        ' Uses the same index arguments as VDIIND so both describe the same pair of records.
        VARS = CopyIndexToDic(Nothing, Nothing, Nothing, Nothing, VerbIndex300, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, VerbIndex700)

        VARS.Add("BF", BF.ToString)
        VARS.Add("HF", HF.ToString)
        VARS.Add("T", T.ToString)
        VARS.Add("AT", AT.ToString)

        VARS.Add("VDIIND", VDIIND)
        Return VARS
    End Function


End Class
