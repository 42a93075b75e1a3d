' Builds the name-to-value dictionaries for the X-GRILLE cover, A/SL and AT variants from an order
' code. Each Vars_ function asks its index function for an index per record type ("160" to "700"),
' then packs those indices into a string and a dictionary with CopyIndexToString and
' CopyIndexToDic. After that it adds dimensions and colour codes derived from the index tables.
' The index functions read parts and options of the order code and match their keys against fixed
' values or against Name entries in the V110 tables. Record "450" computes the "400" index first
' and uses it to pick the table it searches.
Imports System.ComponentModel.DataAnnotations
Imports VDI100
Imports Tools.DataExtensions
Imports Tools.VDIRechenoperationen

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Returns an index for one record type of the order code. The result is -1 for a record type
    ''' without a case, or when an option key matches none of the listed values. Cases "200" and
    ''' "450" return directly instead of going through rVal.
    ''' </summary>
    Private Function INDEX_XGRILLE_Basic(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal recordType As String) As Integer
        Dim rVal As Integer = -1
        Select Case recordType
            'Blende 
            Case "160"
                ' The Blende key maps to fixed numbers 1 to 5. Any other key leaves -1.
                Select Case ordercode.GetPart("07").GetOption("06").CurrentSignature.SignaturKey
                    Case "A"
                        rVal = 1
                    Case "AG"
                        rVal = 2
                    Case "AS"
                        rVal = 3
                    Case "D"
                        rVal = 4
                    Case "DG"
                        rVal = 5
                End Select
                'Schwenktisch
            Case "200"
                ' The presentation is wrapped in brackets to match the table names, so "A1"
                ' becomes "[A1]". Single throws if no entry, or more than one entry, carries that
                ' name.
                Dim SignaturKEy = $"[{ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation}]"
                Return V110.V200.Single(Function(n) n.Name = SignaturKEy).Index
            Case "250" 'keine Schlitze
                rVal = -1
                'Bodenträger

            Case "260"
                Dim V2600 As String = ordercode.GetPart("11").GetOption("01").CurrentSignature.SignaturKey
                ' Only the presentation "B1" lets the part 11 key decide. Under "B1" an unknown
                ' key gives -1, while every other presentation gives 1 whatever the key is.
                Select Case ordercode.GetPart("10").GetOption("01").CurrentPresentation
                    Case "B1"
                        Select Case V2600
                            Case "VS"
                                rVal = 1
                            Case "KF"
                                rVal = 2
                            Case "KB"
                                rVal = 3
                        End Select
                    Case Else
                        rVal = 1
                End Select
                'Bodenschiene
            Case "300"
                rVal = -1
                'Einhausung Regenschutz 
            Case "350"
                rVal = -1

                'Schutzgitter Riementrieb
            Case "360"
                rVal = -1
                'Mittenhalterung
            Case "400"
                ' The key is uppercased, so "none" and "None" both match "NONE" and give 1. "P1"
                ' gives 2, and anything else gives -1.
                Dim V4000 As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                Select Case V4000
                    Case "NONE"
                        rVal = 1
                    Case "P1"
                        rVal = 2
                End Select

            Case "450"
                ' The "P1" test here uses CurrentPresentation, while case "400" tests the
                ' uppercased signature key. The V400 entry is chosen by the recursive "400" index,
                ' then option 02 is looked up by name in its V450 list. A missing name, or any
                ' presentation other than P1, yields 1.
                If ordercode.GetPart("12").GetOption("01").CurrentPresentation = "P1" Then
                    Dim V400 = V110.V400(INDEX_XGRILLE_Basic(ordercode, "400"))
                    Dim wahl As String = ordercode.GetPart("12").GetOption("02").CurrentPresentation
                    Dim Auswahl = V400.V450.SingleOrDefault(Function(N) N.Name = wahl)
                    Return If(Auswahl IsNot Nothing, Auswahl.Index, 1)
                Else
                    Return 1
                End If
            ' No statements follow, so record "460" returns the initial -1.
            Case "460"

            Case "700"

                ' The two option presentations are joined with "x", so "600" and "250" give
                ' "600x250". The first entry with that name wins, and no match throws
                ' NotSupportedException.
                Dim BrettgroesseBezeichnung = $"{ordercode.GetPart("09").GetOption("01").CurrentPresentation}x{ordercode.GetPart("09").GetOption("02").CurrentPresentation}"

                Dim Value = V110.V700.FirstOrDefault(Function(N) N.Name = BrettgroesseBezeichnung)

                If Not Value Is Nothing Then
                    rVal = Value.Index

                Else
                    Throw New NotSupportedException()
                End If

        End Select
        Return rVal


    End Function

    'Deckschiene
    Private Function Vars_X_GRILLE_Cover(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        ' Every index comes from INDEX_XGRILLE_Cover, not INDEX_XGRILLE_Basic. The order of the
        ' fourteen arguments below must match what CopyIndexToString and CopyIndexToDic expect.
        Dim VDI160 As Integer = INDEX_XGRILLE_Cover(ordercode, "160")
        Dim VDI200 As Integer = INDEX_XGRILLE_Cover(ordercode, "200")
        Dim VDI250 As Integer = INDEX_XGRILLE_Cover(ordercode, "250")
        Dim VDI260 As Integer = INDEX_XGRILLE_Cover(ordercode, "260")
        Dim VDI300 As Integer = INDEX_XGRILLE_Cover(ordercode, "300")
        Dim VDI350 As Integer = INDEX_XGRILLE_Cover(ordercode, "350")
        Dim VDI360 As Integer = INDEX_XGRILLE_Cover(ordercode, "360")
        Dim VDI400 As Integer = INDEX_XGRILLE_Cover(ordercode, "400")
        Dim VDI450 As Integer = INDEX_XGRILLE_Cover(ordercode, "450")
        Dim VDI460 As Integer = INDEX_XGRILLE_Cover(ordercode, "460")
        ' These three are never assigned, so they are passed on as 0.
        Dim VDI500 As Integer
        Dim VDI550 As Integer
        Dim VDI560 As Integer
        Dim VDI700 As Integer = INDEX_XGRILLE_Cover(ordercode, "700")
        Dim VDIINDEX As String = CopyIndexToString(
                                                        VDI160, VDI200, VDI250, VDI260,
                                                        VDI300, VDI350, VDI360, VDI400,
                                                        VDI450, VDI460, VDI500,
                                                        VDI550, VDI560, VDI700)

        Dim D As Dictionary(Of String, String) = CopyIndexToDic(
                                                VDI160, VDI200, VDI250, VDI260,
                                                VDI300, VDI350, VDI360, VDI400,
                                                VDI450, VDI460, VDI500,
                                                VDI550, VDI560, VDI700)

        Dim VDI700_L As Double
        Dim VDI700_H As Double
        Dim Schlitze As Integer

        Dim STEG As Integer
        Dim STEGVERTIKAL As Integer

        Dim FARBERAL1 As Integer
        Dim FARBERAL2 As Integer

        Dim FarbListe = New List(Of Integer)(21)

        ' L and H are read from the 700 record at index VDI700, through VdiRWert with 5 and
        ' VdiIWert with 7. STEG, STEGVERTIKAL and the slot count below all derive from these two
        ' values.
        VDI700_L = VdiRWert("700", VDI700, 5)
        VDI700_H = VdiIWert("700", VDI700, 7)

        STEG = 0
        ' The bound is inclusive, so H = 225 sets STEG while H = 224.9 does not. 225 is also where
        ' the slot table below switches bands.
        If VDI700_H >= 225 Then
            STEG = 1
        End If

        STEGVERTIKAL = 0
        ' The test is strictly greater, so L = 625 leaves STEGVERTIKAL at 0.
        If VDI700_L > 625 Then
            STEGVERTIKAL = 1
        End If

        ' AndAlso binds tighter than OrElse, so each test joins two ranges. Below 225, the bands
        ' are 20 wide from 134; from 225, they are 40 wide from 260. For example, H = 180 gives 7,
        ' H = 240 gives 4 and H = 310 gives 6. An H up to 124 or from 526 matches nothing and
        ' leaves Schlitze at 0.
        If VDI700_H > 124 AndAlso VDI700_H < 134 OrElse VDI700_H > 224 AndAlso VDI700_H < 260 Then
            Schlitze = 4

        ElseIf VDI700_H > 133 AndAlso VDI700_H < 154 OrElse VDI700_H > 259 AndAlso VDI700_H < 300 Then
            Schlitze = 5

        ElseIf VDI700_H > 153 AndAlso VDI700_H < 174 OrElse VDI700_H > 299 AndAlso VDI700_H < 340 Then
            Schlitze = 6

        ElseIf VDI700_H > 173 AndAlso VDI700_H < 194 OrElse VDI700_H > 339 AndAlso VDI700_H < 380 Then
            Schlitze = 7

        ElseIf VDI700_H > 193 AndAlso VDI700_H < 214 OrElse VDI700_H > 379 AndAlso VDI700_H < 420 Then
            Schlitze = 8

        ElseIf VDI700_H > 213 AndAlso VDI700_H < 225 OrElse VDI700_H > 419 AndAlso VDI700_H < 460 Then
            Schlitze = 9

        ElseIf VDI700_H > 459 AndAlso VDI700_H < 500 Then
            Schlitze = 10

        ElseIf VDI700_H > 499 AndAlso VDI700_H < 526 Then
            Schlitze = 11
        End If


        ' The list holds 22 codes, and VDI450 and VDI460 select from it by 1-based position, so 3
        ' gives 249. Positions 8 and 9 hold 298 and 299, the same pair used when VDI400 is 1. A
        ' position outside 1 to 22 makes Item throw ArgumentOutOfRangeException.
        FarbListe.AddRange({103, 239, 249, 263, 294, 295, 296, 298, 299, 301, 303, 112, 139, 151, 173, 183, 185, 206, 238, 265, 275, 297})

        ' VDI400 is 1 for the "NONE" key, and that case uses the fixed pair instead of the list.
        If VDI400 = 1 Then
            FARBERAL1 = 298
            FARBERAL2 = 299
        Else
            ' A zero index is treated as 1, so it selects the first code, 103.
            If VDI450 = 0 Then VDI450 = 1
            If VDI460 = 0 Then VDI460 = 1

            FARBERAL1 = FarbListe.Item(VDI450 - 1)
            FARBERAL2 = FarbListe.Item(VDI460 - 1)
        End If

        ' Add throws ArgumentException on a key that already exists, so these keys must not be
        ' among those that CopyIndexToDic puts in. Double.ToString follows the current culture, so
        ' a fractional value may be written with a comma.
        D.Add("L", VDI700_L.ToString)
        D.Add("H", VDI700_H.ToString)
        D.Add("STEG", STEG.ToString)
        D.Add("STEGVERTIKAL", STEGVERTIKAL.ToString)
        D.Add("N", Schlitze.ToString)
        D.Add("FARBERAL1", FARBERAL1.ToString)
        D.Add("FARBERAL2", FARBERAL2.ToString)
        D.Add("VDIIND", VDIINDEX)


        Return D
    End Function


    ''' <summary>
    ''' Maps record types to indices the same way INDEX_XGRILLE_Basic does, except that "460" has
    ''' its own case here. Record "450" recurses into this function rather than into Basic.
    ''' </summary>
    Private Function INDEX_XGRILLE_Cover(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal recordType As String) As Integer
        Dim rVal As Integer = -1
        Select Case recordType
            'Blende 
            Case "160"
                Select Case ordercode.GetPart("07").GetOption("06").CurrentSignature.SignaturKey
                    Case "A"
                        rVal = 1
                    Case "AG"
                        rVal = 2
                    Case "AS"
                        rVal = 3
                    Case "D"
                        rVal = 4
                    Case "DG"
                        rVal = 5
                End Select
                'Schwenktisch
            Case "200"
                Dim SignaturKEy = $"[{ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation}]"
                Return V110.V200.Single(Function(n) n.Name = SignaturKEy).Index
            Case "250" 'keine Schlitze
                rVal = -1
                'Bodenträger

            Case "260"
                Dim V2600 As String = ordercode.GetPart("11").GetOption("01").CurrentSignature.SignaturKey
                Select Case ordercode.GetPart("10").GetOption("01").CurrentPresentation
                    Case "B1"
                        Select Case V2600
                            Case "VS"
                                rVal = 1
                            Case "KF"
                                rVal = 2
                            Case "KB"
                                rVal = 3
                        End Select
                    Case Else
                        rVal = 1
                End Select
            Case "300"
                rVal = -1

            Case "350"
                rVal = -1


            Case "360"
                rVal = -1

            Case "400"
                Dim V4000 As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                Select Case V4000
                    Case "NONE"
                        rVal = 1
                    Case "P1"
                        rVal = 2
                End Select
            Case "450"
                If ordercode.GetPart("12").GetOption("01").CurrentPresentation = "P1" Then
                    Dim V400 = V110.V400(INDEX_XGRILLE_Cover(ordercode, "400"))
                    Dim wahl As String = ordercode.GetPart("12").GetOption("02").CurrentPresentation
                    Dim Auswahl = V400.V450.SingleOrDefault(Function(N) N.Name = wahl)
                    Return If(Auswahl IsNot Nothing, Auswahl.Index, 1)
                Else
                    Return 1
                End If
            Case "460"
                ' The second colour applies only when part 13 reads "P2". It always searches
                ' V110.V400(2), the entry that "400" selects for "P1", and looks up option 02 by
                ' name. A missing name, or any other presentation, yields 1.
                If ordercode.GetPart("13").GetOption("01").CurrentPresentation = "P2" Then
                    Dim V400 = V110.V400(2)
                    Dim Wahl As String = ordercode.GetPart("13").GetOption("02").CurrentPresentation
                    Dim Auswahl = V400.V450.SingleOrDefault(Function(N) N.Name = Wahl)
                    Return If(Auswahl IsNot Nothing, Auswahl.Index, 1)
                Else
                    Return 1
                End If


            ' This works like the "700" case in INDEX_XGRILLE_Basic: an unknown board size throws
            ' NotSupportedException.
            Case "700"

                Dim BrettgroesseBezeichnung = $"{ordercode.GetPart("09").GetOption("01").CurrentPresentation}x{ordercode.GetPart("09").GetOption("02").CurrentPresentation}"

                Dim Value = V110.V700.FirstOrDefault(Function(N) N.Name = BrettgroesseBezeichnung)

                If Not Value Is Nothing Then
                    rVal = Value.Index

                Else
                    Throw New NotSupportedException()
                End If

        End Select

        Return rVal

    End Function

    ''' <summary>
    ''' Takes all fourteen indices from VDIINDEX_ASL, and reads L and H from positions 3 and 4 of
    ''' the V730(1) row of the V110 entry at VDI700. The colours are the raw "400" and "450"
    ''' indices.
    ''' </summary>
    Private Function Vars_A_SL(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim Farbe1, Farbe2 As Integer
        Dim VDI160 As Integer = VDIINDEX_ASL(ordercode, "160")
        Dim VDI200 As Integer = VDIINDEX_ASL(ordercode, "200")
        Dim VDI250 As Integer = VDIINDEX_ASL(ordercode, "250")
        Dim VDI260 As Integer = VDIINDEX_ASL(ordercode, "260")
        Dim VDI300 As Integer = VDIINDEX_ASL(ordercode, "300")
        Dim VDI350 As Integer = VDIINDEX_ASL(ordercode, "350")
        Dim VDI360 As Integer = VDIINDEX_ASL(ordercode, "360")
        Dim VDI400 As Integer = VDIINDEX_ASL(ordercode, "400")
        Dim VDI450 As Integer = VDIINDEX_ASL(ordercode, "450")
        Dim VDI460 As Integer = VDIINDEX_ASL(ordercode, "460")
        Dim VDI500 As Integer = VDIINDEX_ASL(ordercode, "500")
        Dim VDI550 As Integer = VDIINDEX_ASL(ordercode, "550")
        Dim VDI560 As Integer = VDIINDEX_ASL(ordercode, "560")
        Dim VDI700 As Integer = VDIINDEX_ASL(ordercode, "700")
        Dim VDIINDEX As String = CopyIndexToString(
                                                        VDI160, VDI200, VDI250, VDI260,
                                                        VDI300, VDI350, VDI360, VDI400,
                                                        VDI450, VDI460, VDI500,
                                                        VDI550, VDI560, VDI700)

        Dim D As Dictionary(Of String, String) = CopyIndexToDic(
                                                VDI160, VDI200, VDI250, VDI260,
                                                VDI300, VDI350, VDI360, VDI400,
                                                VDI450, VDI460, VDI500,
                                                VDI550, VDI560, VDI700)

        ' V110 is indexed directly with VDI700. An unknown board size has already thrown in
        ' VDIINDEX_ASL, so the index here is always one that was found.
        Dim VDI700_L As Double = V110(VDI700).V730(1).sArray(3)
        Dim VDI700_H As Double = V110(VDI700).V730(1).sArray(4)


        ' For SL-2014 this gives 19 and 31, and for ASL-2014 it gives 10 and 10. Any other series
        ' gives -1 for both.
        Farbe1 = VDI400
        Farbe2 = VDI450

        D.Add("L", VDI700_L.ToString)
        D.Add("H", VDI700_H.ToString)

        D.Add("FARBE1", Farbe1.ToString)
        D.Add("FARBE2", Farbe2.ToString)
        D.Add("VDIIND", VDIINDEX)


        Return D
    End Function

    ''' <summary>
    ''' Record types whose case is empty keep the initial -1, as do "400" and "450" for a series
    ''' other than the two listed. "710.01" always gives 1.
    ''' </summary>
    Private Function VDIINDEX_ASL(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal recordType As String) As Integer
        Dim rVal As Integer = -1
        Select Case recordType
            'Blende 
            Case "160"
                Dim V1600 = ordercode.GetPart("07").GetOption("06")
                ' The table Name is compared with the option's signature key. Unlike "700", no
                ' match gives -1 instead of throwing.
                Dim V1601 = V110.V160.FirstOrDefault(Function(n) n.Name = V1600.CurrentSignature.SignaturKey)

                If V1601 IsNot Nothing Then
                    rVal = V1601.Index
                Else
                    rVal = -1
                End If
            Case "200"
                'Schwenktisch


            Case "250" 'keine Schlitze

            Case "260"
                'Bodenträger

            Case "300"


            Case "350"


            Case "360"


            Case "400" 'Mittenhalterung
                ' The series name must match exactly, including case.
                If ordercode.Serie = "SL-2014" Then
                    rVal = 19
                ElseIf ordercode.Serie = "ASL-2014" Then
                    rVal = 10
                End If

            Case "450"
                If ordercode.Serie = "SL-2014" Then
                    rVal = 31
                ElseIf ordercode.Serie = "ASL-2014" Then
                    rVal = 10
                End If

            Case "460"

            Case "500"

            Case "550"

            Case "560"
            Case "700"
                ' This reads the presentation of part 09 itself, not its options. Replace changes
                ' every "x" to " x ", so "600x250" becomes "600 x 250", and the table names must
                ' use that spaced form.
                Dim BrettgroesseBezeichnung = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")

                Dim V700 = V110.V700.FirstOrDefault(Function(N) N.Name = BrettgroesseBezeichnung)

                If Not V700 Is Nothing Then
                    rVal = V700.Index

                Else
                    Throw New NotSupportedException()
                End If

            Case "710.01"
                rVal = 1
        End Select
        Return rVal
    End Function


    ''' <summary>
    ''' Works like Vars_A_SL, but takes its indices from VDIINDEX_AT and also adds B, read from
    ''' position 5 of the same V730(1) row.
    ''' </summary>
    Private Function Vars_AT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim Farbe1, Farbe2 As Integer
        Dim VDI160 As Integer = VDIINDEX_AT(ordercode, "160")
        Dim VDI200 As Integer = VDIINDEX_AT(ordercode, "200")
        Dim VDI250 As Integer = VDIINDEX_AT(ordercode, "250")
        Dim VDI260 As Integer = VDIINDEX_AT(ordercode, "260")
        Dim VDI300 As Integer = VDIINDEX_AT(ordercode, "300")
        Dim VDI350 As Integer = VDIINDEX_AT(ordercode, "350")
        Dim VDI360 As Integer = VDIINDEX_AT(ordercode, "360")
        Dim VDI400 As Integer = VDIINDEX_AT(ordercode, "400")
        Dim VDI450 As Integer = VDIINDEX_AT(ordercode, "450")
        Dim VDI460 As Integer = VDIINDEX_AT(ordercode, "460")
        Dim VDI500 As Integer = VDIINDEX_AT(ordercode, "500")
        Dim VDI550 As Integer = VDIINDEX_AT(ordercode, "550")
        Dim VDI560 As Integer = VDIINDEX_AT(ordercode, "560")
        Dim VDI700 As Integer = VDIINDEX_AT(ordercode, "700")
        Dim VDIINDEX As String = CopyIndexToString(
                                                        VDI160, VDI200, VDI250, VDI260,
                                                        VDI300, VDI350, VDI360, VDI400,
                                                        VDI450, VDI460, VDI500,
                                                        VDI550, VDI560, VDI700)

        Dim D As Dictionary(Of String, String) = CopyIndexToDic(
                                                VDI160, VDI200, VDI250, VDI260,
                                                VDI300, VDI350, VDI360, VDI400,
                                                VDI450, VDI460, VDI500,
                                                VDI550, VDI560, VDI700)


        Dim VDI700_L As Double = V110(VDI700).V730(1).sArray(3)
        Dim VDI700_H As Double = V110(VDI700).V730(1).sArray(4)
        Dim VDI700_B As Double = V110(VDI700).V730(1).sArray(5)


        Dim V10 As String = ordercode.GetPart("10").GetOption("01").CurrentSignature.SignaturKey

        Select Case V10
            Case "A1"
            Case "B1"
        End Select

        ' The colours are the raw "400" and "450" indices that VDIINDEX_AT returns, with no lookup
        ' in a colour list.
        Farbe1 = VDI400
        Farbe2 = VDI450

        ' The keys L, H and B must not already be present in the dictionary from CopyIndexToDic,
        ' or Add throws.
        D.Add("L", VDI700_L.ToString)
        D.Add("H", VDI700_H.ToString)
        D.Add("B", VDI700_B.ToString)

        D.Add("FARBE1", Farbe1.ToString)
        D.Add("FARBE2", Farbe2.ToString)
        D.Add("VDIIND", VDIINDEX)

        Return D
    End Function

End Class
