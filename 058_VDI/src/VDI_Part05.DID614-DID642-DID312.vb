' Turns the options chosen in an order code into row indices of the VDI record table V110, and
' then into a dictionary of named string variables. Each VDIINDEX_ function maps one record type
' code, such as "200" or "700", to an Integer. Unknown option keys throw NotSupportedException,
' and record types with no mapping return -1. Each Vars_ function calls its matching VDIINDEX_
' function once per record type and seeds the dictionary through CopyIndexToDic. It then reads
' dimensions from the V700 row found for record "700" and adds the derived keys, so that index
' must be resolved before any table read.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq
Imports CYSADEX.Core.Model.IOC
Imports VDI.VDI100

Partial Public Class VDI_Part05
    Inherits VDI
    ''' <summary>
    ''' Branches that assign nothing, such as "160", "260" and "350", leave the result at -1. Every
    ''' mapped branch throws on an unlisted key, so a new option value needs its own Case here.
    ''' </summary>
    Private Function VDIINDEX_DID614(ordercode As IOrderCode, recordType As String) As Integer
        Dim Result As Integer = -1
        Select Case recordType
            Case "160"

            Case "200"
                Select Case ordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey      '613 Zwischenrahmen unten
                    Case "2"
                        Result = 1
                    Case "4"
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                End Select
            Case "250"
                'Position des Anschlags
                Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey
                    Case "R"
                        Result = 1
                    Case "L"
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                End Select
            Case "260"

            Case "300"
                Select Case ordercode.GetPart("02").GetOption("03").CurrentSignature.SignaturKey
                    Case "123"
                        Result = 1
                    Case "158"
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                End Select
            Case "350"

            Case "360"

            Case "400"
                ' Upper-casing first lets "none" or "None" match "NONE", and "p1" match "P1".
                Select Case ordercode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                    Case "NONE"
                        Result = 1
                    Case "P1"
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                End Select
            Case "450"

            Case "460"

            Case "700"
                ' The Fm key is the two presentations of part 02 joined by "x". For example, "600"
                ' and "2000" give "600x2000".
                Dim fm = $"{ordercode.GetPart("02").GetOption("01").CurrentPresentation}x{ordercode.GetPart("02").GetOption("02").CurrentPresentation}"
                ' Single throws unless exactly one V700 row has this Fm, so the table must hold
                ' one row per combination. Return leaves the function at once, without the -1
                ' default.
                Return (From m In V110.V700 Where m.Fm = fm).Single().Index
        End Select
        Return Result

    End Function

    ''' <summary>
    ''' Builds the DID642 variables. vdi500, vdi550 and vdi560 are never assigned, so they pass 0 to
    ''' both Copy helpers.
    ''' </summary>
    Private Function Vars_DID642(ordercode As IOrderCode) As Dictionary(Of String, String)


        Dim L As Double
        Dim D As Double
        Dim H As Double
        Dim HS As Double
        Dim LN As Double
        Dim Binding As Double
        Dim E As Double
        Dim D1 As Double
        Dim Farbe1 As Integer
        Dim Farbe2 As Integer

        ' VDIINDEX_DID642 has an empty "160" branch, so vdi130 is always -1.
        Dim vdi130 As Integer = VDIINDEX_DID642(ordercode, "160")
        Dim vdi200 As Integer = VDIINDEX_DID642(ordercode, "200")
        ' The "250" lookup resolves the "200" index again internally, so it throws on the same
        ' keys that "200" rejects.
        Dim vdi250 As Integer = VDIINDEX_DID642(ordercode, "250")
        Dim vdi260 As Integer = VDIINDEX_DID642(ordercode, "260")
        Dim vdi300 As Integer = VDIINDEX_DID642(ordercode, "300")
        Dim vdi350 As Integer = VDIINDEX_DID642(ordercode, "350")
        Dim vdi360 As Integer = VDIINDEX_DID642(ordercode, "360")
        Dim vdi400 As Integer = VDIINDEX_DID642(ordercode, "400")
        Dim vdi450 As Integer = VDIINDEX_DID642(ordercode, "450")
        Dim vdi460 As Integer = VDIINDEX_DID642(ordercode, "460")
        Dim vdi500 As Integer
        Dim vdi550 As Integer
        Dim vdi560 As Integer

        Dim vdi700 As Integer = VDIINDEX_DID642(ordercode, "700")
        ' Selects the V71001 sub-row of the matched V700 row by the WOD value of part 02 option
        ' 03.
        Dim vdi70001 As Integer = VDIINDEX_DID642(ordercode, "700.01")


        Dim beispiel As Boolean
        Dim opsportback As Boolean
        Dim platine As Boolean
        Dim kurz As Boolean

        Dim VDIIND As String = CopyIndexToString(vdi130, vdi200, vdi250, vdi260, vdi300, vdi350, vdi360, vdi400, vdi450, vdi460,
                                                  vdi500, vdi550, vdi560, vdi700, vdi70001)

        Dim Result As Dictionary(Of String, String) = CopyIndexToDic(vdi130, vdi200, vdi250, vdi260, vdi300, vdi350, vdi360, vdi400, vdi450, vdi460,
                                                      vdi500, vdi550, vdi560, vdi700, vdi70001)

        ' Reads sArray positions 3, 7 and 9 of the first V730 record. Binding comes from the
        ' chosen V71001 row. When vdi700 is not positive, all four values stay 0.
        If (vdi700 > 0) Then
            L = CType(V110(vdi700).V730(1).sArray(3), Double)
            LN = CType(V110(vdi700).V730(1).sArray(7), Double)
            E = CType(V110(vdi700).V730(1).sArray(9), Double)
            Binding = CType(V110(vdi700).V71001(vdi70001).sArray(4), Double)
        End If


        ' This mapping sets the final value of E from Binding. For example, 598 gives 195, and any
        ' unlisted value, including 0, gives 208.
        Select Case Binding
            Case 593
                E = 193
            Case 598
                E = 195
            Case 618
                E = 205
            Case Else
                E = 208
        End Select


        ' The values 3 and 4 are Index values of V250 rows, so this flag depends on the table data
        ' rather than on fixed option keys.
        If vdi250 = 3 Or vdi250 = 4 Then
            beispiel = True
        End If
        ' In the "300" mapping, LL gives 1 and RR gives 3. This flag is therefore true only for
        ' same-side keys.
        If vdi300 = 1 Or vdi300 = 3 Then
            opsportback = True
        End If

        ' vdi350 is 2 to 5 only for the keys AV, AH, ZV and ZH with a same-side LL or RR, so
        ' platine needs one of those plus opsportback.
        If vdi350 >= 2 And opsportback = True Then
            platine = True
        End If
        ' vdi360 is 1 only when part 04 option 01 has the key "123".
        If vdi360 = 1 Then
            kurz = True
        End If

        ' D is 158 with beispiel and 123 without it. D1 is set only when platine is true, as 123
        ' when kurz and 158 otherwise. H and HS are 170 and 99 only when every diameter used is
        ' 123; any 158 gives 205 and 116.5. For example, platine without beispiel but with kurz
        ' gives D=123, D1=123, H=170 and HS=99.
        If platine = True Then
            If beispiel = True Then
                D = 158
                If kurz = True Then
                    D1 = 123
                    H = 205
                    HS = 116.5
                Else
                    D1 = 158
                    H = 205
                    HS = 116.5

                End If
            Else
                D = 123
                If kurz = True Then
                    D1 = 123
                    H = 170
                    HS = 99
                Else
                    D1 = 158
                    H = 205
                    HS = 116.5

                End If
            End If
        Else
            If beispiel = True Then
                D = 158
                H = 205
                HS = 116.5
                D1 = 0
            Else
                D = 123
                H = 170
                HS = 99
                D1 = 0
            End If
        End If

        ' Dictionary.Add throws if CopyIndexToDic already added the same key. Double.ToString uses
        ' the current culture, so 116.5 may be written with a comma.
        Result.Add("L", L.ToString)
        Result.Add("D", D.ToString)
        Result.Add("H", H.ToString)
        Result.Add("HS", HS.ToString)
        Result.Add("LN", LN.ToString)
        Result.Add("B", Binding.ToString)
        Result.Add("E", E.ToString)
        Result.Add("D1", D1.ToString)
        Result.Add("FARBE1", Farbe1.ToString)
        Result.Add("FARBE2", Farbe2.ToString)

        Result.Add("VDIIND", VDIIND)

        Return Result
    End Function

    ''' <summary>
    ''' Maps DID642 option keys to record indices in the same way. Record "250" recurses into "200",
    ''' and "700.01" repeats the "700" lookup.
    ''' </summary>
    Private Function VDIINDEX_DID642(ordercode As IOrderCode, recordType As String) As Integer
        Dim Result As Integer = -1
        Select Case recordType
            Case "160"
            Case "200"
                Select Case ordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey
                    Case "2"
                        Result = 1
                    Case "4"
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                End Select
            Case "250"
                ' Strips "1x" from the part 03 key and wraps the rest in brackets, so "1x3"
                ' becomes "[3]". It then searches only the V250 rows under the V200 row that
                ' record "200" selects.
                Dim anzahl = $"[{ordercode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey.Replace("1x", "")}]"
                Return (From m In V110.V200(VDIINDEX_DID642(ordercode, "200")).V250 Where m.Fm = anzahl).Single().Index
            Case "260"
            Case "300"
                ' The numbering is not alphabetical: RL gives 4 and RR gives 3. Vars_DID642 relies
                ' on 1 and 3 meaning the same-side keys.
                Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey
                    Case "LL"
                        Result = 1
                    Case "LR"
                        Result = 2
                    Case "RL"
                        Result = 4
                    Case "RR"
                        Result = 3
                    Case Else : Throw New NotSupportedException()
                End Select
            Case "350"
                ' Only LL and RR read option 05, mapping NONE, AV, AH, ZV and ZH to 1 through 5.
                ' LR and RL give 1, and any other key leaves -1.
                Dim val = ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey
                If val = "LL" Or val = "RR" Then
                    Select Case ordercode.GetPart("01").GetOption("05").CurrentSignature.SignaturKey.ToUpperInvariant
                        Case "NONE"
                            Result = 1
                        Case "AV"
                            Result = 2
                        Case "AH"
                            Result = 3
                        Case "ZV"
                            Result = 4
                        Case "ZH"
                            Result = 5
                        Case Else : Throw New NotSupportedException()
                    End Select
                ElseIf val = "LR" Or val = "RL" Then
                    Result = 1
                End If
            Case "360"
                ' Here "NONE" gives 0, not 1. LR and RL also give 0, so only "123" gives the 1
                ' that sets kurz.
                Dim val = ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey
                If val = "LL" Or val = "RR" Then
                    Select Case ordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                        Case "NONE"
                            Result = 0
                        Case "123"
                            Result = 1
                        Case "158"
                            Result = 2
                        Case Else : Throw New NotSupportedException()
                    End Select
                ElseIf val = "LR" Or val = "RL" Then
                    Result = 0
                End If
            Case "400"

            Case "450"

            Case "460"

                'Herstellerartikel
            Case "700"
                Dim fm = $"{ordercode.GetPart("02").GetOption("01").CurrentPresentation}x{ordercode.GetPart("02").GetOption("02").CurrentPresentation}"
                Return (From m In V110.V700 Where m.Fm = fm).Single().Index
            Case "700.01"
                Dim fm = $"{ordercode.GetPart("02").GetOption("01").CurrentPresentation}x{ordercode.GetPart("02").GetOption("02").CurrentPresentation}"
                Dim vdiIndex700 = (From m In V110.V700 Where m.Fm = fm).Single()
                ' The option value is read as a Double and compared with WOD by exact equality, so
                ' it must equal the stored value exactly.
                Dim dWO = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
                Return (From m In vdiIndex700.V71001 Where m.WOD = dWO).SingleOrDefault().Index

        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Builds the DID312 variables. The table length goes out as "LN", while the presentation of
    ''' part 02 option 01 goes out as "L". The VDIIND from CopyIndexToString is later replaced.
    ''' </summary>
    Private Function Vars_DID312(ordercode As IOrderCode) As Dictionary(Of String, String)


        Dim L As Double
        Dim E As Double
        Dim D As Double
        Dim H As Double
        Dim HS As Double
        Dim Binding As Double
        Dim K As Double
        Dim LL As Double
        Dim S As Double
        Dim T As Double
        Dim N As Double
        Dim Farbe1 As Integer
        Dim Farbe2 As Integer

        Dim vdi130 As Integer = VDIINDEX_DID312(ordercode, "160")
        Dim vdi200 As Integer = VDIINDEX_DID312(ordercode, "200")
        Dim vdi250 As Integer = VDIINDEX_DID312(ordercode, "250")
        Dim vdi260 As Integer = VDIINDEX_DID312(ordercode, "260")
        Dim vdi300 As Integer = VDIINDEX_DID312(ordercode, "300")
        Dim vdi350 As Integer = VDIINDEX_DID312(ordercode, "350")
        Dim vdi360 As Integer = VDIINDEX_DID312(ordercode, "360")
        Dim vdi400 As Integer = VDIINDEX_DID312(ordercode, "400")
        Dim vdi450 As Integer = VDIINDEX_DID312(ordercode, "450")
        Dim vdi460 As Integer = VDIINDEX_DID312(ordercode, "460")
        Dim vdi500 As Integer
        Dim vdi550 As Integer
        Dim vdi560 As Integer

        Dim vdi700 As Integer = VDIINDEX_DID312(ordercode, "700")


        Dim Zargentype As Boolean
        Dim ZargePosition As Boolean
        Dim grifflage As Boolean
        Dim grifftype As Boolean

        Dim VDIIND As String = CopyIndexToString(vdi130, vdi200, vdi250, vdi260, vdi300, vdi350, vdi360, vdi400, vdi450, vdi460,
                                                  vdi500, vdi550, vdi560, vdi700)

        Dim Result As Dictionary(Of String, String) = CopyIndexToDic(vdi130, vdi200, vdi250, vdi260, vdi300, vdi350, vdi360, vdi400, vdi450, vdi460,
                                                      vdi500, vdi550, vdi560, vdi700)

        If (vdi700 > 0) Then

            L = CType(V110(vdi700).V730(1).sArray(3), Double)
            ' CInt converts the presentation text and throws InvalidCastException when it is not
            ' numeric. Fractions are rounded to even, so "1250.5" gives 1250.
            E = CInt(ordercode.GetPart("02").GetOption("01").CurrentPresentation)
            D = CType(V110(vdi700).V730(1).sArray(5), Double)
            H = CType(V110(vdi700).V730(1).sArray(6), Double)
            HS = CType(V110(vdi700).V730(1).sArray(7), Double)
            Binding = CType(V110(vdi700).V730(1).sArray(8), Double)
        End If

        ' Record "200" maps R to 2, L to 3 and M to 4. At most one of these three flags is true.
        Zargentype = vdi200 = 2
        ZargePosition = vdi200 = 3
        grifflage = vdi200 = 4

        ' Record "250" maps a second character R to 2 and L to 3.
        grifftype = vdi250 = 2
        Dim platine = vdi250 = 3
        ' Record "260" gives 5 or 6 for LL with AV or AH, and 7 or 8 for RR with AV or AH. Other
        ' same-side cases give 1.
        Dim platine_horizontal = vdi260 = 5
        Dim platine_vertikal = vdi260 = 6
        Dim zwischenrahmen_horizontal = vdi260 = 7
        Dim zwischenrahmen_vertikal = vdi260 = 8

        ' K is 2 only when Binding lies strictly between 299 and 301, meaning a value of about
        ' 300. Otherwise it is 8, and it is written out as "HK".
        K = 8.0
        If Binding > 299 And Binding < 301 Then
            K = 2.0
        End If

        ' For example, L=2100 gives N=2, and L=2099 keeps N=1.
        N = 1.0
        If L > 2099 Then
            N = 2.0
        End If

        ' The later checks override earlier ones. With E=1000 and L=960, position R gives LL=40, M
        ' gives 20, and L gives 0.
        LL = 0.0
        If Zargentype Then
            LL = E - L
        End If
        If ZargePosition Then
            LL = 0.0
        End If
        If grifflage Then
            LL = (E - L) / 2
        End If

        ' S is -1 only when the second character of the grip position is L, meaning vdi250 = 3.
        S = 1.0
        If grifftype Then
            S = 1.0
        End If
        If platine Then
            S = -1.0
        End If

        ' T is -1 for records 6 and 8, the AH cases, and 1 for every other value.
        T = 1.0
        If platine_horizontal Then
            T = 1.0
        End If
        If platine_vertikal Then
            T = -1
        End If
        If zwischenrahmen_horizontal Then
            T = 1
        End If
        If zwischenrahmen_vertikal Then
            T = -1
        End If


        ' vdi400 is 2 only for the head piece "P1". The "450" and "460" branches assign nothing
        ' and return -1, so the defaults 19 and 2 are kept.
        If vdi400 > 1 Then
            Farbe1 = 19
            If vdi450 > 0 Then
                Farbe1 = vdi450
            End If
            Farbe2 = 2
            If vdi460 > 0 Then
                Farbe2 = vdi460
            End If
        Else
            Farbe1 = 19
            Farbe2 = 2
        End If

        ' Rebuilds VDIIND from the first seven indices only. Each is padded to three digits, or
        ' written as "???" when not positive. For example, 1, 2, 3, 1, 2, -1, -1 gives
        ' "001/002/003/001/002/???/???".
        VDIIND = $"{If(vdi130 > 0, vdi130.ToString("000"), "???")}/{If(vdi200 > 0, vdi200.ToString("000"), "???")}/{If(vdi250 > 0, vdi250.ToString("000"), "???")}/{If(vdi260 > 0, vdi260.ToString("000"), "???")}/{If(vdi300 > 0, vdi300.ToString("000"), "???")}/{If(vdi350 > 0, vdi350.ToString("000"), "???")}/{If(vdi360 > 0, vdi360.ToString("000"), "???")}"


        Result.Add("LN", L.ToString)
        Result.Add("L", E.ToString)
        Result.Add("D", D.ToString)
        Result.Add("H", H.ToString)
        Result.Add("HS", HS.ToString)
        Result.Add("B", Binding.ToString)
        Result.Add("LL", LL.ToString)
        Result.Add("HK", K.ToString)
        Result.Add("S", S.ToString)
        Result.Add("T", T.ToString)
        Result.Add("N", N.ToString)
        Result.Add("FARBE1", Farbe1.ToString)
        Result.Add("FARBE2", Farbe2.ToString)

        Result.Add("VDIIND", VDIIND)

        Return Result
    End Function

    ''' <summary>
    ''' Unlike the DID642 mapping, most branches here read Presentation rather than SignaturKey.
    ''' </summary>
    Private Function VDIINDEX_DID312(ordercode As IOrderCode, recordType As String) As Integer
        Dim Result As Integer = -1
        Select Case recordType
            Case "160"
                'Zargentyp
                Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
                    Case "LR"
                        Result = 1
                    Case "GL"
                        Result = 2
                    Case "LQ"
                        Result = 3
                    Case "GQ"
                        Result = 4
                    Case Else : Throw New NotSupportedException()
                    End Select
            Case "200"
                'Position des Zargenfalzes
                Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation(0)
                    Case "M"c
                        Result = 4
                    Case "L"c
                        Result = 3
                    Case "R"c
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                    End Select
            Case "250"
                'Position des Grifftyps
                Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation(1)
                    Case "L"c
                        Result = 3
                    Case "R"c
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                    End Select
            Case "260"
                'Position der Platine
                Dim Platinen = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation
                ' Only AV and AH with LL or RR get 5 to 8. AV or AH with any other grip position
                ' leaves -1, and all other platine keys give 1.
                If Platinen = "AH" OrElse Platinen = "AV" Then
                    Dim GriffLage = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation

                    If GriffLage = "LL" Then
                        Select Case Platinen
                            Case "AV"
                                Result = 5
                            Case "AH"
                                Result = 6
                        End Select
                    ElseIf GriffLage = "RR" Then
                        Select Case Platinen
                            Case "AV"
                                Result = 7
                            Case "AH"
                                Result = 8
                        End Select

                    End If
                Else
                    Result = 1
                End If
            Case "300"
                Dim Oberfläche = ordercode.GetPart("01").GetOption("02").CurrentPresentation
                Select Case Oberfläche
                    Case "2"
                        Result = 1
                    Case "4"
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                    End Select
            Case "350"
            Case "360"

            Case "400"
                Dim Kopfstück = ordercode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey
                Select Case Kopfstück
                    Case "0"
                        Result = 1
                    Case "P1"
                        Result = 2
                    Case Else : Throw New NotSupportedException()
                    End Select

            Case "450"

            Case "460"

            Case "700"
                ' First tries the whole part 02 presentation as the Fm key. SingleOrDefault still
                ' throws if two rows match.
                Dim presentation = CType(ordercode.GetPart("02").CurrentPresentation, String)
                Dim vdiIndex700 = (From m In V110.V700 Where m.Fm = presentation).SingleOrDefault
                If vdiIndex700 Is Nothing Then

                    Dim hk = ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey
                    Dim wo = ordercode.GetPart("02").GetOption("03").CurrentSignature.SignaturKey
                    ' The fallback key is built from the option 02 and 03 keys, such as "x8x300".
                    ' First throws when no row matches even this key.
                    Dim fm = $"x{hk}x{wo}"
                    vdiIndex700 = (From m In V110.V700 Where m.Fm = fm).First()
                End If
                Return vdiIndex700.Index


        End Select
        Return Result
    End Function

End Class
