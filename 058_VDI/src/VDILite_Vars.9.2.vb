' Converts a configured order code into a VdiVariableData set of named numeric variables and
' colour entries, with one Shared function per product or variant. Each function reads selections
' by part and option code, either as numbers through GetValue(Of Double) or as text through
' Presentation. It then derives further dimensions from fixed lookup tables, thresholds or simple
' offsets and adds everything under short keys. The functions share no state and can be called in
' any order. Each call builds a fresh result, except that VARSLite_MS_XS returns Nothing for one
' layout.
Imports CYSADEX.Business.Product.Product.Parts
Imports System.Math
Partial Public Class VDILite_Vars

#Region "Wartungsarbeitsstand"

    ''' <summary>
    ''' QL_WS
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_QL_WS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        ' The variables object is filled only after every value below is settled, so the key order
        ' of the Add calls does not depend on which branches ran.
        Dim variables As New VdiVariableData

        ' Part 03 option 01 is read as text to choose the RH/K branch. Option 00 of the same part
        ' supplies the numeric height that most of those branches pass through.
        Dim hauptpart As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim hh As Double = ordercode.GetPart("03").GetOption("00").CurrentSignature.GetValue(Of Double)
        Dim bb As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim tt As Double = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        Dim hoehe As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim hr As Double = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim gVariable As Double
        Dim sVariable As Double
        Dim aVariable As Double
        Dim dVariable As Double
        Dim fVariable As Integer
        Dim cVariable As Double
        Dim jVariable As Double
        Dim zVariable As Integer
        Dim color As String = String.Empty

        ' D is the depth from part 02 option 07 reduced by 2, while D1 below emits the unreduced
        ' depth. For example, tt = 400 gives D = 398 and D1 = 400.
        dVariable = tt - 2
        ' H2 is always 1500, because cVariable is never reassigned.
        cVariable = 1500
        ' These defaults for R, A and T1 stay in effect for any width other than 500, 600 or 750.
        gVariable = 223
        aVariable = 70
        zVariable = 1
        jVariable = 1500
        sVariable = 155
        fVariable = 1

        ' SS is 1 by default and becomes 0 only when part 04 option 01 is exactly zero. The raw
        ' value is still emitted as S.
        If hr = 0 Then fVariable = 0

        ' Width selects a row of R, A and T1 values. For example, bb = 600 gives R = 336, A = 105
        ' and T1 = 215. Exact equality is used, so nearby widths fall back to the defaults.
        If bb = 500 Then
            gVariable = 288
            aVariable = 85
            sVariable = 175
        ElseIf bb = 600 Then
            gVariable = 336
            aVariable = 105
            sVariable = 215
        ElseIf bb = 750 Then
            gVariable = 425
            aVariable = 125
            sVariable = 255
        End If

        ' K0 fixes RH at 2000. K1 to K4 all pass the height from part 03 option 00 through to RH.
        ' Any other selection sets both RH and K to 0.
        If hauptpart = "K0" Then
            zVariable = 1
            jVariable = 2000
        ElseIf hauptpart = "K1" Then
            zVariable = 1
            jVariable = hh
        ElseIf hauptpart = "K2" Then
            zVariable = 1
            jVariable = hh
        ElseIf hauptpart = "K3" Then
            zVariable = 1
            jVariable = hh
        ElseIf hauptpart = "K4" Then
            zVariable = 1
            jVariable = hh
        Else
            zVariable = 0
            jVariable = 0
        End If

        ' The colour comes from part 05 option 02 for P1 and from option 03 for PS. A2 uses a
        ' fixed polished-aluminium name, and anything else falls back to RAL 9010.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            color = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            color = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            color = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            color = "RAL 9010"
        End If

        ' The same colour name is registered twice, plainly as FARBE1 and through AddColorShaded
        ' as FARBE2.
        variables.AddColor("FARBE1", color.ToString())
        variables.AddColorShaded("FARBE2", color.ToString())


        variables.AddVariable("R", gVariable)
        variables.AddVariable("H2", cVariable)
        variables.AddVariable("T1", sVariable)
        variables.AddVariable("B1", bb)
        variables.AddVariable("A", aVariable)
        variables.AddVariable("D", dVariable)
        variables.AddVariable("H1", hoehe)
        variables.AddVariable("RH", jVariable)
        ' K and KA always receive the same value.
        variables.AddVariable("K", zVariable)
        variables.AddVariable("KA", zVariable)
        variables.AddVariable("S", hr)
        variables.AddVariable("SS", fVariable)
        variables.AddVariable("D1", tt)
        Return variables
    End Function
#End Region

#Region "VD"

    ''' <summary>
    ''' VDI Variablendefinition für Variante 
    ''' VD
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_VD(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        ' This variant needs only the width from part 02 option 01. Every other dimension is
        ' derived from it or looked up from it.
        Dim variables As New VdiVariableData

        Dim h1Variable As Double
        Dim h2Variable As Double
        Dim pVariable As Double
        Dim g1Variable As Double
        Dim g2Variable As Double
        Dim jVariable As Double
        Dim dVariable As Double
        Dim bVariable As Double
        Dim q1Variable As Double
        Dim q2Variable As Double
        Dim farbe As String = String.Empty
        Dim farbe2 As String = String.Empty

        bVariable = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' P is the width minus 100 and Q1 repeats the width. For example, B = 600 gives P = 500
        ' and Q1 = 600.
        pVariable = bVariable - 100
        q1Variable = bVariable

        ' The widths 425, 600 and 775 each select a fixed set of H1, H2, G1, G2, J, Q2 and D. Any
        ' other width, including values between these, takes the last set.
        If bVariable = 425 Then
            h1Variable = 500
            h2Variable = 500
            g1Variable = 31
            g2Variable = 46
            jVariable = 335
            q2Variable = 460
            dVariable = 248
        ElseIf bVariable = 600 Then
            h1Variable = 550
            h2Variable = 550
            g1Variable = 31
            g2Variable = 48
            jVariable = 353
            q2Variable = 630
            dVariable = 313
        ElseIf bVariable = 775 Then
            h1Variable = 550
            h2Variable = 750
            g1Variable = 45
            g2Variable = 60
            jVariable = 498
            q2Variable = 810
            dVariable = 448
        Else
            h1Variable = 600
            h2Variable = 800
            g1Variable = 45
            g2Variable = 60
            jVariable = 523
            q2Variable = 1080
            dVariable = 498
        End If

        ' FARBE1 is always this fixed finish. Only FARBE2 depends on the order code.
        farbe = "ZINKMATT"

        ' FARBE2 uses the colour from part 05 option 02 only for P1 and otherwise uses a fixed
        ' matt-aluminium name.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            farbe2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            farbe2 = "ALUMINIUMMATT"
        End If

        variables.AddVariable("D", dVariable)
        variables.AddVariable("H1", h1Variable)
        variables.AddVariable("H2", h2Variable)
        variables.AddVariable("P", pVariable)
        variables.AddVariable("G1", g1Variable)
        variables.AddVariable("G2", g2Variable)
        variables.AddVariable("J", jVariable)
        variables.AddVariable("B", bVariable)
        variables.AddVariable("Q1", q1Variable)
        variables.AddVariable("Q2", q2Variable)

        ' Both colours are added with AddColor, so this variant registers no shaded colour entry.
        variables.AddColor("FARBE1", farbe.ToString())
        variables.AddColor("FARBE2", farbe2.ToString())

        Return variables

    End Function

#End Region

#Region "DID632"

    ''' <summary>
    ''' VDI Variablendefinition für Produkt 
    ''' DID632
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_DID632(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variables As New VdiVariableData
        Dim farbe As String = String.Empty

        Dim bVariable As Double
        Dim lVariable As Double
        Dim lnVariable As Double
        Dim cVariable As Double
        Dim hsVariable As Double 'Höhe Seitenwand
        Dim dVariable As Double
        Dim sVariable As Double 'Saugstellung
        Dim tVariable As Double 'Toleranzcode
        Dim llVariable As Double 'Abstand vom linken Rohrstutzen zum Fahrzugende oder zur Seitenwand
        Dim b2Variable As Double
        Dim b3Variable As Double
        Dim l2Variable As Double
        Dim l3Variable As Double
        Dim xrVariable As Double 'Abstand Saugarm zum Fahrzeugende/Seitenwange
        Dim nVariable As Double 'Anzahl Rahmen

        ' B2 and B3 are fixed for this product and do not depend on the order code.
        b2Variable = 412
        b3Variable = 290
        ' L, LN and B are read from part 02 options 01, 02 and 03. L and LN feed the position
        ' formulas in the Select Case below.
        lVariable = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        lnVariable = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        bVariable = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' N switches from 1 to 2 at L = 2700. For example, L = 2699 gives 1 and L = 2700 gives 2.
        If lVariable < 2700 Then
            nVariable = 1
        Else
            nVariable = 2
        End If

        ' Only the exact widths 593 and 618 give C = 18; every other width gives 8.
        If bVariable = 593 Or bVariable = 618 Then
            cVariable = 18
        Else
            cVariable = 8
        End If

        ' HS and D are both selected by the same LN threshold of 2100. Below it they are 134 and
        ' 125; from 2100 upward they are 116 and 160.
        If lnVariable < 2100 Then
            hsVariable = 134
        Else
            hsVariable = 116
        End If

        If lnVariable < 2100 Then
            dVariable = 125
        Else
            dVariable = 160
        End If

        ' T is a sign flag: +1 when part 01 option 05 is AV and -1 for every other selection.
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "AV" Then
            tVariable = 1
        Else
            tVariable = -1
        End If

        ' The code in part 01 option 04 sets LL, the sign S and XR together. The L and R codes
        ' place LL from a fixed offset or from the length difference L - LN. ML and any unlisted
        ' code centre the position and differ only in the sign of S.
        Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
            Case "LL"
                llVariable = 43
                sVariable = -1
                xrVariable = 52
            Case "RR"
                ' For example, L = 3000 and LN = 2000 give LL = 3000 - 2000 + 4 = 1004 and XR =
                ' 52.
                llVariable = lVariable - lnVariable + 4
                sVariable = 1
                xrVariable = 52
            Case "LR"
                llVariable = 0
                sVariable = 1
                xrVariable = 56 + lVariable - lnVariable
            Case "RL"
                llVariable = lVariable - lnVariable + 46
                sVariable = -1
                xrVariable = 56 + lVariable - lnVariable
            Case "ML"
                ' For example, L = 3000 and LN = 2000 give LL = (3000 - 1934) / 2 - 10 = 523 and
                ' XR = 33 + 1000 / 2 = 533. Odd differences yield fractional results, because the
                ' values are Doubles.
                llVariable = (lVariable - (lnVariable - 66)) / 2 - 10
                sVariable = -1
                xrVariable = 33 + (lVariable - lnVariable) / 2
            Case Else
                llVariable = (lVariable - (lnVariable - 66)) / 2 - 10
                sVariable = 1
                xrVariable = 33 + (lVariable - lnVariable) / 2
        End Select

        ' L2 and L3 are the length shortened by 2 and by 4, so L = 3000 gives 2998 and 2996.
        l2Variable = lVariable - 2
        l3Variable = lVariable - 4

        ' When part 05 option 01 has no selection text, RAL 9010 is used. Otherwise the colour
        ' name is taken from option 02.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            farbe = "RAL 9010"
        Else
            farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        variables.AddVariable("B", bVariable)
        variables.AddVariable("L", lVariable)
        variables.AddVariable("LN", lnVariable)
        variables.AddVariable("C", cVariable)
        variables.AddVariable("HS", hsVariable)
        variables.AddVariable("D", dVariable)
        variables.AddVariable("S", sVariable)
        variables.AddVariable("T", tVariable)
        variables.AddVariable("LL", llVariable)
        variables.AddVariable("B2", b2Variable)
        variables.AddVariable("B3", b3Variable)
        variables.AddVariable("L2", l2Variable)
        variables.AddVariable("L3", l3Variable)
        variables.AddVariable("XR", xrVariable)
        variables.AddVariable("N", nVariable)

        variables.AddColor("FARBE1", farbe.ToString())
        variables.AddColorShaded("FARBE2", farbe.ToString())

        Return variables
    End Function

#End Region

#Region "MK_XK_RK"

    ''' <summary>
    ''' VDI Variablendefinition für Produkte 
    ''' MS, XS
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_MS_XS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variables As New VdiVariableData

        Dim TVariable As Double
        Dim NVariable As Double
        Dim BVariable As Double
        Dim HVariable As Double
        Dim SVariable As Double
        Dim LVariable As Double
        Dim dxVariable, dyVariable, dzVariable As Double

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "OL" Then
            ' Callers must handle a Nothing result: for layout OL no variables are built at all.
            Return Nothing
        End If

        TVariable = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        NVariable = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        BVariable = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        HVariable = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        LVariable = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' S spreads what remains of B after N pieces of thickness T across N. For example, B =
        ' 1000, N = 4 and T = 20 give (1000 - 80) / 4 = 230. With N = 0, Double division yields
        ' infinity or NaN rather than an exception.
        SVariable = (BVariable - NVariable * TVariable) / NVariable

        ' Frame type P, W or T sets RB and RH to B and H plus a fixed margin, and sets DL. For
        ' example, W with B = 1000 gives RB = 1076. Any other selection leaves RB, RH and DL at 0.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "P" Then
            dxVariable = BVariable + 60
            dyVariable = HVariable + 60
            dzVariable = 12
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "W" Then
            dxVariable = BVariable + 76
            dyVariable = HVariable + 76
            dzVariable = 9
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "T" Then
            dxVariable = BVariable + 40
            dyVariable = HVariable + 40
            dzVariable = 12
        End If

        variables.AddVariable("T", TVariable)
        variables.AddVariable("S", SVariable)
        variables.AddVariable("N", NVariable)
        variables.AddVariable("B", BVariable)
        variables.AddVariable("H", HVariable)
        variables.AddVariable("L", LVariable)
        variables.AddVariable("RB", dxVariable)
        variables.AddVariable("RH", dyVariable)
        variables.AddVariable("DL", dzVariable)

        Return variables

    End Function

    ''' <summary>
    ''' VDI Variablendefinition für Produkte 
    ''' MK, XK, RK
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_MK_XK_RK(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variables As New VdiVariableData

        ' N is fixed at 1 for these products.
        Dim NVariable As Double = 1
        Dim SVariable As Double = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        ' B is not read separately: it takes the same part 02 option 05 value as S, so the two
        ' keys always match.
        Dim bVariable As Double = SVariable
        Dim hVariable As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim lVariable As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        variables.AddVariable("B", bVariable)
        variables.AddVariable("H", hVariable)
        variables.AddVariable("L", lVariable)
        variables.AddVariable("N", NVariable)
        variables.AddVariable("S", SVariable)

        Return variables
    End Function

#End Region


    ''' <summary>
    ''' VDI Variablendefinition für Produkte
    ''' VAT
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_VAT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData

        Dim farbe2 As String = String.Empty
        Dim lVariable As Double
        Dim hVariable As Double
        Dim abVariable As Double
        Dim rbVariable As Double
        Dim rb1Variable As Double
        Dim ms3Variable As Double
        Dim ms2Variable As Double
        Dim aFs As String

        ' Length and height come from part 09 options 01 and 02. Every threshold below is a strict
        ' greater-than comparison.
        lVariable = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        hVariable = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        rbVariable = 27
        ' MS3 switches on above L = 676 and AB switches from 75 to 85 above L = 825. For example,
        ' L = 700 gives MS3 = 1 and AB = 75.
        If lVariable > 676 Then ms3Variable = 1 Else ms3Variable = 0
        If lVariable > 825 Then abVariable = 85 Else abVariable = 75
        ' MS2 is 1 only when H exceeds 225, so H = 225 still gives 0.
        If hVariable > 225 Then ms2Variable = 1 Else ms2Variable = 0
        aFs = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation
        ' RB1 is 27 for the selections none, A11 and B11 and 19 for every other one. The next line
        ' then forces 27 whenever part 07 option 01 is EF, whatever was chosen here.
        If aFs = "none" Or aFs = "A11" Or aFs = "B11" Then rb1Variable = 27 Else rb1Variable = 19
        'Bei Montagestart becken hinten
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "EF" Then rb1Variable = 27

        'Farbe
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            farbe2 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P0" Then
            farbe2 = "RAL 9010"
        Else
            farbe2 = "ALUMINIUMMATT"
        End If


        variables.AddVariable("L", lVariable)
        variables.AddVariable("H", hVariable)
        variables.AddVariable("AB", abVariable)
        variables.AddVariable("RB", rbVariable)
        variables.AddVariable("RB1", rb1Variable)
        variables.AddVariable("MS3", ms3Variable)
        variables.AddVariable("MS2", ms2Variable)

        ' The same colour name is registered as both the plain and the shaded entry.
        variables.AddColor("FARBE1", farbe2.ToString())
        variables.AddColorShaded("FARBE2", farbe2.ToString())

        Return variables
    End Function

    ''' <summary>
    ''' VDI Variablendefinition für Produkte
    ''' AT
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_AT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData

        Dim farbe2 As String = String.Empty
        Dim lVariable As Double
        Dim hVariable As Double
        Dim abVariable As Double
        Dim rbVariable As Double
        Dim rb1Variable As Double
        Dim msVariable As Double
        Dim ms2Variable As Double
        Dim aFs As String

        ' Same inputs and rules as VARSLite_VAT except the length flag.
        lVariable = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        hVariable = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        rbVariable = 27
        ' The flag is emitted as MS rather than MS3 and switches on above L = 625 instead of 676.
        ' For example, L = 650 gives MS = 1 here, while the VAT rule would give 0.
        If lVariable > 625 Then msVariable = 1 Else msVariable = 0
        If lVariable > 825 Then abVariable = 85 Else abVariable = 75
        If hVariable > 225 Then ms2Variable = 1 Else ms2Variable = 0
        aFs = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation
        ' The same RB1 rule as in VARSLite_VAT applies: 27 for none, A11 and B11, 19 otherwise,
        ' and 27 whenever part 07 option 01 is EF.
        If aFs = "none" Or aFs = "A11" Or aFs = "B11" Then rb1Variable = 27 Else rb1Variable = 19
        'Bei Montagestart becken hinten
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "EF" Then rb1Variable = 27

        'Farbe
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            farbe2 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P0" Then
            farbe2 = "RAL 9010"
        Else
            farbe2 = "ALUMINIUMMATT"
        End If


        variables.AddVariable("L", lVariable)
        variables.AddVariable("H", hVariable)
        variables.AddVariable("AB", abVariable)
        variables.AddVariable("RB", rbVariable)
        variables.AddVariable("RB1", rb1Variable)
        variables.AddVariable("MS", msVariable)
        variables.AddVariable("MS2", ms2Variable)

        variables.AddColor("FARBE1", farbe2.ToString())
        variables.AddColorShaded("FARBE2", farbe2.ToString())

        Return variables
    End Function

#Region "EF"
    ''' <summary>
    ''' VDI Variablendefinition für Produkt-Variante
    ''' EF
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_EN(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData

        Dim bVariable As Double
        Dim hVariable As Double
        Dim dsVariable As Integer
        Dim xVariable As Integer
        Dim farbe As String = String.Empty

        bVariable = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        hVariable = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' DS and X are Integer flags that default to 0. Each is raised to 1 by one condition
        ' below.
        dsVariable = 0
        xVariable = 0

        ' DS is 1 only for the selection D in part 01 option 01.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then dsVariable = 1
        ' X is 1 only when the height is exactly 100.
        If hVariable = 100 Then xVariable = 1

        ' The colour choice here is read from part 01 option 02 rather than part 05. Only one
        ' colour entry is added, with no shaded FARBE2.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
            farbe = "RAL 7001"
        Else
            farbe = "ZINKMATT"
        End If

        variables.AddColor("FARBE1", farbe.ToString())

        variables.AddVariable("B", bVariable)
        variables.AddVariable("H", hVariable)
        variables.AddVariable("DS", dsVariable)
        variables.AddVariable("X", xVariable)

        Return variables
    End Function

#End Region

#Region "QL_WFT"
    ''' <summary>
    ''' VDI Variablendefinition für Produkt-Variante
    ''' WFT
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_QL_WFT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData

        Dim farbe2 As String = String.Empty

        Dim sLVariable As Integer 'Stellfläche links
        Dim sRVariable As Integer 'Stellfläche rechts
        Dim bVariable As Double
        Dim hVariable As Double
        Dim tVariable As Double

        ' The code in part 01 option 04 decides which of the flags Z1 and Z2 are set.
        Dim tHuub As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim hhHuub As Double = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        Dim bhHuub As Double = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        Dim hrhuub As Double = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        Dim fart As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        sLVariable = 0
        sRVariable = 0
        bVariable = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        hVariable = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        tVariable = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' BA, TA and DA are the inner dimensions from part 02 options 04, 05 and 07, each reduced
        ' by 2. For example, 500 becomes 498.
        Dim haBa As Double = hhHuub - 2
        Dim ruBa As Double = bhHuub - 2
        Dim bDa As Double = hrhuub - 2

        ' RAL 9010 is the fallback colour. It is replaced only for the P1, PS or A2 selections
        ' below.
        farbe2 = "RAL 9010"
        ' 2L sets only Z1, 2R sets only Z2, and 3 sets both. Any other code leaves both at 0.
        If tHuub = "2L" Then
            sLVariable = 1
        ElseIf tHuub = "2R" Then
            sRVariable = 1
        ElseIf tHuub = "3" Then
            sLVariable = 1
            sRVariable = 1
        End If

        If fart = "P1" Then
            farbe2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf fart = "PS" Then
            farbe2 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf fart = "A2" Then
            farbe2 = "ALUMINIUMPOLIERT"
        End If

        variables.AddVariable("Z1", sLVariable)
        variables.AddVariable("Z2", sRVariable)
        variables.AddVariable("B", bVariable)
        variables.AddVariable("H", hVariable)
        variables.AddVariable("T", tVariable)
        variables.AddVariable("DA", bDa)
        variables.AddVariable("BA", haBa)
        variables.AddVariable("TA", ruBa)


        ' The colour keys here are written Farbe1 and Farbe2, whereas several other functions use
        ' FARBE1 and FARBE2.
        variables.AddColor("Farbe1", farbe2.ToString())
        variables.AddColorShaded("Farbe2", farbe2.ToString())

        Return variables
    End Function
#End Region

#Region "IDH"
    ''' <summary>
    ''' VDI Variablendefinition für Produkt-Variante
    ''' IDH
    ''' </summary>
    ''' <param name="ordercode">OrderCode des Produkts</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_IDH(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData

        Dim farbe As String = String.Empty
        Dim lnVariable As Double
        Dim l1Variable As Double
        Dim l2Variable As Double
        Dim aVariable As Double
        Dim zVariable As Integer
        Dim tHub As Double
        Dim fart As String

        ' The single numeric input drives every length. fart holds the colour selection from part
        ' 05 option 01.
        tHub = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        fart = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        aVariable = 835
        ' LN, L1 and L2 are fixed offsets from the input. For example, 2000 gives LN = 1974, L1 =
        ' 2230 and L2 = 2286.
        lnVariable = tHub - 26
        zVariable = 0
        l1Variable = tHub + 230
        l2Variable = tHub + 286
        farbe = "ZINKMATT"

        ' A is 835 unless the input is exactly 2500, in which case it is 1235.
        If tHub = 2500 Then aVariable = 1235
        ' Z is set from the text of the same part 02 option 01 whose numeric value was read above.
        ' Z becomes 1 only when that text is WT.
        If ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation = "WT" Then zVariable = 1

        ' ZINKMATT remains the colour unless the selection is P0, which gives RAL 9010, or P1,
        ' which takes the name from part 05 option 02.
        If fart = "P0" Then
            farbe = "RAL 9010"
        ElseIf fart = "P1" Then
            farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        variables.AddVariable("LN", lnVariable)
        variables.AddVariable("L1", l1Variable)
        variables.AddVariable("L2", l2Variable)
        variables.AddVariable("A", aVariable)
        variables.AddVariable("Z", zVariable)

        variables.AddColor("Farbe1", farbe.ToString())
        variables.AddColorShaded("Farbe2", farbe.ToString())

        Return variables
    End Function
#End Region


End Class
