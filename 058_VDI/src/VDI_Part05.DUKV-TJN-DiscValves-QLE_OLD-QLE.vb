' Converts a product order code into VDI record indexes and then into a string-keyed dictionary of
' drawing variables, for the DUKV, TJN, disc-valve and QLE product families. For each record type
' such as "160", "300" or "700", a VDIINDEX_ function reads one part/option choice of the order
' code and turns it into a row index. A missing choice gives -1, and an unmapped choice throws.
' Each Vars_ function calls its matching index function for a fixed list of record types. It packs
' the results positionally with CopyIndexToDic and CopyIndexToString, then adds derived keys.
' Every table read through VdiRWert or VdiIWert is addressed by the record-700 row, so that index
' has to be resolved before any value is read.
Imports CYSADEX.DataBaseBaseClasses
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Business.Product.IOC.V1.Valves
Imports CYSADEX.Business.Product.IOC.V1
Imports CYSADEX.Business.Product
Imports VDI100
Imports Tools.Interchange.CodeSoftware
Imports Tools.Interchange.CodeSoftware.ProductCode
Imports Tools.EnumExtension
Imports Tools.Interchange
Imports CYSADEX.Core
Imports CYSADEX.Business.Product.IOC.V1.Actuator

Partial Public Class VDI_Part05
    Inherits VDI


#Region "DUKV"

    ''' <summary>
    ''' Maps one record type of a DUKV order code to a row index. The result starts at -1, and that
    ''' is returned for every record type without a branch (250, 260, 350, 460 to 560, 760 and
    ''' unknown ones), because an empty VB Case body does nothing and never falls through. A choice
    ''' that has no mapping throws NotSupportedException instead of returning a default.
    ''' </summary>
    Private Function VDIINDEX_DUKV(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim ret As Integer = -1
        Select Case recordType
            Case "160"
                ' Record 160 reads the presentation of part 01 option 03. An empty string gives 1,
                ' and E1 to E6 give 2 to 7, so E4 returns 5.
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case ""
                        ret = 1
                    Case "E1"
                        ret = 2
                    Case "E2"
                        ret = 3
                    Case "E3"
                        ret = 4
                    Case "E4"
                        ret = 5
                    Case "E5"
                        ret = 6
                    Case "E6"
                        ret = 7
                    Case Else
                        Throw New NotSupportedException
                End Select
            Case "200"
                ' nur gxx möglich
                ret = 1
            Case "250"
            Case "260"

            Case "300"
                ' Record 300 reads part 01 option 02: empty gives 1, K gives 2, A gives 3 and R
                ' gives 4. Record 360 tests the same option again.
                Select Case ordercode.GetPart("01").GetOption("02").CurrentPresentation
                    Case ""
                        ret = 1
                    Case "K"
                        ret = 2
                    Case "A"
                        ret = 3
                    Case "R"
                        ret = 4
                    Case Else
                        Throw New NotSupportedException
                End Select
            Case "350"
            Case "360"
                ' R
                '! kvs modification 09.11.2004
                If ordercode.GetPart("01").GetOption("02").CurrentPresentation = "R" Then
                    ' Record 360 picks a row only when part 01 option 02 is R. In that case part
                    ' 02 option 02 values 200, 250, 315, 500, 630 and 800 map to 1 to 6, so 500
                    ' gives 4. Any other choice in part 01 yields 0, not -1.
                    Select Case ordercode.GetPart("02").GetOption("02").CurrentPresentation
                        Case "200"
                            ret = 1
                        Case "250"
                            ret = 2
                        Case "315"
                            ret = 3
                        Case "500"
                            ret = 4
                        Case "630"
                            ret = 5
                        Case "800"
                            ret = 6
                        Case Else
                            Throw New NotSupportedException
                    End Select
                Else
                    ' keine Wahl
                    ret = 0
                End If
            ' Records 400 and 450 are fixed at row 10 whatever the order code holds.
            Case "400"
                ' keine andere Wahl möglich
                ret = 10
            Case "450"
                ' keine andere Wahl möglich - nur 100%
                ret = 10
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                ' V110.V700 --> Kennung --> Satzart 700 

                Dim kennung As String = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                ' Returns the Index of the V110.V700 entry whose Kennung equals the presentation
                ' of part 02 option 01. FirstOrDefault takes the first of several matches, and no
                ' match throws NotSupportedException.
                Dim V110V700 = V110.V700.FirstOrDefault(Function(v) v.Kennung = kennung)
                If V110V700 IsNot Nothing Then
                    ret = V110V700.Index
                Else
                    Throw New NotSupportedException
                End If
            Case "760"
            Case Else


        End Select

        VDIINDEX_DUKV = ret

    End Function

#End Region

#Region "TJN"

    ''' <summary>
    ''' Builds the TJN variable dictionary. It resolves fifteen record indexes, seeds the dictionary
    ''' with them through CopyIndexToDic, reads the dimension columns of table 730 in the record-700
    ''' row and adds derived switches. The local names are offset from the record types they hold:
    ''' index300 holds record 160, index650 holds record 400, index1400 holds record 700 and
    ''' index1560 holds record 760.
    ''' </summary>
    Private Function Vars_TJN(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        Dim index300 As Integer = VDIINDEX_TJN(ordercode, "160")
        Dim index350 As Integer = VDIINDEX_TJN(ordercode, "200")
        Dim index400 As Integer = VDIINDEX_TJN(ordercode, "250")
        Dim index450 As Integer = VDIINDEX_TJN(ordercode, "260")
        Dim index500 As Integer = VDIINDEX_TJN(ordercode, "300")
        Dim index550 As Integer = VDIINDEX_TJN(ordercode, "350")
        Dim index600 As Integer = VDIINDEX_TJN(ordercode, "360")
        Dim index650 As Integer = VDIINDEX_TJN(ordercode, "400")
        Dim index660 As Integer = VDIINDEX_TJN(ordercode, "450")
        Dim index700 As Integer = VDIINDEX_TJN(ordercode, "460")
        Dim index750 As Integer = VDIINDEX_TJN(ordercode, "500")
        Dim index850 As Integer = VDIINDEX_TJN(ordercode, "550")
        Dim index900 As Integer = VDIINDEX_TJN(ordercode, "560")
        ' index1400 is the row key for every table read below. An unknown key for part 02 option
        ' 01 therefore makes VDIINDEX_TJN throw before any value is read.
        Dim index1400 As Integer = VDIINDEX_TJN(ordercode, "700")
        Dim index1560 As Integer = VDIINDEX_TJN(ordercode, "760")

        ':index300_NW       = (Record 160 Part)01>Option 01>calculated   dauerhaft  DISPLAY
        ':index350_Fenster = (Record 200 Part)01>Option 01>calculated   dauerhaft  DISPLAY
        ':index400_LS       = (Record 250 Part)03>Option 01>calculated   dauerhaft DISPLAY
        ':index450_SA       = (Record 260 Part)08>Option 01>calculated   dauerhaft    DISPLAY
        ':index500_TJN      = (Record 300 Part)01>Option 02>calculated   dauerhaft   DISPLAY
        ':index550_TR       = (Record 350 Part)01>Option 01>calculated   dauerhaft      DISPLAY
        ':index600_RKM      = (Record 360 Part)01>Option 02>calculated = R?   dauerhaft
        ':index600_r        = (Record 360 Part)02>Option 02>calculated = 63, 80,100 dauerhaft
        ':index650_FB       = (Record 400 Part)01>Option 01>calculated  dauerhaft HINT
        ':index700_RA       = (Record 450 Part)05>Option 01>calculated dauerhaft HINT 
        ':index750_DA       = (Record 460 Part)01>Option 01>calculated  dauerhaft  
        ':index850_DS       = (Record 550 Part)01>Option 01>calculated  dauerhaft   
        ':index900_MT       = (Record 560 Part)08>Option 01>calculated  dauerhaft    
        ':index1400_NT      = (Record 760 Part)04>Option 01>calculated   dauerhaft 
        ':index1560_DISK    = (Record 760 Part)01>Option 01>calculated   dauerhaft   
        ' ! - nur Anzeige !
        ':index1600_PROD_GRUPPE = (Record 760 Part)02>Option 01>returns text "R"             dauerhaft HINT


        Vars_TJN = CopyIndexToDic(index300, index350, index400, index450, index500, index550, index600, index650, index660, index700, index750, index850, index900, index1400, index1560)

        'variablen belegen

        Dim NW As Double
        ' These are Double because they receive VdiRWert results. Columns 4 to 19 of table 730 in
        ' the record-700 row fill NW, D, D1, D2, D4, L1, L2, L, H, L3, L4, L5, D5, DR, MO and L6,
        ' in that order.
        Dim D, D1, D2 As Double
        Dim L, L1, L2, L3, L4, L5, L6, L7 As Double
        Dim H As Double
        Dim DR As Double
        Dim MO As Double
        Dim FARBE1 As Double


        'NW 
        NW = VdiRWert("700", index1400, "730", 1, 4)
        'D
        D = VdiRWert("700", index1400, "730", 1, 5)
        'D1
        D1 = VdiRWert("700", index1400, "730", 1, 6)
        'D2
        D2 = VdiRWert("700", index1400, "730", 1, 7)
        'D4
        Dim D4 As Double = VdiRWert("700", index1400, "730", 1, 8)
        'L1
        L1 = VdiRWert("700", index1400, "730", 1, 9)
        'L2
        L2 = VdiRWert("700", index1400, "730", 1, 10)
        'L
        L = VdiRWert("700", index1400, "730", 1, 11)
        'H
        H = VdiRWert("700", index1400, "730", 1, 12)
        'L3
        L3 = VdiRWert("700", index1400, "730", 1, 13)
        'L4
        L4 = VdiRWert("700", index1400, "730", 1, 14)
        'L5
        L5 = VdiRWert("700", index1400, "730", 1, 15)
        'D5
        Dim D5 As Double = VdiRWert("700", index1400, "730", 1, 16)
        'DR
        DR = VdiRWert("700", index1400, "730", 1, 17)
        'MO
        MO = VdiRWert("700", index1400, "730", 1, 18)
        'L6
        L6 = VdiRWert("700", index1400, "730", 1, 19)


        ' L7 has no table column and is set to 0. DR and MO are then set from record indexes,
        ' replacing the values read from columns 17 and 18.
        L7 = 0
        'Bereich DR
        DR = 0
        ' DR is 1 only when record 760 (part 04 option 01) resolved to D, which is index 2. NONE
        ' leaves DR at 0.
        If index1560 = 2 Then DR = 1
        'MO
        MO = 0
        ' index300 holds record 160, where NONE, E7, E8 and E9 map to 1 to 4. MO is therefore 1
        ' for any of E7 to E9 and 0 for NONE.
        If index300 = 2 Or index300 = 3 Or index300 = 4 Then MO = 1

        'FARBE1
        FARBE1 = 2
        ' FARBE1 stays 2 unless the record-400 index is greater than 2, in which case it becomes
        ' 3.
        If index650 > 2 Then FARBE1 = 3


        ':NW       = (Record 700 Part)05>Option 01>Value 01
        ':D        = (Record 700 Part)05>Option 02>Value 01
        ':D1       = (Record 700 Part)05>Option 02>Value 02
        ':D2       = (Record 700 Part)05>Option 02>Value 03
        ':D4       = (Record 700 Part)05>Option 02>Value 05
        ':D5       = (Record 700 Part)05>Option 02>Value 06
        ':H        = (Record 700 Part)05>Option 02>Value 07
        ':L        = (Record 700 Part)05>Option 02>Value 08
        ':L1       = (Record 700 Part)05>Option 02>Value 09
        ':L2       = (Record 700 Part)05>Option 02>Value 10
        ':L3       = (Record 700 Part)05>Option 02>Value 11
        ':L4       = (Record 700 Part)05>Option 02>Value 12
        ':L5       = (Record 700 Part)05>Option 02>Value 13
        ':L6       = (Record 700 Part)05>Option 02>Value 14
        ':L7       = (Record 700 Part)05>Option 02>Value 15
        ':DR       = (Record 760 Part)04>Option 02>Value 01
        ':MO       = (Record 660 Part)01>Option 02>Value 02,03,04=1 sonst = 0
        ':FARBE1=(Record 400 Part)01>option 2 = 2 case 3,4,5,6,7 then Farbe1 = 3


        Vars_TJN.Add("NW", NW.ToString)
        ' Double.ToString formats with the current thread culture, so the decimal separator
        ' follows the machine locale. Dictionary.Add throws ArgumentException for a key that is
        ' already present, including any key CopyIndexToDic put in.
        Vars_TJN.Add("D", D.ToString)
        Vars_TJN.Add("D1", D1.ToString)
        Vars_TJN.Add("D2", D2.ToString)
        Vars_TJN.Add("D4", D4.ToString)
        Vars_TJN.Add("D5", D5.ToString)
        Vars_TJN.Add("H", H.ToString)
        Vars_TJN.Add("L", L.ToString)
        Vars_TJN.Add("L1", L1.ToString)
        Vars_TJN.Add("L2", L2.ToString)
        Vars_TJN.Add("L3", L3.ToString)
        Vars_TJN.Add("L4", L4.ToString)
        Vars_TJN.Add("L5", L5.ToString)
        Vars_TJN.Add("L6", L6.ToString)
        Vars_TJN.Add("L7", L7.ToString)
        Vars_TJN.Add("DR", DR.ToString)
        Vars_TJN.Add("MO", MO.ToString)
        Vars_TJN.Add("FARBE1", FARBE1.ToString)

    End Function

    ''' <summary>
    ''' Maps one TJN record type to a row index. Unlike DUKV it reads CurrentSignature.SignaturKey,
    ''' upper-cased with the invariant culture, so "NONE" marks an unset option. Record types with
    ''' no branch leave -1, and unmapped keys throw NotSupportedException.
    ''' </summary>
    Private Function VDIINDEX_TJN(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim ret As Integer = -1
        ' NW, D, D1, D2, D4, D5, L, L1, L2, L3, L4, L5, L6, L7, H, DR, MO, FARBE1
        Select Case recordType

            Case "160"
                '938=Regeleinsatz (Mat-Nr.)


                Dim _W1rw As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey.ToUpperInvariant
                ' Record 160 reads part 01 option 02: NONE gives 1, and E7, E8 and E9 give 2, 3
                ' and 4.
                Select Case _W1rw
                    Case "NONE"
                        ret = 1
                    Case "E7"
                        ret = 2
                    Case "E8"
                        ret = 3
                    Case "E9"
                        ret = 4
                    Case Else
                        Throw New NotSupportedException
                End Select


            Case "200"
                ' nur gxx möglich
                ret = 1
                '            5.    Satzart 250
                '            6.    Bezeichnung 003
                '            7.    Signatur 931=Schließkraft
                '                NONE > 1
                '                C > 2


            Case "250"

                ' Record 250 reads part 03 option 01: NONE gives 1 and C gives 2.
                Dim _W1rw As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                Select Case _W1rw
                    Case "NONE"
                        ret = 1
                    Case "C"
                        ret = 2
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "260"
                '    2TJN1000)001>Bezeichnung 001
                '    4TJN1000)001>Bezeichnung 002

            Case "300"

                ' Record 300 reads part 01 option 01: NONE gives 1, K gives 2 and R gives 3.
                ' Record 360 reuses this result to detect R.
                Dim _W1rw As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                Select Case _W1rw
                    Case "NONE"
                        ret = 1
                    Case "K"
                        ret = 2
                    Case "R"
                        ret = 3
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "350"
                '    TJN2000)001>Bezeichnung 001
            Case "360"
                ' R
                If VDIINDEX_TJN(ordercode, "300") = 3 Then
                    'R VDI LTB R1

                    Select Case ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey.ToUpperInvariant
                        ' Record 360 first recurses into record 300, so an unmapped part 01 option
                        ' 01 key throws here as well. Only with R (index 3) does it map part 02
                        ' option 02: 315, 500, 630 and 800 give 1 to 4. Without R the result stays
                        ' -1, not the 0 that DUKV returns.
                        Case "315"
                            ret = 1

                        Case "500"
                            ret = 2

                        Case "630"
                            ret = 3

                        Case "800"
                            ret = 4
                        Case Else
                            Throw New NotSupportedException
                    End Select

                End If

            ' Record 400 has no choice and is fixed at 1.
            Case "400"
                ' keine andere Wahl möglich
                ret = 1

            Case "450"
                '            6.    Satzart 450
                '            7.    Bezeichnung 005
                '            8.    Signatur 940=Sitzdichtung
                '                NONE > 2
                '                S1 > 3
                Dim _W1rw As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                ' Record 450 reads part 05 option 01 and starts at 2: NONE gives 2 and S1 gives 3,
                ' so no valid key yields 1.
                Select Case _W1rw
                    Case "NONE"
                        ret = 2
                    Case "S1"
                        ret = 3
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "460"
                '6TJN1000)001>Bezeichnung 001
                '6TJN1000)003>Bezeichnung 005
            Case "500"
            Case "550"
                '2TJN5000)001>Bezeichnung 001

            Case "560"
            Case "700"

                '            Satzart 700
                '            Bezeichnung 001
                '            Signatur 204=KVS-Reglertyp   (Mat-Nr.)
                Dim _W1rw As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                ' The upper-cased key of part 02 option 01 is compared with Kennung. The first
                ' V700 entry that matches supplies the row, and no match throws
                ' NotSupportedException.
                Dim _VDI700 = V110.V700.FirstOrDefault(Function(v) v.Kennung = _W1rw)
                If _VDI700 IsNot Nothing Then
                    ret = _VDI700.Index
                Else
                    Throw New NotSupportedException
                End If


            Case "760"
                '            Signatur 051=Kategorie 2 (nur 1 möglich)
                '                NONE > 1
                '                D > 2
                Dim _W1rw As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                ' Record 760 reads part 04 option 01: NONE gives 1 and D gives 2. Vars_TJN turns
                ' index 2 into DR = 1.
                Select Case _W1rw
                    Case "NONE"
                        ret = 1
                    Case "D"
                        ret = 2
                    Case Else
                        Throw New NotSupportedException
                End Select

        End Select

        VDIINDEX_TJN = ret

    End Function

#End Region

#Region "DiscValve"

    ''' <summary>
    ''' Only record 700 resolves to a real row here, because VDIINDEX_DiscValves returns -1 for the
    ''' ten other calls. index850, index900 and index1000 are never assigned, so they keep the
    ''' Integer default 0.
    ''' </summary>
    Private Function Vars_DiscValves(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        'VORSICHT MERKMAAL 001 WIRD AUS BEZEICHNUNG GENOMMEN!
        Dim index300 As Integer = VDIINDEX_DiscValves(ordercode, "160")
        Dim index350 As Integer = VDIINDEX_DiscValves(ordercode, "200")
        Dim index400 As Integer = VDIINDEX_DiscValves(ordercode, "250")
        Dim index450 As Integer = VDIINDEX_DiscValves(ordercode, "260")
        Dim index500 As Integer = VDIINDEX_DiscValves(ordercode, "300")
        Dim index550 As Integer = VDIINDEX_DiscValves(ordercode, "350")
        Dim index600 As Integer = VDIINDEX_DiscValves(ordercode, "360")
        Dim index650 As Integer = VDIINDEX_DiscValves(ordercode, "400")
        Dim index700 As Integer = VDIINDEX_DiscValves(ordercode, "450")
        Dim index750 As Integer = VDIINDEX_DiscValves(ordercode, "460")
        Dim index850 As Integer
        Dim index900 As Integer
        Dim index1000 As Integer
        Dim index1100 As Integer = VDIINDEX_DiscValves(ordercode, "700")
        Dim DiscValvesVdiIndex As String

        ' Both CopyIndexToString and CopyIndexToDic take their arguments by position, so the two
        ' calls must keep the same order. With row 5 for record 700, each receives -1 ten times,
        ' then 0 three times, then 5.
        DiscValvesVdiIndex = CopyIndexToString(index300, index350, index400, index450, index500, index550, index600, index650, index700, index750, index850, index900, index1000, index1100)
        'Disc Valves
        Dim disc As Dictionary(Of String, String)

        disc = CopyIndexToDic(index300, index350, index400, index450, index500, index550, index600, index650, index700, index750, index850, index900, index1000, index1100)
        ' D comes from column 8 of the record-700 row through the three-argument VdiRWert
        ' overload. D1 and L1 come from columns 5 and 6 of table 730 in the same row.
        Dim Durchmesser As Double = VdiRWert("700", index1100, 8)
        Dim D1 As Double = VdiRWert("700", index1100, "730", 1, 5)
        Dim L1 As Double = VdiRWert("700", index1100, "730", 1, 6)
        disc.Add("D", Durchmesser.ToString)
        disc.Add("D1", D1.ToString)
        disc.Add("L1", L1.ToString)

        ' FARBE1 is never assigned, so the value written is "0".
        Dim FARBE1 As Integer
        disc.Add("FARBE1", FARBE1.ToString)
        disc.Add("VDIIND", DiscValvesVdiIndex)
        Vars_DiscValves = disc
    End Function
    ''' <summary>
    ''' Handles only record 700. Every other record type returns the initial -1.
    ''' </summary>
    Private Function VDIINDEX_DiscValves(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim ret As Integer = -1
        ' NW, D, D1, D2, D4, D5, L, L1, L2, L3, L4, L5, L6, L7, H, DR, MO, FARBE1
        Select Case recordType
            Case "700"
                'Disc Valves
                'Ventil ist immer DUKV und QLE gleichzeitig vorhanden, egal ob SS, oder PN.
                ' V110.V700 --> Kennung --> Satzart 700 
                Dim VentilTyp As String
                ' The key is the presentation of the whole order code, not of a part option.
                ' Single throws InvalidOperationException when no V700 entry, or more than one,
                ' has that Kennung, unlike the NotSupportedException thrown by the other index
                ' functions.
                VentilTyp = ordercode.CurrentPresentation  'D,R oder S 
                ret = V110.V700.Single(Function(v) v.Kennung = VentilTyp).Index
            Case Else
                ret = ret
        End Select

        VDIINDEX_DiscValves = ret

    End Function
#End Region

#Region "QLE_Old"

    ''' <summary>
    ''' Collects QLE indexes through VDIINDEX_QLE and reads width and height values for the
    ''' record-700 row and its record-710.01 sub-row. It sets the O and U flags from record 300 and
    ''' picks the FARBE pair from two parallel lists selected by records 400 and 450. The pair is
    ''' exported as FARBE1 and FARBE2, whereas Vars_QLE uses FARBERAL1 and FARBESCHATTIERUNG1.
    ''' </summary>
    Private Function Vars_QLE_OLD(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        Dim index300 As Integer = VDIINDEX_QLE(ordercode, "160")
        Dim index350 As Integer = VDIINDEX_QLE(ordercode, "200")
        Dim index400 As Integer = VDIINDEX_QLE(ordercode, "250")
        Dim index450 As Integer = VDIINDEX_QLE(ordercode, "260")
        Dim index500 As Integer = VDIINDEX_QLE(ordercode, "300")
        Dim index550 As Integer = VDIINDEX_QLE(ordercode, "350")
        Dim index600 As Integer = VDIINDEX_QLE(ordercode, "360")
        Dim index650 As Integer = VDIINDEX_QLE(ordercode, "400")
        Dim index700 As Integer = VDIINDEX_QLE(ordercode, "450")
        Dim index750 As Integer = VDIINDEX_QLE(ordercode, "460")
        Dim index850 As Integer
        Dim index900 As Integer
        Dim index1000 As Integer
        Dim index1100 As Integer = VDIINDEX_QLE(ordercode, "700")

        Dim QLEVdiIndex As String

        QLEVdiIndex = CopyIndexToString(index300, index350, index400, index450, index500, index550, index600, index650, index700, index750, index850, index900, index1000, index1100)

        Dim qkl As Dictionary(Of String, String)
        qkl = CopyIndexToDic(index300, index350, index400, index450, index500, index550, index600, index650, index700, index750, index850, index900, index1000, index1100)

        'Werte Finden und zuweiseN
        Dim B As Double
        Dim B1 As Double
        Dim H As Double
        Dim H1 As Double
        ' The capacity 3 * 14 only preallocates space. The list starts empty and receives 42 items
        ' only when index650 is 2.
        Dim Indexlist As New List(Of Integer)(3 * 14)


        ' I71 selects the sub-row of table 710.01 within the record-700 row, and it is also
        ' exported under the key I71.
        Dim I71 As Integer = VDIINDEX_QLE(ordercode, "710.01")

        ' B and H come from columns 6 and 7 of the record-700 row. B1 and H1 come from columns 5
        ' and 4 of table 710.01, addressed by both the record-700 row and I71.
        B = VdiRWert("700", index1100, 6)
        B1 = VdiRWert("710.01", index1100, I71, 5)
        H = VdiRWert("700", index1100, 7)
        H1 = VdiRWert("710.01", index1100, I71, 4)

        Dim O As Integer
        Dim U As Integer
        ' O and U are exclusive flags taken from the record-300 index: 1 sets O, 2 sets U, and any
        ' other value, -1 included, leaves both at 0.
        If index500 = 1 Then 'K
            O = 1
            U = 0
        ElseIf index500 = 2 Then 'A
            O = 0
            U = 1
        End If
        Dim FARBE1 As Double
        ' FARBE1 is banded by the record-700 row. Below 7 gives 350, 7 to 9 gives 485, 10 to 12
        ' gives 700, and 13 or more gives 770, so row 11 yields 700 and -1 falls into the first
        ' band. The value is exported under the key B4.
        If index1100 < 7 Then 'Boden 468
            FARBE1 = 350
        ElseIf index1100 > 6 AndAlso index1100 < 10 Then
            FARBE1 = 485
        ElseIf index1100 > 9 AndAlso index1100 < 13 Then
            FARBE1 = 700
        ElseIf index1100 > 12 Then
            FARBE1 = 770
        End If

        Dim FARBERAL1 As Integer
        Dim FARBESCHATTIERUNG1 As Integer
        ' Record-400 index 1 sets a fixed pair. Any index other than 1 or 2 leaves both values at
        ' 0.
        If index650 = 1 Then
            FARBERAL1 = 226
            FARBESCHATTIERUNG1 = 29
        End If

        ' Two 21-item lists are appended back to back. Item n of the first half is paired with
        ' item n + 21 of the second half.
        If index650 = 2 Then
            '           200      250      315  400     500      630    800  1000  Inch
            Indexlist.AddRange({164, 174, 188, 219, 220, 221, 223, 224, 226, 228, 38, 65, 77, 99, 109, 111, 132, 163, 190, 200, 222})
            '           200      250      315  400     500      630    800  1000  inch
            Indexlist.AddRange({163, 173, 191, 220, 230, 220, 222, 225, 228, 230, 39, 66, 78, 106, 112, 129, 156, 184, 186, 206, 227})

            ' A record-450 index of 0 or -1 is raised to 1 before the lists are read.
            If index700 <= 0 Then index700 = 1

            ' Reads are zero-based. For example, index700 = 1 reads Indexlist(1) = 174 and
            ' Indexlist(1 + 42 \ 2) = Indexlist(22) = 173. An index700 of 21 or more pushes the
            ' second read past item 41 and throws ArgumentOutOfRangeException.
            FARBERAL1 = Indexlist.Item(index700)
            FARBESCHATTIERUNG1 = Indexlist.Item(index700 + (Indexlist.Count \ 2))


        End If

        qkl.Add("B", B.ToString)
        qkl.Add("B1", B1.ToString)
        qkl.Add("B4", FARBE1.ToString)

        qkl.Add("H", H.ToString)
        qkl.Add("H1", H1.ToString)

        qkl.Add("I71", I71.ToString)
        ' The key FARBE1 carries FARBERAL1 and FARBE2 carries FARBESCHATTIERUNG1; the banded
        ' FARBE1 value went out as B4.
        qkl.Add("FARBE1", FARBERAL1.ToString)
        qkl.Add("FARBE2", FARBESCHATTIERUNG1.ToString)
        qkl.Add("O", O.ToString)
        qkl.Add("U", U.ToString)
        qkl.Add("VDIIND", QLEVdiIndex)
        Vars_QLE_OLD = qkl



    End Function

#End Region

#Region "QLE"
    ''' <summary>
    ''' Public QLE builder that resolves only records 300, 400, 450 and 700 and sub-record 710.01.
    ''' Every other slot of the VDIIND string and the index dictionary is passed as -1. Otherwise it
    ''' follows Vars_QLE_OLD, except that it reads B through VdiIWert, reads its FARBE table
    ''' one-based, and falls back to the pair 227/459 when record 450 is -1.
    ''' </summary>
    Public Function Vars_QLE(ByVal orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim VDIIndex300 As Integer
        Dim VDIIndex400 As Integer
        Dim VDIIndex450 As Integer
        Dim VDIIndex700 As Integer
        Dim VDIIndex71 As Integer

        ' This 43-element array is replaced by a 42-element literal before it is read, and only
        ' when record 400 is 2, so Length \ 2 is 21.
        Dim VDIIndexArray(42) As Integer 'QLE2 umstellung 2020
        VDIIndex300 = VDIINDEX_QLE(orderCode, "300")
        VDIIndex400 = VDIINDEX_QLE(orderCode, "400")
        VDIIndex450 = VDIINDEX_QLE(orderCode, "450")
        VDIIndex700 = VDIINDEX_QLE(orderCode, "700")
        VDIIndex71 = VDIINDEX_QLE(orderCode, "710.01")
        ' The slots follow the argument order used in Vars_QLE_OLD: record 300 is fifth, records
        ' 400 and 450 are eighth and ninth, and record 700 is fourteenth.
        Dim VDIIndexString As String = CopyIndexToString(-1, -1, -1, -1, VDIIndex300, -1, -1, VDIIndex400, VDIIndex450, -1, -1, -1, -1, VDIIndex700)
        Dim QLEVDIStructure = CopyIndexToDic(-1, -1, -1, -1, VDIIndex300, -1, -1, VDIIndex400, VDIIndex450, -1, -1, -1, -1, VDIIndex700)

        Dim B, B1, B4, H, H1 As Double
        ' B is read through VdiIWert, while B1, H and H1 use VdiRWert. The columns match
        ' Vars_QLE_OLD: B is 6 and H is 7 of the record-700 row, and B1 is 5 and H1 is 4 of table
        ' 710.01 at sub-row VDIIndex71.
        B = VdiIWert("700", VDIIndex700, 6)
        B1 = VdiRWert("710.01", VDIIndex700, VDIIndex71, 5)
        H = VdiRWert("700", VDIIndex700, 7)
        H1 = VdiRWert("710.01", VDIIndex700, VDIIndex71, 4)
        'O U
        Dim O, U As Integer
        ' The O and U rule is the same as in Vars_QLE_OLD: record-300 index 1 sets O, 2 sets U,
        ' and anything else leaves both at 0.
        If VDIIndex300 = 1 Then
            O = 1
            U = 0
        ElseIf VDIIndex300 = 2 Then
            O = 0
            U = 1
        End If
        'B4
        If VDIIndex700 < 7 Then
            ' B4 uses the same bands as FARBE1 in Vars_QLE_OLD, so row 8 gives 485 and row 13
            ' gives 770.
            B4 = 350
        ElseIf VDIIndex700 > 6 AndAlso VDIIndex700 < 10 Then
            B4 = 485
        ElseIf VDIIndex700 > 9 AndAlso VDIIndex700 < 13 Then
            B4 = 700
        ElseIf VDIIndex700 > 12 Then
            B4 = 770
        End If


        Dim Farbe1 As Integer
        Dim Farbe2 As Integer
        'Schattierung FRBE 1 2
        If VDIIndex400 = 1 Then
            ' Record-400 index 1 gives the pair 227 and 459, and so does index 2 when record 450
            ' is -1. Any other record-400 value leaves both at 0.
            Farbe1 = 227
            Farbe2 = 459
        End If

        If VDIIndex400 = 2 Then
            'füllt VDIIndex mit Werten
            VDIIndexArray = New Integer() {165, 175, 189, 220, 221, 222, 224, 225, 227, 229, 38, 65, 77, 99, 109, 111, 132, 164, 191, 201, 223, 397, 407, 421, 452, 453, 454, 456, 457, 459, 461, 270, 297, 309, 331, 341, 343, 364, 396, 423, 433, 455}
            ' A record-450 index of 0 is treated as 1.
            If VDIIndex450 = 0 Then
                VDIIndex450 = 1
            End If
            If VDIIndex450 = -1 Then
                Farbe1 = 227
                Farbe2 = 459
            Else
                ' Reads are one-based. Index 1 reads items 0 and 21, giving 165 and 397; index 21
                ' reads items 20 and 41, giving 223 and 455. An index above 21, or below -1, falls
                ' outside the 42 items and throws IndexOutOfRangeException.
                Farbe1 = VDIIndexArray(VDIIndex450 - 1)
                Farbe2 = VDIIndexArray(VDIIndex450 + (VDIIndexArray.Length \ 2) - 1)
            End If
        End If


        QLEVDIStructure.Add("B", B.ToString)
        QLEVDIStructure.Add("B1", B1.ToString)
        QLEVDIStructure.Add("B4", B4.ToString())
        QLEVDIStructure.Add("H", H.ToString())
        QLEVDIStructure.Add("H1", H1.ToString())
        QLEVDIStructure.Add("I71", VDIIndex71.ToString())
        ' These key names differ from Vars_QLE_OLD, which exports the same kind of pair as FARBE1
        ' and FARBE2.
        QLEVDIStructure.Add("FARBERAL1", Farbe1.ToString())
        QLEVDIStructure.Add("FARBESCHATTIERUNG1", Farbe2.ToString())
        QLEVDIStructure.Add("O", O.ToString())
        QLEVDIStructure.Add("U", U.ToString())
        QLEVDIStructure.Add("VDIIND", VDIIndexString)

        Return QLEVDIStructure
    End Function

#End Region

End Class
