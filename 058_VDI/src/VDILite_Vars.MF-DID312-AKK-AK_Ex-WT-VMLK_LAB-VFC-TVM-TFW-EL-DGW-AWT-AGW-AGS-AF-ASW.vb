' Turns the selections of a product order code into named numeric variables and colour entries,
' with one Shared function per product family, and each function returns a fresh VdiVariableData.
' Every function reads its inputs from the order code by two-digit part and option keys, either as
' typed values through GetValue or as the Presentation string. It then derives dimensions from
' fixed tables, thresholds or simple formulas. The functions hold no shared state and never call
' one another, so they can run in any order and each result depends only on the order code passed
' in. Where a selection matches no listed case, the affected locals keep zero or their preset
' value and are still written out.
Imports CYSADEX.Business.Product
Imports CYSADEX.Caching
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Elements
Imports CYSADEX.Data
Imports CYSADEX.ProductGroup.Interfaces
Imports Tools
Imports VDI.elements.Presentation


Partial Public Class VDILite_Vars

#Region "PSE"

	''' <summary>
	''' Width B is passed through unchanged. ML is 0 only for a width of exactly 305 and 1 for any
	''' other value, so 400 gives ML 1. FARBE1 is ZINKMATT when part 01 option 03 reads GAL and
	''' STAHLMATT otherwise.
	''' </summary>
	Protected Friend Shared Function VARSLite_MF(ordercode As IOrderCode) As VdiVariableData

        Dim myDesignData As New VdiVariableData

        Dim built = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim lGN As Double
        Dim strFarbe As String
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String)() = "GAL" Then
            strFarbe = "ZINKMATT"
        Else
            strFarbe = "STAHLMATT"
        End If
        If built = 305 Then
            lGN = 0
        Else
            lGN = 1
        End If
        myDesignData.AddVariable("B", built)
        myDesignData.AddVariable("ML", lGN)
        myDesignData.AddColor("FARBE1", strFarbe.ToString)
        Return myDesignData

    End Function

#Region "DID"

	''' <summary>
	''' Reads nominal length, length and width from part 02 and three presentation codes from part
	''' 01 options 04 to 06, then maps them to size variables, direction flags and two colours.
	''' </summary>
	Protected Friend Shared Function VARSLite_DID312(ordercode As IOrderCode) As VdiVariableData

		Dim DesignData As New VdiVariableData

		Dim iLängeN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
		Dim iLänge = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
		Dim iBreite = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

		Dim iHöheH, iHöheS, iA, iD, iM1, iM2, iPrüf_Richtung, iDA1, iDP1, iDB1 As Double
		Dim sFarbe As String

		Dim sPrüf_M1 As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
		Dim sPrüf_M2 As String = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation
		Dim sPrüf_M3 As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
		'Breite(B)
        iA = 8
		iDP1 = 0
		iDA1 = 0
		iM1 = 0
		iM2 = 0
		' Sizes come in two bands. A nominal length of 900 to 1800 inclusive gives D 123, H 210
		' and HS 140. A nominal length of 2100 and above gives D 158, H 241 and HS 155 and sets Z
		' to 1. A nominal length below 900, or between 1800 and 2100, leaves D, H and HS at 0.
		If iLängeN >= 900 AndAlso iLängeN <= 1800 Then
			iD = 123
			iHöheS = 210
			iHöheH = 140
			'Überbreite(B4)
		ElseIf iLängeN >= 2100 Then
			iD = 158
			iHöheS = 241
			iHöheH = 155
			iDP1 = 1
		End If
		'Wenn Breite 300, dann 2 Pfosten
		If iBreite = 300 Then
			iA = 2
		End If
        '==========================================================================================
        ' S
        'Viertelspiralfeder Links, ganzer Spiral Links, Strebe Links und Feder Links
        If sPrüf_M1 = "LL" AndAlso sPrüf_M2 = "" Then
            iPrüf_Richtung = 1
            iDB1 = -1
            'Viertelspiralfeder Rechts, ganzer Spiral Rechts, Strebe Rechts und Feder Rechts
        ElseIf sPrüf_M1 = "LR" AndAlso sPrüf_M2 = "" Then
            iPrüf_Richtung = 1
            iDB1 = 1
            'Strebe Links und Feder Links
        ElseIf sPrüf_M1 = "ML" AndAlso sPrüf_M2 = "" Then
            iPrüf_Richtung = 0
            iDB1 = -1
            'Strebe Rechts und Feder Rechts
        ElseIf sPrüf_M1 = "MR" AndAlso sPrüf_M2 = "" Then
            iPrüf_Richtung = 0
            iDB1 = 1
            'Feder Links
        ElseIf sPrüf_M1 = "RL" AndAlso sPrüf_M2 = "" Then
            iPrüf_Richtung = -1
            iDB1 = -1
            'Feder Rechts
        ElseIf sPrüf_M1 = "RR" AndAlso sPrüf_M2 = "" Then
            iPrüf_Richtung = -1
            iDB1 = 1
            'Feder Rechts mit Aushebersicherung
        ElseIf sPrüf_M1 = "RR" AndAlso sPrüf_M2 = "AV" Then
            iPrüf_Richtung = -1
            iDB1 = 1
            iDA1 = -1
        ElseIf sPrüf_M1 = "RR" AndAlso sPrüf_M2 = "AH" Then
            iPrüf_Richtung = -1
            iDB1 = 1
            iDA1 = 1
            'Feder Links mit Aushebersicherung
        ElseIf sPrüf_M1 = "LL" AndAlso sPrüf_M2 = "AV" Then
            iPrüf_Richtung = 1
            iDB1 = -1
            iDA1 = -1
        ElseIf sPrüf_M1 = "LL" AndAlso sPrüf_M2 = "AH" Then
            iPrüf_Richtung = 1
            iDB1 = -1
            iDA1 = 1
        End If
        'Wenn Richtung -1, Drehung auf vor-kurz Seite(SW)
        If iDB1 = -1 Then
            iM1 = iPrüf_Richtung
        End If

        'Spiralfläche
        If sPrüf_M3 <> "" Then
            iM2 = 1
        End If
        '==========================================================================================

		'Farbe vollflächiger Fuß
		If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
			sFarbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
		Else
			sFarbe = "RAL 9010"
		End If
		DesignData.AddVariable("LN", iLängeN)
		DesignData.AddVariable("L", iLänge)
		DesignData.AddVariable("B", iBreite)
		DesignData.AddVariable("H", iHöheS)
		DesignData.AddVariable("HS", iHöheH)
		DesignData.AddVariable("A", iA)
		DesignData.AddVariable("D", iD)
		DesignData.AddVariable("S", iPrüf_Richtung)
        DesignData.AddVariable("SW", iM1)
        DesignData.AddVariable("PW", iDB1)
        DesignData.AddVariable("RA", iDA1)
        DesignData.AddVariable("Z", iDP1)
        DesignData.AddVariable("DW", iM2)

        DesignData.AddColor("FARBE2", sFarbe)
		DesignData.AddColorShaded("FARBE1", "ZINKMATT")
		Return DesignData
	End Function

#End Region

#Region "AK"

	''' <summary>
	''' Derives flange, bolt and mounting dimensions from the diameter in part 02, which is reduced
	''' by 2 before any use, so a nominal 200 works as 198.
	''' </summary>
	Protected Friend Shared Function VARSLite_AKK(ordercode As IOrderCode) As VdiVariableData

		Dim designData As New VdiVariableData

        Dim AK As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        Dim iDE As Double
        Dim iFL As Integer
        Dim iL, iB3, iH3, iD1, iD2, [iN], iP, iT, iM1, iM2, iM3, iM4, iM5 As Double
        Dim iPN As Integer

        iDE = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        iDE = iDE - 2
        Dim sFuss As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' These defaults fit the smallest sizes; for example, 198 gives B3 268, H3 218, D1 238, D2
        ' 268, L 400 and N 8.
        iL = 400
        iB3 = iDE + 70
        iH3 = iDE + 20
        iD1 = iDE + 40
        iD2 = iDE + 70
        iFL = 0
        iT = 8
        [iN] = 8
        iM4 = 230
        iM5 = 100
        iPN = 0

		If AK = "FL" Then
			iFL = 1
			'Druckrohr
		End If
		'Montagehilfe
		iP = -iL / 2 + 129 + 98.5
		' Holds only when the reduced diameter is exactly 125, that is, a value of 127 in the
		' order code.
		If iDE = 125 Then
			iD2 = iDE + 60
		End If
		' The thresholds are checked in rising order and are cumulative, so a later block
		' overrides the D1, D2 and N set by an earlier one. A reduced 398 passes all three and
		' gives L 600, N 16, T 10, D1 443 and D2 473. A reduced 248 stops after the first and
		' gives L 600, N 12, T 8, D1 288 and D2 318.
		If iDE > 200 Then
			'Für Blindprüfung bei größeren Durchmessern
			iL = 600
			[iN] = 12
			iP = -iL / 2 + 229 + 98.5
		End If
		' für BV20 
		If iDE > 250 Then
			iT = 10
			iD1 = iDE + 35
			iD2 = iDE + 80
		End If
		If iDE > 315 Then
			[iN] = 16
			iD1 = iDE + 45
			iD2 = iDE + 75
		End If

		' An empty foot code selects the smaller M1 to M3 set, raises M5 from 100 to 120 and sets
		' PN to 1. Any non-empty code keeps M5 at 100 and PN at 0.
		If sFuss = "" Then
			iM1 = 250
			iM2 = 150
			iM3 = 200
			iM5 = 120
			iPN = 1
		Else
			iM1 = 400
			iM2 = 350
			iM3 = 300
		End If

		designData.AddVariable("B3", iB3)
		designData.AddVariable("D", iDE)
		designData.AddVariable("D1", iD1)
		designData.AddVariable("D2", iD2)
		designData.AddVariable("FL", iFL)
		designData.AddVariable("H3", iH3)
		designData.AddVariable("L", iL)
		designData.AddVariable("N", [iN])
		designData.AddVariable("P", iP)
		designData.AddVariable("T", iT)
		designData.AddVariable("M1", iM1)
		designData.AddVariable("M2", iM2)
		designData.AddVariable("M3", iM3)
		designData.AddVariable("M4", iM4)
		designData.AddVariable("M5", iM5)
		designData.AddVariable("PN", iPN)

		Return designData

	End Function


#End Region

#Region "AK-Ex 313"

	''' <summary>
	''' Looks up body dimensions for the diameter from part 02 reduced by 2, and picks a colour from
	''' the code in part 01 option 02.
	''' </summary>
	Protected Friend Shared Function VARSLite_AK_Ex(ordercode As IOrderCode) As VdiVariableData

        Dim DesignData As New VdiVariableData

        Dim iDN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        Dim iB3, iH3, iC, iD As Double
        Dim strAusf As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String)()
        Dim strFarbe As String
        iD = iDN - 2
        ' Six sizes are listed, and each pair of neighbouring diameters shares B3 and H3 but
        ' differs in C; for example, 125 becomes D 123 with B3 372, H3 221 and C 129. Any other
        ' diameter leaves B3, H3 and C at 0, while DN and D are still written.
        If iD = 123 Then
            iB3 = 372
            iH3 = 221
            iC = 129
        ElseIf iD = 158 Then
            iB3 = 372
            iH3 = 221
            iC = 111
        ElseIf iD = 198 Then
            iB3 = 463
            iH3 = 311
            iC = 182
        ElseIf iD = 248 Then
            iB3 = 463
            iH3 = 311
            iC = 157
        ElseIf iD = 313 Then
            iB3 = 627
            iH3 = 461
            iC = 289
        ElseIf iD = 398 Then
            iB3 = 627
            iH3 = 461
            iC = 246
        End If
        ' P1 maps to RAL 7001, A2 maps to ALUMINIUMMATT, and every other code, including empty,
        ' maps to ZINKMATT.
        If strAusf = "P1" Then
            strFarbe = "RAL 7001"
        ElseIf strAusf = "A2" Then
            strFarbe = "ALUMINIUMMATT"
        Else
            strFarbe = "ZINKMATT"
        End If
        DesignData.AddVariable("DN", iDN)
        DesignData.AddVariable("D", iD)
        DesignData.AddVariable("B3", iB3)
        DesignData.AddVariable("H3", iH3)
        DesignData.AddVariable("C", iC)
        DesignData.AddColor("FARBE1", strFarbe.ToString)
        Return DesignData
	End Function

#End Region

#Region "WT"

	''' <summary>
	''' The diameter is read only when its presentation is non-empty, so an empty selection keeps
	''' iDN at 0 instead of being converted.
	''' </summary>
	Protected Friend Shared Function VARSLite_WT(ordercode As IOrderCode) As VdiVariableData

		Dim DesignDataO As New VdiVariableData

		Dim iDN As Double = 0
        Dim iB, iH, iK, iG, [iS], iX, iY As Double

        [iS] = 1

		If ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation <> "" Then
			iDN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
		End If

        ' The shape is read as a string from part 01 option 01. Only the branch for shapes other
        ' than Rectangular writes variables and the shaded colour.
        Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String)()
			Case "Rectangular" 'Wanddurchführungen (Viereck)
				iY = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
				iX = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

			Case Else
				' S is 1 by default and 0 only for DN 125. A DN outside the listed six, including
				' the 0 from an empty selection, writes B, H, K and G as 0 with S 1.
				If iDN = 125 Then
                    [iS] = 0
                    iK = 36
                    iG = 140
					iB = 198
					iH = 152
				ElseIf iDN = 160 Then
					iB = 308
					iH = 152
					'für Axtes K, Y zugeteilt
					iK = 25
					iG = 162
				ElseIf iDN = 200 Then
					iK = 25
					iG = 213
					iB = 458
					iH = 210
				ElseIf iDN = 250 Then
					iK = 21
					iG = 221
					iB = 598
					iH = 201
				ElseIf iDN = 315 Then
					iK = 24
					iG = 269
					iB = 798
					iH = 252
				ElseIf iDN = 400 Then
					iK = 18
					iG = 371
					iB = 898
					iH = 354
				End If
				DesignDataO.AddVariable("B", iB)
				DesignDataO.AddVariable("H", iH)
				DesignDataO.AddVariable("K", iK)
				DesignDataO.AddVariable("G", iG)
				DesignDataO.AddVariable("S", [iS])
				DesignDataO.AddColorShaded("FARBE1", "ZINKMATT")

		End Select

		Return DesignDataO
	End Function

#End Region

#Region "VMLK"

	''' <summary>
	''' Builds dimensions for the diameter from part 02 option 01 reduced by 2, with optional flange
	''' values and a fixing variant taken from part 02 option 03.
	''' </summary>
	Protected Friend Shared Function VARSLite_VMLK_LAB(ordercode As IOrderCode) As VdiVariableData

		Dim designData As New VdiVariableData

		Dim sAusf As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
		Dim sFuss As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        Dim L, P1, P2, B3, H3, M1, M2, M3, D1, D2, D4, D5, RR1, RR2, RR3, N2, T As Double
		Dim P As Integer
		Dim SN As Integer
		Dim VN As Integer
		Dim RE1, RA1, H3_L, L1 As Double

		Dim iDN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)() - 2
		Dim sFixMontage As String = ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation

		' P1 and P2 are offsets from the centre of L: -196 + 325.5 = 129.5 and -196 + 273 = 77.
		L = 392
		P1 = -L / 2 + 325.5
		P2 = -L / 2 + 273
		B3 = 280
		H3 = 280
		M1 = 370
		M2 = 350
		M3 = 400
		RR1 = 100
		RR2 = 160
		RR3 = 100

		' The FL design adds flange diameters and bolt data. For example, 200 works as 198 and
		' gives D1 237, D2 257, T 8 and N 10. Any other design writes all five as 0.
		If sAusf = "FL" Then
			D1 = iDN + 39
			D2 = iDN + 59
			T = 8
			N2 = 10
			P = 1
		Else
			D1 = 0
			D2 = 0
			T = 0
			N2 = 0
			P = 0
		End If
		D5 = 36
		H3_L = 28
		L1 = 86

		' RE1 is half the reduced diameter minus 1, so 198 gives 98.
		RE1 = iDN / 2 - 1
		RA1 = 82.5

		' The fixing code selects one of four variants or a fallback. 100 and 160 set SK 1 and VN
		' 0, set DS to that number and set RR3 to the diameter. D08 sets VN 1 and replaces the
		' defaults 36, 82.5, 28 and 86 with 25, 93.5, 39 and 85. D10 sets VN 1 and keeps those
		' defaults. Any other code, including empty, sets VN 1, RA1 67.5, L2 0 and L3 114.
		If sFixMontage = "100" Then
			SN = 1
			VN = 0
			D4 = 100
			RR3 = iDN
		ElseIf sFixMontage = "160" Then
			SN = 1
			VN = 0
			D4 = 160
			RR3 = iDN
		ElseIf sFixMontage = "D08" Then
			SN = 0
			VN = 1
			D4 = 0
			D5 = 25
			RA1 = 93.5
			H3_L = 39
			L1 = 85
		ElseIf sFixMontage = "D10" Then
			SN = 0
			VN = 1
			D4 = 0
		Else
			SN = 0
			VN = 1
			D4 = 0
			RA1 = 67.5
			H3_L = 0
			L1 = 114
		End If

		' Several locals are written under other names: SN as SK, D4 as DS, P as FL, N2 as N, D5
		' as L1, H3_L as L2 and L1 as L3. A search by variable name must follow this mapping.
		designData.AddVariable("B3", H3)
		designData.AddVariable("D", iDN)
		designData.AddVariable("D1", D1)
		designData.AddVariable("D2", D2)
		designData.AddVariable("DS", D4)
		designData.AddVariable("FL", P)
		designData.AddVariable("H3", B3)
		designData.AddVariable("L", L)
		designData.AddVariable("M1", M1)
		designData.AddVariable("M2", M2)
		designData.AddVariable("M3", M3)
		designData.AddVariable("N", N2)
		designData.AddVariable("P1", P1)
		designData.AddVariable("P2", P2)
		designData.AddVariable("RR1", RR1)
		designData.AddVariable("RR2", RR2)
		designData.AddVariable("RR3", RR3)
		designData.AddVariable("SK", SN)
		designData.AddVariable("T", T)
		designData.AddVariable("VN", VN)
		designData.AddVariable("L1", D5)
		designData.AddVariable("RE1", RE1)
		designData.AddVariable("RA1", RA1)
		designData.AddVariable("L2", H3_L)
		designData.AddVariable("L3", L1)

		Return designData

	End Function

#End Region

#Region "VFC"

	''' <summary>
	''' D is the value from part 02 option 01 minus 1. L, M1 and M2 are fixed, and only M3 depends
	''' on the foot code.
	''' </summary>
	Protected Friend Shared Function VARSLite_VFC(ordercode As IOrderCode) As VdiVariableData

		Dim tmpVarColl As New VdiVariableData

        Dim iM1, iM2, iM3, L As Double
		Dim sFuss As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim Wanddurchbindung As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)() - 1

        iM1 = 200
        iM2 = 200
        iM3 = 300
        L = 232

		' An empty foot code gives M3 200, M01 or M02 gives 230, and any other non-empty code
		' keeps 300.
		If sFuss = "" Then
			iM3 = 200
		ElseIf sFuss = "M01" Or sFuss = "M02" Then
			iM3 = 230
		End If

		tmpVarColl.AddVariable("D", Wanddurchbindung)
		tmpVarColl.AddVariable("L", L)
		tmpVarColl.AddVariable("M1", iM1)
		tmpVarColl.AddVariable("M2", iM2)
		tmpVarColl.AddVariable("M3", iM3)

		Return tmpVarColl

	End Function

#End Region

#Region "TVM"

	''' <summary>
	''' Selects a size set by the nominal diameter and derives secondary widths and lengths from it.
	''' It then applies variant adjustments from part 01 options 00 and 01 in a fixed order, and
	''' that order decides which values survive.
	''' </summary>
	Protected Friend Shared Function VARSLite_TVM(ordercode As IOrderCode) As VdiVariableData

		Dim designData As New VdiVariableData


        Dim B, H, D, D3, A, A1, B1, B3, B4, C, C1, H1, H3, L, L1, W, N, N1, DV, DR1, DR2 As Double
        Dim DL As Integer = 0
        Dim DS As Integer '0 oder 1
        Dim sSchachtbodenabsenkung As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' D is the nominal diameter minus 1. DL is 1 only for D2 in part 03, and DS is 1 only for
        ' D in part 01 option 01.
        Dim iDN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
		D = iDN - 1

		If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
            DL = 1
        End If
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
			DS = 1
		End If

		'Zeichnung wählen
		If iDN = 125 Then
			B = 198
			H = 152
			' Standart
			L = 1355
			A = 150
			A1 = 170
			C = 125
			C1 = 240
			H3 = 236
			W = 265
			D3 = 219
			N = 40
			N1 = 75
			DV = 39
		ElseIf iDN = 160 Then
			B = 308
			H = 152
			'geVT160
			L = 1455
			A = 200
			A1 = 150
			C = 145
			C1 = 295
			H3 = 236
			W = 265
			D3 = 261
			N = 60
			N1 = 75
			DV = 44
		ElseIf iDN = 200 Then
			B = 458
			H = 210
			L = 1790
			A = 200 'geVT200
			'Strich nicht Axtes
			A1 = 125
			C = 170
			C1 = 350
			H3 = 281
			W = 265
			D3 = 299
			N = 60
			N1 = 75
			DV = 44
		ElseIf iDN = 250 Then
			B = 598
			H = 201
			L = 2015
			A = 250 'geVT250
			'Strich nicht Axtes
			A1 = 160
			C = 200
			C1 = 415
			H3 = 311
			W = 540
			D3 = 354
			N = 85
			N1 = 100
			DV = 44
		ElseIf iDN = 315 Then
			B = 798
			H = 252
			L = 2090
			A = 250 ' geVT315
			'Strich nicht Axtes
			A1 = 130
			C = 240
			C1 = 535
			H3 = 361
			W = 540
			D3 = 416
			N = 85
			N1 = 100
			DV = 41.5
		Else
			B = 898
			H = 354
			L = 2575
			A = 250 'geVT4000
			'Strich nicht Axtes
			A1 = 180
			C = 290
			C1 = 625
			H3 = 446
			W = 540
			D3 = 498
			N = 85
			N1 = 100
			DV = 41.5
		End If

		' These values are derived from the table values before any variant override, so L1 starts
		' as the table L minus the table A. For example, DN 125 gives B1 232, B3 300, H1 186 and
		' L1 1205. B4 is written as 0 unless the S variant sets it.
		B1 = B + 34
		B3 = B1 + 68
		H1 = H + 34
		L1 = L - A
		' The S variant replaces L, A, W and B4, and any diameter other than 125 and 160 uses the
		' third set.
		If ordercode.GetPart("01").GetOption("00").CurrentSignature.Presentation = "S" Then
			If iDN = 125 Then
				L = 1385
				A = 245
				W = 173
				B4 = 525
			ElseIf iDN = 160 Then
				L = 1630
				A = 335
				W = 173
				B4 = 690
			Else
				L = 1920
				A = 340
				W = 173
				B4 = 800
			End If
		End If
		' The D variant shifts the table values or the S values by fixed amounts. For example, DN
		' 125 without S gives A 110, A1 130, B3 380, C 165, C1 280, H3 316, L1 1245 and W 305.
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
			A = A - 40
			A1 = A1 - 40
			B3 = B3 + 80
			C = C + 40
			C1 = C1 + 40
			H3 = H3 + 80
			L1 = L1 + 40
			W = W + 40
		End If
        ' When S is combined with D, A, W and L1 are overwritten again, which discards the D shift
        ' for those three. The shifts to B3, C, C1 and H3 remain, and A1 is then set equal to A.
        ' When S comes with an empty option 01, only L1 is replaced. These steps must therefore
        ' stay after the D block.
        If ordercode.GetPart("01").GetOption("00").CurrentSignature.Presentation = "S" Then
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
                If iDN = 125 Then
                    A = 225
                    W = 160
                    L1 = 1215
                ElseIf iDN = 160 Then
                    A = 295
                    W = 180
                    L1 = 1410
                Else
                    A = 300
                    W = 180
                    L1 = 1710
                End If
            End If
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
                If iDN = 125 Then
                    L1 = 1190
                ElseIf iDN = 160 Then
                    L1 = 1360
                Else
                    L1 = 1660
                End If
            End If
            A1 = A
        End If

        ' An empty option 01 gives the first pair. Otherwise the floor code chooses between two
        ' pairs, and a code outside both lists leaves DR1 and DR2 at 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
            DR1 = 0.866025
            DR2 = 0.5
        ElseIf sSchachtbodenabsenkung = "B13" Or sSchachtbodenabsenkung = "BC0" Or sSchachtbodenabsenkung = "BM0" Or sSchachtbodenabsenkung = "BM0-J6" Or sSchachtbodenabsenkung = "BM0-D8" Then
            DR1 = 0.573576
            DR2 = 0.819152
        ElseIf sSchachtbodenabsenkung = "LN0" Or sSchachtbodenabsenkung = "LK0" Then
            DR1 = 0
            DR2 = -1
        End If
        designData.AddVariable("B", B)
		designData.AddVariable("H", H)
		designData.AddVariable("D", D)
		designData.AddVariable("D3", D3)
		designData.AddVariable("A", A)
		designData.AddVariable("A1", A1)
		designData.AddVariable("B1", B1)
		designData.AddVariable("B3", B3)
		designData.AddVariable("B4", B4)
		designData.AddVariable("C", C)
		designData.AddVariable("C1", C1)
		designData.AddVariable("H1", H1)
		designData.AddVariable("H3", H3)
		designData.AddVariable("L1", L1)
		designData.AddVariable("L", L)
		designData.AddVariable("W", W)
		designData.AddVariable("DL", DL)
		designData.AddVariable("DS", DS)
		designData.AddVariable("N", N)
		designData.AddVariable("N1", N1)
        designData.AddVariable("DV", DV)
        designData.AddVariable("DR1", DR1)
        designData.AddVariable("DR2", DR2)

        Return designData

	End Function

#End Region

#Region "TFW"

	''' <summary>
	''' Passes the three dimensions from part 02 through unchanged. FARBE1 is ALUMINIUMMATT when
	''' part 01 option 05 is empty and RAL 9010 otherwise.
	''' </summary>
	Protected Friend Shared Function VARSLite_TFW(ordercode As IOrderCode) As VdiVariableData

		Dim tmpVarColl As New VdiVariableData

		Dim FW_B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
		Dim FW_H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
		Dim FW_G As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

		Dim strFarbe As String
		If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "" Then
			strFarbe = "ALUMINIUMMATT"
		Else
			strFarbe = "RAL 9010"
		End If

        tmpVarColl.AddVariable("BN", FW_B)
		tmpVarColl.AddVariable("HN", FW_H)
		tmpVarColl.AddVariable("GN", FW_G)
		tmpVarColl.AddColor("FARBE1", strFarbe.ToString)

		Return tmpVarColl

	End Function
#End Region

#Region "El"
	''' <summary>
	''' Passes the single value from part 02 option 01 through as NG.
	''' </summary>
	Protected Friend Shared Function VARSLite_EL(ordercode As IOrderCode) As VdiVariableData

		Dim tmpVarColl As New VdiVariableData

        Dim NG_L As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

		tmpVarColl.AddVariable("NG", NG_L)
		Return tmpVarColl

	End Function

#End Region

#End Region

#Region "ASW-AWT-AGS-AGW"

#Region "DGW"
	''' <summary>
	''' Length and height come from part 09 options 01 and 02 and are passed through unchanged as L
	''' and H.
	''' </summary>
	Protected Friend Shared Function VARSLite_DGW(ordercode As IOrderCode) As VdiVariableData

		Dim tmpVarColl As New VdiVariableData

		Dim AGW_L As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
		Dim AGW_H As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

		tmpVarColl.AddVariable("L", AGW_L)
		tmpVarColl.AddVariable("H", AGW_H)
		Return tmpVarColl

	End Function
#End Region

#Region "AWT"
	''' <summary>
	''' Reads length and height from part 09 and derives a row count, a bay count, a strut flag and
	''' a colour.
	''' </summary>
	Protected Friend Shared Function VARSLite_AWT(ordercode As IOrderCode) As VdiVariableData

		Dim tmpVarColl As New VdiVariableData

		Dim AWT_L As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
		Dim AWT_H As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' N is not rounded. A height of 533 gives 500 / 16.67 - 0.52 = 29.48, so the value passed
        ' on can be fractional.
        Dim AWT_N = (AWT_H - 33) / 16.6666666666666666666666666666 - 0.52
        Dim AWT_NB As Double
        Dim AWT_S As Integer

        'Prüfung auf Strebe über 625mm, wenn ja, Strebenpfosten wird benötigt (AWT_S)
        If AWT_L > 625 Then
            AWT_S = 1
        Else
            AWT_S = 0
        End If

		'Prüfung How many BlenBahnen?
		If AWT_L <= 525 Then
			AWT_NB = 2
		ElseIf AWT_L >= 825 Then
			AWT_NB = 4
		Else
			AWT_NB = 3
		End If

		Dim AWT_Ausf As String
		' When part 12 option 01 reads P1, the colour is the presentation of option 02. P0 gives
		' RAL 9010, and any other code, including empty, gives ALUMINIUMMATT. The AGS and AF
		' functions use the same rule.
		If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
			AWT_Ausf = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P0" Then
			AWT_Ausf = "RAL 9010"
		Else
			AWT_Ausf = "ALUMINIUMMATT"
		End If
		tmpVarColl.AddVariable("LN", AWT_L)
		tmpVarColl.AddVariable("HN", AWT_H)
		tmpVarColl.AddVariable("NB", AWT_NB)
		tmpVarColl.AddVariable("N", AWT_N)
		tmpVarColl.AddVariable("S", AWT_S)
		tmpVarColl.AddColor("FARBE1", AWT_Ausf.ToString)

		Return tmpVarColl

	End Function
#End Region

#Region "AGW"
	''' <summary>
	''' Takes the same inputs and writes the same outputs as the DGW function: length and height
	''' from part 09, passed through as L and H.
	''' </summary>
	Protected Friend Shared Function VARSLite_AGW(ordercode As IOrderCode) As VdiVariableData

		Dim tmpVarColl As New VdiVariableData

		Dim AGW_L As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
		Dim AGW_H As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

		tmpVarColl.AddVariable("L", AGW_L)
		tmpVarColl.AddVariable("H", AGW_H)
		Return tmpVarColl

	End Function

    Protected Friend Shared Function VARSLite_AGS(ordercode As IOrderCode) As VdiVariableData

        Dim tmpVarColl As New VdiVariableData

        Dim AGS_L As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim AGS_H As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

        ' N is the height above 25 divided by 20, so 425 gives 20. A height that is not 25 plus a
        ' multiple of 20 gives a fraction.
        Dim AGS_N As Double = (AGS_H - 25) / 20
        Dim AGS_NB As Double

        'Prüfung How many BlenBahnen?
        If AGS_L <= 425 Then
            AGS_NB = 2
        ElseIf AGS_L >= 1025 Then
            AGS_NB = 4
        Else
            AGS_NB = 3
        End If

        Dim AGS_Ausf As String
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            AGS_Ausf = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P0" Then
            AGS_Ausf = "RAL 9010"
        Else
            AGS_Ausf = "ALUMINIUMMATT"
        End If
        tmpVarColl.AddVariable("LN", AGS_L)
        tmpVarColl.AddVariable("HN", AGS_H)
        tmpVarColl.AddVariable("NB", AGS_NB)
        tmpVarColl.AddVariable("N", AGS_N)
        tmpVarColl.AddColor("FARBE1", AGS_Ausf.ToString)

        Return tmpVarColl

    End Function
#End Region


#Region "AF"
    ''' <summary>
    ''' Passes length and height from part 09 through as LN and HN and picks FARBE1 by the part 12
    ''' colour rule.
    ''' </summary>
    Protected Friend Shared Function VARSLite_AF(ordercode As IOrderCode) As VdiVariableData

        Dim tmpVarColl As New VdiVariableData

        Dim iLänge = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim iHöhe As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim sFarbe As String
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            sFarbe = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P0" Then
            sFarbe = "RAL 9010"
        Else
            sFarbe = "ALUMINIUMMATT"
        End If
        tmpVarColl.AddVariable("LN", iLänge)
        tmpVarColl.AddVariable("HN", iHöhe)
        tmpVarColl.AddColor("FARBE1", sFarbe.ToString)

        Return tmpVarColl

    End Function
#End Region

#Region "ASW"
    Protected Friend Shared Function VARSLite_ASW(ordercode As IOrderCode) As VdiVariableData

        Dim tmpVarColl As New VdiVariableData

        Dim ASW_L As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim ASW_H As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()
		' N is the length divided by 25, minus 3, so 1000 gives 37. A length that is not a
		' multiple of 25 gives a fraction.
		Dim ASW_S As Double = ASW_L / 25 - 3

		tmpVarColl.AddVariable("LN", ASW_L)
		tmpVarColl.AddVariable("HN", ASW_H)
		tmpVarColl.AddVariable("N", ASW_S)
		Return tmpVarColl

	End Function
#End Region

#End Region

End Class
