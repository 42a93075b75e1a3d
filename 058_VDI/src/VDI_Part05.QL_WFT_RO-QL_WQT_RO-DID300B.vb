' The code maps order-code parts to a row index for each record type, for three product variants,
' and for one variant turns those indexes into a set of named variables. Each VDIINDEX_ function
' takes a record type such as "200" or "710.11" and reads the gear structure and size parts of the
' order code. It returns the matching row's Index, or -1 when the type has no mapping or nothing
' matched. Vars_QL_WQT_RO calls its index function once per record type, passes the results to
' CopyIndexToString and CopyIndexToDic, and then reads dimensions from the V110 tables at the rows
' it found. Every lookup reads the V110 tables, so those must be filled before any of these
' functions run.
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.Enumerations
Imports Tools.Interchange.OrderCode
Imports System.Linq
Imports CYSADEX.Core.Extensions

Partial Public Class VDI_Part05
    Inherits VDI

#Region " Part 05 Funktionen "
    ''' <summary>
    ''' Returns -1 for every record type that has no branch or whose lookup fails. The size part is
    ''' split into two dash segments. For "40x50x60-2x8", sGroesse is {"40","50","60"} and sSplit is
    ''' {"2","8"}, so "300" gives 2 and "710.11" looks up "40".
    ''' </summary>
    Private Function VDIINDEX_QL_WFT_RO(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        Dim VDI_GTyp As Integer = -1

        Dim GStruktur() As String
        Dim sGroesse() As String
        Dim sSplit() As String

        GStruktur = ordercode.Part(eOrderCodePart.GetriebeStruktur).Split("-"c)
        sGroesse = ordercode.Part(eOrderCodePart.GetriebeBaugroesse).Split("-"c)(0).Split("x"c)
        ' Needs a dash in the size part, because a missing second segment throws
        ' IndexOutOfRangeException when element 1 is read.
        sSplit = ordercode.Part(eOrderCodePart.GetriebeBaugroesse).Split("-"c)(1).Split("x"c)

        Select Case Satzart
            Case "160"
            Case "200"
            Case "250"
            Case "260"
            Case "300"
                ' The two Ifs test sSplit(0) separately, so only "1" or "2" sets a value and any
                ' other count leaves -1.
                If sSplit(0) = "1" Then
                    VDI_GTyp = 1
                End If
                If sSplit(0) = "2" Then
                    VDI_GTyp = 2
                End If
            Case "350"
            Case "360"
            Case "400"
                VDI_GTyp = 1
            Case "450"
                VDI_GTyp = 2
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                VDI_GTyp = 1
            Case "710.11"
                Dim sHelper = New With {.D1 = sGroesse(0)}
                ' Searches table 1 only and takes the first row whose V equals the text exactly.
                ' The result is that row's Index property, not its position in the list.
                Dim pdv = (From p In V110(1).V71011 Where p.V = sHelper.D1).FirstOrDefault
                If IsNothing(pdv) = False Then
                    VDI_GTyp = pdv.Index
                End If
            Case "710.12"
                Dim sHelper = New With {.D2 = sGroesse(1)}
                Dim pdv = (From p In V110(1).V71012 Where p.v = sHelper.D2).FirstOrDefault
                If IsNothing(pdv) = False Then
                    VDI_GTyp = pdv.Index
                End If
            Case "710.13"
                Dim sHelper = New With {.D3 = sGroesse(2)}
                Dim pdv = (From p In V110(1).V71013 Where p.v = sHelper.D3).FirstOrDefault
                If IsNothing(pdv) = False Then
                    VDI_GTyp = pdv.Index
                End If
            Case "710.14"
                ' 710.14 reads the second x-part of the second dash segment, for example "8" in
                ' "40x50x60-2x8".
                Dim sHelper = New With {.D4 = sSplit(1)}
                Dim pdv = (From p In V110(1).V71014 Where p.v = sHelper.D4).FirstOrDefault
                If IsNothing(pdv) = False Then
                    VDI_GTyp = pdv.Index
                End If
            Case "710.15"
        End Select
        Return VDI_GTyp
    End Function
    ''' <summary>
    ''' Builds the variable dictionary for QL_WQT_RO by resolving every record type first and then
    ''' reading three dimensions from the rows that 710.11 to 710.13 matched.
    ''' </summary>
    Private Function Vars_QL_WQT_RO(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim Index_GUELMASSE As Integer
        Dim Index_GUELMATERIAL As Integer
        Dim Index_GUELSCHMIERUNG As Integer
        Dim Index_GUELABDICHTUNG As Integer
        Dim Index_DREHZAHL As Integer
        Dim Index_SCHUT As Integer
        Dim Index_FUSSHOEHE As Integer
        Dim Index_LUEFTEROPTION As Integer
        Dim Index_SCHAUZULUFT As Integer
        Dim Index_BREMSEN As Integer
        Dim Index_HECK As Integer
        Dim Index_MESSLAMELLE As Integer
        Dim Index_NOTSTOP As Integer
        Dim Index_STEUERGERAET As Integer
        Dim Index_VERSORGUNGSSPANNUNG As Integer
        Dim Index_Motor_Nr As Integer

        Dim Index_DN As Integer

        Index_GUELMASSE = VDIINDEX_QL_WQT_RO(ordercode, "160")
        Index_GUELMATERIAL = VDIINDEX_QL_WQT_RO(ordercode, "200")
        Index_GUELSCHMIERUNG = VDIINDEX_QL_WQT_RO(ordercode, "250")
        Index_GUELABDICHTUNG = VDIINDEX_QL_WQT_RO(ordercode, "260")
        Index_DREHZAHL = VDIINDEX_QL_WQT_RO(ordercode, "300")
        Index_SCHUT = VDIINDEX_QL_WQT_RO(ordercode, "350")
        Index_FUSSHOEHE = VDIINDEX_QL_WQT_RO(ordercode, "360")
        Index_LUEFTEROPTION = VDIINDEX_QL_WQT_RO(ordercode, "400")
        Index_SCHAUZULUFT = VDIINDEX_QL_WQT_RO(ordercode, "450")
        Index_BREMSEN = VDIINDEX_QL_WQT_RO(ordercode, "460")
        Index_HECK = VDIINDEX_QL_WQT_RO(ordercode, "500")
        Index_MESSLAMELLE = VDIINDEX_QL_WQT_RO(ordercode, "550")
        Index_NOTSTOP = VDIINDEX_QL_WQT_RO(ordercode, "560")
        Index_STEUERGERAET = VDIINDEX_QL_WQT_RO(ordercode, "700")
        Index_VERSORGUNGSSPANNUNG = VDIINDEX_QL_WQT_RO(ordercode, "710.11")
        Index_Motor_Nr = VDIINDEX_QL_WQT_RO(ordercode, "710.12")
        Index_DN = VDIINDEX_QL_WQT_RO(ordercode, "710.13")
        Dim Index_DN_Stelle2 As Integer = VDIINDEX_QL_WQT_RO(ordercode, "710.14")
        Dim Index_DN_Stelle3 As Integer = VDIINDEX_QL_WQT_RO(ordercode, "710.15")

        Dim VDIINDEX As String = ""

        Dim DicQuery As Dictionary(Of String, String)

        ' Only the fourteen indexes from 160 to 700 go into the index string and dictionary. The
        ' 710.x indexes serve only to pick table rows below.
        VDIINDEX = CopyIndexToString(Index_GUELMASSE, Index_GUELMATERIAL, Index_GUELSCHMIERUNG,
                                     Index_GUELABDICHTUNG, Index_DREHZAHL, Index_SCHUT,
                                     Index_FUSSHOEHE, Index_LUEFTEROPTION, Index_SCHAUZULUFT,
                                     Index_BREMSEN, Index_HECK, Index_MESSLAMELLE,
                                     Index_NOTSTOP, Index_STEUERGERAET, 0)

        DicQuery = CopyIndexToDic(Index_GUELMASSE, Index_GUELMATERIAL, Index_GUELSCHMIERUNG,
                                    Index_GUELABDICHTUNG, Index_DREHZAHL, Index_SCHUT,
                                    Index_FUSSHOEHE, Index_LUEFTEROPTION, Index_SCHAUZULUFT,
                                    Index_BREMSEN, Index_HECK, Index_MESSLAMELLE,
                                    Index_NOTSTOP, Index_STEUERGERAET, 0)

        ' A lookup that found no match leaves its index at -1, so no variables are returned unless
        ' record types 710.11 to 710.13 each matched a row of table 1.
        If Index_VERSORGUNGSSPANNUNG < 0 OrElse Index_Motor_Nr < 0 OrElse Index_DN < 0 Then Return Nothing
        ' The "700" branch always returns 1, so rows are read from V110(1), the same table the
        ' 710.x lookups searched. The matched Index is used here as a list position, so each row's
        ' Index must equal its position for this read to reach the matched row.
        Dim V As Double = V110(Index_STEUERGERAET).V71011(Index_VERSORGUNGSSPANNUNG).sArray(2)
        Dim N As Double = V110(Index_STEUERGERAET).V71012(Index_Motor_Nr).sArray(2)
        Dim DN As Double = V110(Index_STEUERGERAET).V71013(Index_DN).sArray(2)

        ' D is derived from DN; for example, DN 50 gives D 48. H is a fixed 100 for every order
        ' code.
        Dim D As Double = DN - 2
        Dim H As Double = 100

        ' The "400" branch always returns 1, so FARBE1 is 11 and FARBE2 is 21.
        Dim Color1 As Integer = Index_LUEFTEROPTION + 10
        Dim Color2 As Integer = Index_LUEFTEROPTION + 20

        ' Dictionary.Add throws ArgumentException on a duplicate key, so the dictionary from
        ' CopyIndexToDic must not already contain any of these keys.
        DicQuery.Add("BL", V.ToString)
        DicQuery.Add("BH", N.ToString)
        DicQuery.Add("DN", DN.ToString)
        DicQuery.Add("D", D.ToString)
        DicQuery.Add("H", H.ToString)
        DicQuery.Add("FARBE1", Color1.ToString)
        DicQuery.Add("FARBE2", Color2.ToString)

        DicQuery.Add("VDIIND", VDIINDEX)

        Return DicQuery
    End Function
    ''' <summary>
    ''' Works like the QL_WFT_RO variant, but only the first dash segment of the size part is read.
    ''' Record type "200" depends on the last character of the structure part.
    ''' </summary>
    Private Function VDIINDEX_QL_WQT_RO(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        Dim VDI_GTyp As Integer = -1

        Dim GStruktur() As String
        Dim sSplit() As String

        GStruktur = ordercode.Part(eOrderCodePart.GetriebeStruktur).Split("-"c)
        ' With no dash in the size part, Split returns the whole string, so "40x50x60" yields
        ' {"40","50","60"}.
        sSplit = ordercode.Part(eOrderCodePart.GetriebeBaugroesse).Split("-"c)(0).Split("x"c)

        Select Case Satzart
            Case "160"
            Case "200"
                ' Select Case True takes the first branch whose test is true. A structure ending
                ' in "3" gives 2, and any ending other than 2, 3 or 4 leaves -1.
                Select Case True
                    Case ordercode.Part(eOrderCodePart.GetriebeStruktur).EndsWith("2")
                        VDI_GTyp = 1
                    Case ordercode.Part(eOrderCodePart.GetriebeStruktur).EndsWith("3")
                        VDI_GTyp = 2
                    Case ordercode.Part(eOrderCodePart.GetriebeStruktur).EndsWith("4")
                        VDI_GTyp = 3
                End Select
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                VDI_GTyp = 1
            Case "450"
                VDI_GTyp = 2
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                VDI_GTyp = 1
            Case "710.11"
                ' Needs at least three x-parts, since 710.13 reads sSplit(2) and a shorter size
                ' part throws IndexOutOfRangeException.
                Dim sHelper = New With {.S1 = sSplit(0)}
                Dim pdv = (From p In V110(1).V71011 Where p.V = sHelper.S1).FirstOrDefault
                If IsNothing(pdv) = False Then
                    VDI_GTyp = pdv.Index
                End If
            Case "710.12"
                Dim sHelper = New With {.S2 = sSplit(1)}
                Dim pdv = (From p In V110(1).V71012 Where p.v = sHelper.S2).FirstOrDefault
                If IsNothing(pdv) = False Then
                    VDI_GTyp = pdv.Index
                End If
            Case "710.13"
                Dim sHelper = New With {.S3 = sSplit(2)}
                Dim pdv = (From p In V110(1).V71013 Where p.v = sHelper.S3).FirstOrDefault
                If IsNothing(pdv) = False Then
                    VDI_GTyp = pdv.Index
                End If
            ' Unlike the QL_WFT_RO variant, 710.14 and 710.15 always return -1 here.
            Case "710.14"
            Case "710.15"
        End Select
        Return VDI_GTyp
    End Function
    Private Function Vars_DID300B(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Nothing
    End Function
    ''' <summary>
    ''' Resolves DID300B indexes from the dash segments of the structure part. Types 250 and 260
    ''' call this function again for "200", so their results depend on segment 3 as well as their
    ''' own segment.
    ''' </summary>
    Private Function VDIINDEX_DID300B(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim _ret As Integer = -1
        Dim OCValue0() As String = ordercode.Part(eOrderCodePart.GetriebeStruktur).Split("-"c)
        Select Case Satzart
            Case "160"
            Case "200"
                ' Needs at least four dash segments. Fewer throw IndexOutOfRangeException, while a
                ' fourth segment other than "V" or "H" leaves -1.
                If OCValue0(3) = "V" Then
                    _ret = 1
                ElseIf OCValue0(3) = "H" Then
                    _ret = 2
                End If
            Case "250"
                ' When segment 3 is neither "V" nor "H", T200 is -1, no inner case matches, and
                ' 250 returns -1. For example, segment 3 "H" with segment 4 "LV" gives 7.
                Dim T200 = VDIINDEX_DID300B(ordercode, "200")
                Select Case T200
                    Case 1
                        Select Case OCValue0(4)
                            Case "R"
                                _ret = 2
                            Case "L"
                                _ret = 3
                            Case "M"
                                _ret = 4
                            Case "S"
                                _ret = 4
                        End Select
                    Case 2
                        Select Case OCValue0(4)
                            Case "RV"
                                _ret = 5
                            Case "RH"
                                _ret = 6
                            Case "LV"
                                _ret = 7
                            Case "LH"
                                _ret = 8
                            ' M and S map to the same index, 9 with a V suffix and 10 with an H
                            ' suffix.
                            Case "MV", "SV"
                                _ret = 9
                            Case "MH", "SH"
                                _ret = 10
                        End Select
                End Select
            Case "260"

                ' With five or fewer segments, 260 returns 1 without looking at segment 3.
                If OCValue0.Length > 5 Then
                    Dim T200 = VDIINDEX_DID300B(ordercode, "200")
                    Select Case T200
                        Case 1
                            ' Starts at 1, so with T200 1 an unlisted sixth segment still gives 1.
                            ' With T200 2 an unlisted value leaves -1.
                            _ret = 1

                            Select Case OCValue0(5)
                                Case "AR"
                                    _ret = 2
                                Case "AL"
                                    _ret = 3
                            End Select
                        Case 2
                            Select Case OCValue0(5)
                                Case "ARV"
                                    _ret = 5
                                Case "ARH"
                                    _ret = 6
                                Case "ALV"
                                    _ret = 7
                                Case "ALH"
                                    _ret = 8
                            End Select
                    End Select
                Else
                    _ret = 1
                End If
            Case "300"
                ' Both Query calls run, so when Query reports a match for "4" as well as "2", the
                ' later check wins and the result is 2.
                If ordercode.Query("2", eOrderCodePart.GetriebeStruktur) Then
                    _ret = 1
                End If
                If ordercode.Query("4", eOrderCodePart.GetriebeStruktur) Then
                    _ret = 2
                End If
            Case "350"
            Case "360"
            Case "400"
                _ret = 1
            Case "450"
                _ret = 19
            Case "460"
                _ret = 2
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                ' First pass: take the Index of the first non-Nothing entry whose Nenngroesse
                ' equals the whole size part.
                For Each m In V110.V700
                    If Not m Is Nothing Then
                        If m.Nenngroesse = ordercode.Part(eOrderCodePart.GetriebeBaugroesse) Then
                            _ret = m.Index
                            Exit For
                        End If
                    End If
                Next
                If _ret = -1 Then
                    ' Fallback: compare only the second x-part. A size part "12x34" then matches
                    ' an entry such as "10x34". The size part and every non-Nothing Nenngroesse
                    ' must contain an "x", or reading element 1 throws.
                    Dim Nenngroesse As String = ordercode.Part(eOrderCodePart.GetriebeBaugroesse).Split("x"c)(1)
                    For Each m In V110.V700
                        If Not m Is Nothing Then
                            If Not m.Nenngroesse.Split("x"c)(1) = Nenngroesse Then Continue For
                            _ret = m.Index
                            Exit For
                        End If
                    Next
                End If
        End Select
        Return _ret
    End Function

#End Region

End Class
