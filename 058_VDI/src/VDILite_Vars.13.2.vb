Imports CYSADEX.Business.Product.Entities
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Repository

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Builds the AGS_UK variables. b holds option 01 and h option 02 of part 09, and b is
    ''' emitted under the key L.
    ''' </summary>
    Protected Friend Shared Function VARSLite_AGS_UK(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim vars = New VdiVariableData
        Dim b As Double
        Dim h As Double
        Dim T As Double
        Dim farbe As String = String.Empty

        'Auswertung in den Variablen abspeichern
        If ordercode.GetPart("07").GetOption("06").CurrentSignature.Presentation = "T" Then
            ' T is 1 only for the exact code "T".
            T = 1
        Else
            T = 0
        End If

        'Hoehe = Code 8.1
        b = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Breite = Code 8.2
        h = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        'Code 12, Farbton
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P3" Then
            ' P3 maps to the fixed RAL 9010. Any other code takes the colour from option 02 of
            ' part 12.
            farbe = "RAL 9010"
        Else
            farbe = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If

        vars.AddVariable("L", b)
        vars.AddVariable("H", h)
        vars.AddVariable("T", T)

        vars.AddColor("FARBE1", farbe.ToString)

        'Variablen zurückgeben
        Return vars
    End Function

    ''' <summary>
    ''' Builds the UL variables from width, height, earthing, surface code and colours.
    ''' </summary>
    Protected Friend Shared Function VARSLite_UL(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData
        VDILite_vdi_data = New VdiVariableData
        Dim b As Double
        Dim h As Double
        Dim MS As Double
        Dim ER As Double
        Dim A As Double
        Dim tmp As Integer
        Dim Farbe1 As String
        Dim Farbe2 As String

        Farbe1 = String.Empty
        Farbe2 = String.Empty

        'Auswertung in den Variablen abspeichern

        'Breite = Code 2.1
        b = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Hoehe = Code 2.2
        h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Counts 100 mm steps above 15 mm. The loop strips whole steps while more than one
        ' remains, so a whole number keeps a remainder of 1 and is counted in full. A last
        ' partial step adds one only from 0.21 on: h = 335 gives 3.2 and A = 3, h = 340 gives
        ' 3.25 and A = 4, and h = 415 gives 4. An h of 15 or less gives 0.
        A = (h - 15) / 100
        tmp = 0
        While A > 1
            A = A - 1
            tmp = tmp + 1
        End While
        If A < 0.21 Then
            A = tmp
        Else
            A = tmp + 1
        End If


        '(Ausschnitt = Code8)
        If b > 977 Then
            ' A width of exactly 977 still gives MS = 0.
            MS = 1
        Else
            MS = 0
        End If

        'Code 3, Erdung
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "ER" Then
            ' Only the exact code "ER" sets ER; an empty or other code gives 0.
            ER = 1
        Else
            ER = 0
        End If

        '(Oberflächen und Farbtöne)
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            ' An empty surface code gives two different default finishes. Each other branch
            ' uses one colour for both keys.
            Farbe1 = "ALUMINIUMMATT"
            Farbe2 = "ZINKMATT"
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            Farbe2 = Farbe1
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            Farbe1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            Farbe2 = Farbe1
        Else
            ' Any code other than empty, "P1" or "PS" reads option 04.
            Farbe1 = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            Farbe2 = Farbe1
        End If

        VDILite_vdi_data.AddVariable("B", b)
        VDILite_vdi_data.AddVariable("H", h)
        VDILite_vdi_data.AddVariable("ER", ER)
        VDILite_vdi_data.AddVariable("MS", MS)
        VDILite_vdi_data.AddVariable("A", A)

        VDILite_vdi_data.AddColor("FARBE1", Farbe1.ToString)

        VDILite_vdi_data.AddColor("FARBE2", Farbe2.ToString)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    ''' <summary>
    ''' Builds the KUL variables. h holds option 01 and b option 02 of part 02. The key H
    ''' receives b and B receives h, and the frame count A is taken from b.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KUL(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData  'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim b As Double
        Dim h As Double
        Dim T1 As Double
        Dim T2 As Double
        Dim ER As Double
        Dim A As Double
        Dim tmp As Integer
        Dim Farbe1 As String
        Dim Farbe2 As String

        Farbe1 = String.Empty
        Farbe2 = String.Empty

        'Auswertung in den Variablen abspeichern

        'Breite = Code 2.1
        h = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Hoehe = Code 2.2
        b = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Same rounding as in VARSLite_UL, applied to b: whole 100 mm steps above 15 mm, plus
        ' one when the remainder reaches 0.21.
        A = (b - 15) / 100
        tmp = 0
        While A > 1
            A = A - 1
            tmp = tmp + 1
        End While
        If A < 0.21 Then
            A = tmp
        Else
            A = tmp + 1
        End If

        'Code 3, Erdung
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "ER" Then
            ER = 1
        Else
            ER = 0
        End If

        '(Türsteher)
        If h < 997 Then
            ' TS1 and TS2 depend on h: below 997 neither is set, from 997 to 1600 only TS1,
            ' and from 1601 on both.
            T1 = 0
            T2 = 0
        Else
            If h < 1601 Then
                T1 = 1
                T2 = 0
            Else
                T1 = 1
                T2 = 1
            End If
        End If

        '(Oberflächen & Farbtöne)
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            ' The default finishes are in the reverse order of VARSLite_UL: FARBE1 is zinc and
            ' FARBE2 aluminium.
            Farbe1 = ("ZINKMATT")
            Farbe2 = ("ALUMINIUMMATT")
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            Farbe2 = Farbe1
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            Farbe1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            Farbe2 = Farbe1
        Else
            Farbe1 = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            Farbe2 = Farbe1
        End If

        VDILite_vdi_data.AddVariable("H", b)
        VDILite_vdi_data.AddVariable("B", h)
        VDILite_vdi_data.AddVariable("ER", ER)
        VDILite_vdi_data.AddVariable("A", A)
        VDILite_vdi_data.AddVariable("TS1", T1)
        VDILite_vdi_data.AddVariable("TS2", T2)

        'Wert Dim Farbe1 muss übergeben werden weill PrintColor die Standard RAL-Farbcodes übergeben bekommt
        'In der RAL-Farbcodeliste ist der Farbcode 9006 vorhanden, oder auch die Codierung als ML-9006
        VDILite_vdi_data.AddColor("FARBE1", Farbe1.ToString)
        VDILite_vdi_data.AddColor("FARBE2", Farbe2.ToString)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_FHD(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData
        VDILite_vdi_data = New VdiVariableData
        Dim b As Double
        Dim h As Double
        Dim D As Double
        Dim MS As Double
        Dim GAS As Double

        'Auswertung in den Variablen abspeichern
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
            ' Any non-empty part 01 option 03 sets MS; its content is not read.
            MS = 0
        Else
            MS = 1
        End If

        'Breite = Code 2.1
        b = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Hoehe = Code 2.2
        h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        'Tiefe = Code 2.4
        D = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)


        '5.1
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "WS" Then
            ' GAS is 0 only for the exact code "WS".
            GAS = 0
        Else
            GAS = 1
        End If

        VDILite_vdi_data.AddVariable("B", b)
        VDILite_vdi_data.AddVariable("H", h)
        VDILite_vdi_data.AddVariable("D", D)
        VDILite_vdi_data.AddVariable("MS", MS)
        VDILite_vdi_data.AddVariable("GAS", GAS)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_DR(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData
        VDILite_vdi_data = New VdiVariableData
        Dim D As Double 'Ø1
        Dim L As Double 'L1
        Dim Farbe1 As String 'Farben

        Farbe1 = String.Empty

        'Auswertung in den Variablen abspeichern
        '------------------------------------------------------------------------------------------------------------------------------------------------------
        'Durchmesser D1

        D = ordercode.GetPart("05").GetOption("01").CurrentSignature.GetValue(Of Double)

        L = ordercode.GetPart("05").GetOption("02").CurrentSignature.GetValue(Of Double)

        '(Farben)
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "" Then
            ' With no surface code, the finish depends on whether part 01 option 01 is empty.
            ' A surface code other than empty, "P1" or "PS" leaves Farbe1 empty.
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
                Farbe1 = "ZINKMATT"
            Else
                Farbe1 = "ALUMINIUMPOLIERT"
            End If
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
            ' PS reads option 04 of part 07 here, not option 03 as in the part 06 checks of
            ' the other methods.
            Farbe1 = ordercode.GetPart("07").GetOption("04").CurrentSignature.Presentation
        End If

        VDILite_vdi_data.AddColor("FARBE1", Farbe1.ToString)

        VDILite_vdi_data.AddVariable("D", D)
        VDILite_vdi_data.AddVariable("L", L)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_DR30(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData  'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim D As Double  'Ø1
        Dim L As Double  'L1
        Dim RR As Double  'R1
        Dim RL As Double  'R2
        Dim Farbe1 As String  'Farben
        Dim Farbe2 As String

        Farbe1 = String.Empty
        Farbe2 = String.Empty

        'Auswertung in den Variablen abspeichern
        '------------------------------------------------------------------------------------------------------------------------------------------------------
        'Durchmesser D1

        RR = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)

        RL = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)

        ' A zero radius is replaced by 0.001, so RR and RL are never passed as exactly 0. Any
        ' other value, negative included, passes unchanged.
        If RR = 0 Then
            RR = 0.001
        End If

        If RL = 0 Then
            RL = 0.001
        End If

        D = ordercode.GetPart("05").GetOption("01").CurrentSignature.GetValue(Of Double)

        L = ordercode.GetPart("05").GetOption("02").CurrentSignature.GetValue(Of Double)

        '(Farben)
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "" Then
            ' Same finish rules as VARSLite_DR.
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
                Farbe1 = "ZINKMATT"
            Else
                Farbe1 = "ALUMINIUMPOLIERT"
            End If
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
            Farbe1 = ordercode.GetPart("07").GetOption("04").CurrentSignature.Presentation
        End If

        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            ' FARBE2 depends only on whether part 06 option 01 is empty; its content is not
            ' read.
            Farbe2 = "RAL 7001"
        Else
            Farbe2 = "RAL 9005"
        End If

        VDILite_vdi_data.AddColor("FARBE1", Farbe1.ToString)
        VDILite_vdi_data.AddColor("FARBE2", Farbe2.ToString)
        VDILite_vdi_data.AddVariable("D", D)
        VDILite_vdi_data.AddVariable("L", L)
        VDILite_vdi_data.AddVariable("RR", RR)
        VDILite_vdi_data.AddVariable("RL", RL)

        'Variablen zurückgeben
        Return VDILite_vdi_data

    End Function

    Protected Friend Shared Function VARSLite_ARK(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData  'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim B As Double  'Breite
        Dim H As Double  'Hoehe
        Dim A As Double  'Anzahl Ansteckrahmen
        Dim ER As Double  'Erdung
        Dim K As Double  'Cradle
        Dim farbe1 As String
        Dim farbe2 As String

        farbe1 = String.Empty
        farbe2 = String.Empty

        'Auswertung in den Variablen abspeichern
        'Breite = Code 10.10
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Hoehe = Code 10.20
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        '(Anzahl der Ansteckrahmen A)
        If H < 675 Then
            ' The frame count rises by one per 330 mm band starting at 675. Below 675 gives 1,
            ' 675 to 1004 gives 2, and 1995 or more is capped at 6.
            A = 1
        Else
            If H < 1005 Then
                A = 2
            Else
                If H < 1335 Then
                    A = 3
                Else
                    If H < 1665 Then
                        A = 4
                    Else
                        If H < 1995 Then
                            A = 5
                        Else
                            A = 6
                        End If
                    End If
                End If
            End If
        End If


        'Code 1.1, Stuetzschrauben
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "1" Or A = 1 Then
            ' K is 0 whenever only one frame is needed, whatever option 01 holds. Otherwise it
            ' is 0 only for code "1".
            K = 0
        Else
            K = 1
        End If

        'Code 3.1, Erdung()
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "" Then
            ' Any non-empty earthing code sets ER here, not only "ER" as in VARSLite_UL.
            ER = 0
        Else : ER = 1
        End If


        'Code 6.1, Oberflaechen & Farben(), Code 6.2 bzw. 6.3 bzw. 6.4
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            ' With the default surface, FARBE1 is always aluminium. Option 02 of part 01 only
            ' decides whether FARBE2 is zinc or steel.
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
                farbe1 = "ALUMINIUMMATT"
                farbe2 = "ZINKMATT"
            Else
                farbe1 = "ALUMINIUMMATT"
                farbe2 = "STAHLMATT"
            End If
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            farbe1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            farbe2 = farbe1
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            farbe1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            farbe2 = farbe1
        Else
            farbe1 = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            farbe2 = farbe1
        End If


        VDILite_vdi_data.AddVariable("B", B)
        VDILite_vdi_data.AddVariable("H", H)
        VDILite_vdi_data.AddVariable("A", A)
        VDILite_vdi_data.AddVariable("ER", ER)
        VDILite_vdi_data.AddVariable("K", K)
        VDILite_vdi_data.AddColor("FARBE1", farbe1.ToString)
        VDILite_vdi_data.AddColor("FARBE2", farbe2.ToString)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_ARK2(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData  'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim B As Double  'Breite
        Dim H As Double  'Hoehe
        Dim A As Double  'Anzahl Ansteckrahmen
        Dim ER As Double  'Erdung
        Dim c As Double  'Cradle
        Dim farbe1 As String
        Dim farbe2 As String

        farbe1 = String.Empty
        farbe2 = String.Empty

        'Auswertung in den Variablen abspeichern
        'Breite = Code 10.10
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Hoehe = Code 10.20
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        '(Anzahl der Ansteckrahmen A bzw. Cradle C)
        If H < 675 Then
            ' Same bands as VARSLite_ARK. C is 0 only for the single-frame band below 675,
            ' with no order-code exception.
            A = 1
            c = 0
        Else
            If H < 1005 Then
                A = 2
                c = 1
            Else
                If H < 1335 Then
                    A = 3
                    c = 1
                Else
                    If H < 1665 Then
                        A = 4
                        c = 1
                    Else
                        If H < 1995 Then
                            A = 5
                            c = 1
                        Else
                            A = 6
                            c = 1
                        End If
                    End If
                End If
            End If
        End If

        '(Code 10) Erdung
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "" Then
            ER = 0
        Else
            ER = 1
        End If


        'Code 6.1, Oberflaechen & Farben(), Code 6.2 bzw. 6.3 bzw. 6.4
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
                farbe1 = "ALUMINIUMMATT"
                farbe2 = "ZINKMATT"
            Else
                farbe1 = "ALUMINIUMMATT"
                farbe2 = "STAHLMATT"
            End If
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            farbe1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            farbe2 = farbe1
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            farbe1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            farbe2 = farbe1
        Else
            farbe1 = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            farbe2 = farbe1
        End If

        VDILite_vdi_data.AddVariable("B", B)
        VDILite_vdi_data.AddVariable("H", H)
        VDILite_vdi_data.AddVariable("A", A)
        VDILite_vdi_data.AddVariable("ER", ER)
        VDILite_vdi_data.AddVariable("C", c)
        VDILite_vdi_data.AddColor("FARBE1", farbe1.ToString)
        VDILite_vdi_data.AddColor("FARBE2", farbe2.ToString)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    ''' <summary>
    ''' Builds the DD variables. Part 01 options 01 and 02 and part 07 option 01 are read once
    ''' up front and reused by every check below.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DD(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData  'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim D As Double  'Ø1
        Dim D2 As Double  'Ø2
        Dim A As Double  'Ausschnitt()
        Dim T1 As Double  'Tuersteher S1
        Dim T2 As Double  'Tuersteher S2
        Dim U As Double  'Unten
        Dim K As Double  'Kabel()
        Dim M As Double  'Masse
        Dim F As Double  'Front()
        Dim farbe1 As String  'Farben
        Dim adp As Integer  'Adapter

        farbe1 = String.Empty

        Dim QuickCheckBox As String  'Oberflaechen
        Dim PlasmaCheckBox As String  'Farbton
        QuickCheckBox = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        PlasmaCheckBox = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim QuickPlasmaCheckBox As String
        QuickPlasmaCheckBox = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        'Auswertung in den Variablen abspeichern

        'Breite = Code 2.2
        D = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        'Hoehe = Code 2.1
        If ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation <> "" Then
            ' GetValue is only called when the option has a presentation; otherwise A stays 0.
            A = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        End If

        'Standards
        adp = 0
        ' Defaults used when no adapter table entry applies. K has no default and stays 0
        ' unless the adapter branch sets it.
        T1 = 0
        T2 = 40
        M = 567
        U = 345
        D2 = 248
        F = 75

        'optional (modifiziert)
        If QuickPlasmaCheckBox = "RQ" Then
            ' Applies only with "RQ", so it never combines with the adapter branch, which
            ' needs an empty code. A diameter of exactly 250 keeps 40.
            If D > 250 Then
                T2 = 24
            End If
        End If

        If PlasmaCheckBox = "K" Then
            ' With "K", any diameter not listed, 500 included, gives 108.
            If D = 150 Then
                T1 = 24
            ElseIf D = 200 Then
                T1 = 36
            ElseIf D = 250 Then
                T1 = 48
            ElseIf D = 300 Then
                T1 = 60
            ElseIf D = 400 Then
                T1 = 84
            Else
                T1 = 108
            End If
        End If

        ' An empty code selects the adapter. Diameter 500 sets only K and keeps the other
        ' defaults. Any unlisted diameter keeps all defaults and leaves K at 0.
        If QuickPlasmaCheckBox = "" Then
            adp = 1

            If D = 150 Then
                M = 216
                U = 250
                D2 = 158
                F = 60
                K = 219
            ElseIf D = 200 Then
                M = 266
                U = 250
                D2 = 158
                F = 60
                K = 269
            ElseIf D = 250 Then
                M = 290
                U = 250
                D2 = 158
                F = 60
                K = 293
            ElseIf D = 300 Then
                M = 372
                U = 295
                D2 = 198
                F = 65
                K = 375
            ElseIf D = 400 Then
                M = 476
                U = 295
                D2 = 198
                F = 65
                K = 497
            ElseIf D = 500 Then
                K = 571
            End If
        End If

        If QuickCheckBox = "" Then
            ' Codes other than empty or "P1" leave farbe1 empty.
            farbe1 = "RAL 9010"
        ElseIf QuickCheckBox = "P1" Then
            farbe1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        End If

        VDILite_vdi_data.AddColor("FARBE1", farbe1.ToString)

        VDILite_vdi_data.AddVariable("D", D)
        VDILite_vdi_data.AddVariable("D2", D2)
        VDILite_vdi_data.AddVariable("A", A)
        VDILite_vdi_data.AddVariable("T1", T1)
        VDILite_vdi_data.AddVariable("T2", T2)
        VDILite_vdi_data.AddVariable("U", F)
        VDILite_vdi_data.AddVariable("K", U)
        VDILite_vdi_data.AddVariable("M", M)
        VDILite_vdi_data.AddVariable("F", K)
        VDILite_vdi_data.AddVariable("ADP", adp)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    ''' <summary>
    ''' Builds the WG variables. H holds option 01 and B option 02 of part 02. The key B carries
    ''' H and the key H carries B, each less 4.
    ''' </summary>
    Protected Friend Shared Function VARSLite_WG(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData 'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim B As Double 'Breite
        Dim H As Double 'Hoehe
        Dim AG1 As Double 'Abstandsgewinde
        Dim AG2 As Double 'Abstandsgewinde
        Dim L As Double 'L
        Dim nu As Double 'nu
        Dim no As Double 'no
        Dim abs As Double 'absatz
        Dim zo As Double 'zo
        Dim B2 As Double 'Breite2
        Dim H2 As Double 'Hoehe2
        Dim z1 As Double 'Z1 fuer Kombinatione Def. Rueckwand
        Dim farbe As String
        Dim ER As Integer  'Erdung

        'Auswertung in den Variablen abspeichern

        'Breite = Code 2.1
        H = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Hoehe = Code 2.2
        B = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        'berechnet werden:

        'Setzen der Variablen
        'Setzen der Standartwerte
        Dim Fläche As Double
        ' Frame defaults. The "AL" frame type below replaces all three with 10, 85 and 117.
        AG1 = 8
        AG2 = 73
        L = 100

        'Flaeche
        Fläche = H * B

        'H2 und B2 (die Hoehe und Breite ohne rand(4mm))
        H2 = B - 4
        ' H2 comes from B and B2 from H, each less the 4 mm edge. H2 is replaced below when HG
        ' is set.
        B2 = H - 4
        z1 = H2 / 2

        'Hoehe tiefer setzten für Federschloss
        z1 = ((H2 / 2) - 5)

        'Bei Flaechen > 4Qm braucht man eine Grundplatte und 2 Zusatzprofile - Unterscheidung der echten Hoch- und Querformate bzgl. Grundplatte
        'Grundplatte= Profil (Pr) unten_BG_Profil(Pu), 2 Profile links (Pa) und (Pb) rechts
        Dim HG As Integer
        ' HG and BG are Integers that stay 0 unless a branch below sets them to 1.
        Dim BG As Integer

        ' 4000000 is H times B in square millimetres, so 4 m². Above it, the tall or square
        ' case (H >= B) always gets BG and adds HG only when B exceeds 2310 (6 × 385). The
        ' wide case always gets HG and adds BG only when H exceeds 2400 (40 × 60).
        If Fläche > 4000000 Then
            If B = H Or H > B Then
                'quadratischer Fall und Hochformatfall:
                BG = 1
                If B > (6 * 385) Then
                    'zusätzliches Profil am oberen Rand nötig
                    HG = 1
                End If

            Else
                'nur Querformatfall (mit Flächenkriterium):
                HG = 1
                If H > (40 * 60) Then
                    'zusätzliches Profil am unteren Rand nötig
                    BG = 1
                End If
            End If
        Else
            'H >2400 und B >2310 - Kriterien für Befestigungsgewinkel unten und oben 
            'Bei H >2400 mm braucht man noch ein zusätzliches Profil unten für Befestigungsgewinkel, jede 300 braucht man noch ein weiteres und einen Befestigungsgewinkel
            If H > (40 * 60) Then
                ' Up to 4 m², at most one of BG and HG is set. H over 2400 sets BG, and the B
                ' test is then skipped.
                BG = 1
            Else
                'Bei B >2310 braucht man noch eine Grundplatte
                If B > (6 * 385) Then
                    HG = 1
                End If
            End If
        End If


        ' With HG, the upper window field covers half of B less 50, and z1 sits at B / 2. For
        ' example, B = 3000 gives H2 = 1450 and z1 = 1500. This must run before the window
        ' count, which divides this H2.
        If HG = 1 Then
            H2 = B / 2 - 50
            z1 = H2 + 50
        End If

        'z(no=z(nu=Anzahl der Fenster )
        Dim nenner As Double
        ' Counts window steps of 82.5 along H2. The loop leaves tmp one below the quotient
        ' when it is a whole number and at its whole part otherwise. For example, H2 = 996
        ' gives 12.07 and 12, and H2 = 825 gives 10 and 9.
        nenner = H2 / 82.5
        Dim tmp As Integer
        tmp = 0

        While nenner > 1
            nenner = nenner - 1
            tmp = tmp + 1
        End While
        ' Because tmp always stays below H2 / 82.5, the pitch abs computed from it is always
        ' above 82.5. An H2 of 82.5 or less leaves nenner at 0, and the Double division below
        ' then gives a non-finite value rather than an exception.
        nenner = tmp 'Ca.

        'Absatz der oberen Fenster
        abs = H2 / nenner

        'ZO wie Absatz der oberen Fenster
        zo = abs

        'no=z-1 fuer alle wo kein oberes Profil da ist und =Nr. der Fenster oberen Fensters wo es obere Profile existieren
        no = nenner - 1

        'nu=1 fuer alle, wo kein Unterprofil da ist und nu=Nr. der Fenster unten dort wo Unterprofile existieren (immer gleicher Nr.)
        nu = 1

        'abs=0 fuer alle, wo kein zusaetzliches Fensterprofil da ist
        'abs= nu+100 dort, wo zusaetzliches Fensterprofil da ist(Anzahl der Fenster unten)
        Dim zu As Double
        Dim abso As Double
        abso = 0
        zu = 0
        ' Without HG, the lower field stays empty: NU is 1, and ZU and ABSU are 0. With HG,
        ' the lower field repeats the upper count and pitch and starts at H2 + 100.
        If HG = 1 Then
            'zusätzliches Profil um 100 mm nach unten verschieben
            nu = nenner
            zu = H2 + 100
            abso = abs
        End If


        'AG1 und AG2 bzgl. Typ von Rahmen
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "AL" Then
            AG1 = 10
            AG2 = 85
            L = 117
        End If


        'Umluft/Abluft
        Dim U2 As Double
        'Setzen der Standartwerte
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "U" Then
            ' Any code other than "U", including an empty one, sets U to 1.
            U2 = 0
        Else
            U2 = 1
        End If


        ' ER is an Integer that stays 0 unless the code is exactly "ER".
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "ER" Then
            ER = 1
        End If

        'Auswertung in den Variablen abspeichern

        'Code 6.1, Oberflaechen & Farben(), Code 6.2 bzw. 6.3 bzw. 6.4
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' Only "P1" takes a colour from the order code. Every other part 06 code falls
            ' back to a finish chosen by frame material: "AL", "A2" or anything else.
            farbe = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        Else
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "AL" Then
                farbe = "RAL 9006"
            Else
                If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "A2" Then
                    farbe = "STAHLMATT"
                Else
                    farbe = "ZINKMATT"
                End If
            End If
        End If

        ' The 4 mm reduction comes after every test and derived value. The area and the 2310
        ' and 2400 limits therefore use the full ordered sizes; only the emitted sizes are
        ' reduced.
        H -= 4
        B -= 4

        VDILite_vdi_data.AddColor("FARBE1", farbe)
        VDILite_vdi_data.AddVariable("B", H)
        VDILite_vdi_data.AddVariable("B2", B2)
        VDILite_vdi_data.AddVariable("H", B)
        VDILite_vdi_data.AddVariable("H2", H2)
        VDILite_vdi_data.AddVariable("AG1", AG1)
        VDILite_vdi_data.AddVariable("AG2", AG2)
        VDILite_vdi_data.AddVariable("L", L)
        VDILite_vdi_data.AddVariable("NO", no)
        VDILite_vdi_data.AddVariable("NU", nu)
        VDILite_vdi_data.AddVariable("ABSU", abso)
        VDILite_vdi_data.AddVariable("ZU", zu)
        VDILite_vdi_data.AddVariable("ABSO", abs)
        VDILite_vdi_data.AddVariable("ZO", zo)
        VDILite_vdi_data.AddVariable("BG", BG)
        VDILite_vdi_data.AddVariable("HG", HG)
        VDILite_vdi_data.AddVariable("ER", ER)
        VDILite_vdi_data.AddVariable("Z1O", z1)
        VDILite_vdi_data.AddVariable("U", U2)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    ''' <summary>
    ''' Uses the same diameter table as VARSLite_LVS.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Z_LVS(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData = New VdiVariableData  'variables to save the values
        Dim D As Double
        Dim D1 As Double 'Durchmesser
        Dim L1 As Double 'Lochkreis

        'Auswertung in den Variablen abspeichern

        'Durchmesser D1
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Variablen Durchmesser und Lochkreis setzen
        If D = 100 Then
            ' Only the exact diameters 100, 125 and 160 have their own values. Any other
            ' diameter gets 245 and 11.
            D1 = 132
            L1 = 8
        Else
            If D = 125 Then
                D1 = 162
                L1 = 9
            Else
                If D = 160 Then
                    D1 = 192
                    L1 = 10
                Else
                    D1 = 245
                    L1 = 11
                End If
            End If
        End If

        VDILite_vdi_data.AddVariable("D", D)
        VDILite_vdi_data.AddVariable("D1", D1)
        VDILite_vdi_data.AddVariable("L1", L1)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_ACFC(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData = New VdiVariableData  'variables to save the values
        Dim h As Double
        Dim farbe1 As String
        Dim farbe2 As String

        farbe1 = String.Empty
        farbe2 = String.Empty

        'Auswertung in den Variablen abspeichern
        'Hoehe = Code 2.2
        h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Only PLA, GAL and STA set a colour. Any other code leaves farbe1 empty, and both
        ' colour keys receive it.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLA" Then
            farbe1 = "RAL 9011"
        Else
            If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "GAL" Then
                farbe1 = "ZINKMATT"
            Else
                If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "STA" Then
                    farbe1 = "ALUMINIUMMATT"
                End If
            End If
        End If

        VDILite_vdi_data.AddVariable("H", h)
        ' This product uses the key FARBE, not FARBE1, and passes the same colour a second
        ' time as a shaded FARBE2.
        VDILite_vdi_data.AddColor("FARBE", farbe1)
        VDILite_vdi_data.AddColorShaded("FARBE2", farbe1)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_ACFI(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData = New VdiVariableData  'variables to save the values
        Dim BF As Double
        Dim HF As Double
        Dim AT As Double
        Dim T As Double

        BF = 592 'aus doku abgelesen
        HF = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) 'aus ocx
        ' T is 292, the same as in VARSLite_ACF.
        T = 248 + 44  'aus doku abgelesen
        ' AT is 3 here and 5 in VARSLite_ACF.
        AT = 3

        VDILite_vdi_data.AddVariable("BF", BF)
        VDILite_vdi_data.AddVariable("HF", HF)
        VDILite_vdi_data.AddVariable("AT", AT)
        VDILite_vdi_data.AddVariable("T", T)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_LVS(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData = New VdiVariableData  'variables to save the values
        Dim D As Double
        Dim D1 As Double 'Durchmesser
        Dim L1 As Double 'Lochkreis

        'Auswertung in den Variablen abspeichern

        'Durchmesser D1
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Variablen Durchmesser und Lochkreis setzen

        If D = 100 Then
            ' Same table as VARSLite_Z_LVS: only 100, 125 and 160 are matched exactly, and
            ' everything else gets 245 and 11.
            D1 = 132
            L1 = 8
        Else
            If D = 125 Then
                D1 = 162
                L1 = 9
            Else
                If D = 160 Then
                    D1 = 192
                    L1 = 10
                Else
                    D1 = 245
                    L1 = 11
                End If
            End If
        End If

        VDILite_vdi_data.AddVariable("D", D)
        VDILite_vdi_data.AddVariable("D1", D1)
        VDILite_vdi_data.AddVariable("L1", L1)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    Protected Friend Shared Function VARSLite_ACF(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData  'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim BF As Double  'BF
        Dim HF As Double  'HF
        Dim AT As Double
        Dim T As Double

        ' HF is fixed and the width comes from the order code. VARSLite_ACFI fixes the width
        ' at 592 and reads the height instead.
        HF = 610 'aus doku abgelesen
        BF = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) 'aus ocx
        T = 248 + 44  'aus doku abgelesen
        AT = 5

        VDILite_vdi_data.AddVariable("HF", HF)
        VDILite_vdi_data.AddVariable("BF", BF)
        VDILite_vdi_data.AddVariable("AT", AT)
        VDILite_vdi_data.AddVariable("T", T)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

    ''' <summary>
    ''' Builds the AK variables. Only the width B is read as a size; the other values come from
    ''' fixed tables.
    ''' </summary>
    Protected Friend Shared Function VARSLite_AK(ordercode As IOrderCode) As VdiVariableData

        'Variablen auf den Default-Wert setzen
        Dim VDILite_vdi_data As VdiVariableData  'variables to save the values
        VDILite_vdi_data = New VdiVariableData
        Dim L As Double 'Lochkreis
        Dim FF As Double 'Frontfläche
        Dim D As Double  'Durchmesser
        Dim T As Double  'Anzahl der Tragehenkel
        Dim LD As Integer  'LD-Version
        Dim farbe As String

        farbe = String.Empty

        'Breite = Code 2.1
        Dim B As Double
        Dim Farbe_box = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)  'Breite

        'Auswertung in den Variablen abspeichern

        'Anzahl der Tragehenkel
        L = B - 1
        ' T is always 4, whatever the order code.
        T = 4  'Anzahl der Tragehenkel = 4
        LD = 0

        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
            ' Only the exact code "D2" sets LD.
            LD = 1
        End If
        '-----------------------------------------------------------------------------------------------------------------------------------------------
        'D
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
            ' With an empty part 01 option 03, D stays 0 and FF is 250 below 315, otherwise
            ' 400. For example, B = 315 gives 400.
            If B < 315 Then
                'Standard ohne LD-Version (Zeichnung 4)
                FF = 250
            Else 'Standard ohne LD-Version (Zeichnung 5a)
                FF = 400
            End If
        Else
            ' Table keyed by exact width. A width not listed leaves D and FF at 0. FF is 230
            ' up to 250 and 380 for 315 and 400.
            If B = 100 Then
                D = 152
                FF = 230
            Else
                If B = 125 Then
                    D = 177
                    FF = 230
                Else
                    If B = 160 Then
                        D = 212
                        FF = 230
                    Else
                        If B = 200 Then
                            D = 253
                            FF = 230
                        Else
                            If B = 250 Then
                                D = 303
                                FF = 230
                            Else
                                If B = 315 Then
                                    D = 378
                                    FF = 380
                                Else
                                    If B = 400 Then
                                        D = 464
                                        FF = 380
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If


        If Farbe_box = "" Then
            'bed Code 6.1- keine weitere Farbe(Standard)
            farbe = "ZINKMATT"
        Else
            'bed Code 6.1- Sonderfarbe laut ordercode bei Plasma - Sonderfarbe laut ordercode bei Quick - keine Farbe auswaehlbar
            If Farbe_box = "P1" Then
                ' P1 gives the fixed RAL 7001; no colour is read from the order code. Codes
                ' other than empty, "P1" or "A2" leave farbe empty.
                farbe = "RAL 7001"
            Else
                If Farbe_box = "A2" Then
                    farbe = "ALUMINIUMPOLIERT"
                End If
            End If
        End If

        VDILite_vdi_data.AddColor("FARBE1", farbe.ToString)
        ' The key D carries L, which is B − 1; D2 carries the table diameter and L the
        ' front-face value FF. For example, B = 200 gives D = 199.
        VDILite_vdi_data.AddVariable("D", L)
        VDILite_vdi_data.AddVariable("D2", D)
        VDILite_vdi_data.AddVariable("T", T)
        VDILite_vdi_data.AddVariable("L", FF)
        VDILite_vdi_data.AddVariable("LD", LD)

        'Variablen zurückgeben
        Return VDILite_vdi_data
    End Function

End Class
