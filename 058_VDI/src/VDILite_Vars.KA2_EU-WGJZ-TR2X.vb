' Builds VdiVariableData sets of named numbers and colors for three product variants, each from
' one IOrderCode. Every shared function reads numeric dimensions with GetValue(Of Double) and
' option codes as Presentation text. It maps them through fixed threshold bands and code lookups,
' then writes the results with AddVariable, AddColor and AddColorShaded. The functions share no
' state and can be called in any order. Each returns a new object. When a code or dimension
' matches no branch, the variable keeps its default, usually zero. The output keys often differ
' from the local variable names, so consumers depend on the keys.
Imports CYSADEX.Core.Interfaces.IOC
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Enumerations
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Extensions
Imports CYSADEX.ProductGroup.Interfaces

Partial Public Class VDILite_Vars

	''' <summary>
	''' Gets the variable set for the product KAII+ EU.
	''' </summary>
	''' <param name="ordercode">Current ordercode.</param>
	''' <returns>The variable set for the configured product.</returns>
	Protected Friend Shared Function VARSLite_KA2_EU(ByVal ordercode As IOrderCode) As VdiVariableData

		Dim vdi As New VdiVariableData

		' Only the Presentation text "2" of part 01 option 01 changes the color below; any other
		' value, including an empty one, keeps ZINKMATT.
		Dim Oberfl As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
		Dim B As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
		Dim H As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)
		Dim L As Double = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)

		'Friendly Dimension
		Dim X As Double
		Dim Y As Double
		Dim Z As Double

		'GET FRIENDLY DIMENSIONS
		If H <= 400 Then
			X = 330
			Y = 195
			Z = 79
		Else

			If H > 600 Then
				X = 440
				Y = 385
				Z = 189
			Else
				X = 340
				Y = 285
				Z = 89
			End If
		End If

		Dim T As Double
		T = 5

		'GET COLOR
		Dim FARBE1 As String = "ZINKMATT"
		If Oberfl = "2" Then
			FARBE1 = "ALUMINIUMPOLIERT"
		End If

		vdi.AddColor("FARBE1", FARBE1.ToString)

		vdi.AddVariable("L", L)
		vdi.AddVariable("H", H)
		vdi.AddVariable("B", B)
		vdi.AddVariable("X", X)
		vdi.AddVariable("Y", Y)
		vdi.AddVariable("Z", Z)
		vdi.AddVariable("T", T)
		Return vdi

	End Function


	''' <summary>
	''' Derives the WGJZ variables in stages: grip layout flags from H and B, surface-dependent
	''' sizes, background color, leveling counts, the X1 band with PB2 and KFER, inner-color
	''' overrides, then hinge-side flags. Later stages overwrite earlier values, so the order of the
	''' blocks matters.
	''' </summary>
	Protected Friend Shared Function VARSLite_WGJZ(ByVal ordercode As IOrderCode) As VdiVariableData

		Dim vdi As New VdiVariableData

		'UMRECHNUNG MM
		Dim H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
		Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

		' 68.5 is the default for key "A"; it is replaced only when FARBINNEN is ZS99.
		Dim X As Double = 68.5
		Dim X1 As Double
		Dim X1S As Double

		Dim NAH As Integer
		Dim FARBHINTERG As String
		Dim KFER As Double
		Dim ARH As Double

		Dim PB1 As Double, PB2 As Double
		Dim AG As Double, AV As Double, L As Double, Z1 As Double

		Dim HB1 As Integer, HB2 As Integer, HB3 As Integer
		Dim BB1 As Integer, BB2 As Integer, BB3 As Integer, BB4 As Integer, BB5 As Integer
		Dim MSB As Integer

		Dim FA As Integer, J As Integer, Fl As Integer
		Dim T1 As Double, T4 As Double
		Dim NWG As Integer

		' PB1 is half of B plus 3. For example, B=1000 gives 503.
		PB1 = B / 2.0 + 3
		L = 100
		AG = 8
		AV = 75

		' CInt rounds to the nearest integer, with halves going to even. For example, H=1000 gives
		' 985/82.5 ≈ 11.94, which becomes 12.
		NWG = CInt((H - 15) / 82.5)
		BB1 = 0
		BB2 = 0
		BB3 = 0
		BB4 = 0
		BB5 = 0
		HB1 = 0
		HB2 = 0
		HB3 = 0
		T1 = 0
		T4 = 0
		FA = 0
		Fl = 0

		Dim FARBE1 As String, FARBINNEN As String, ANSCHLAG As String
		FARBE1 = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
		ANSCHLAG = ordercode.GetPart("01").GetOption("07").CurrentSignature.Presentation
		FARBINNEN = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

		'STEUERUNG GRIFFROSETTE---------------
		If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" = True Then
			If H >= 0 And H <= 1319 Then
				HB1 = 0
				HB2 = 1
				HB3 = 0
				T4 = H / 2
			ElseIf H >= 1320 And H <= 1979 Then
				HB1 = 1
				HB2 = 0
				HB3 = 1
				' For example, H=1500 falls in the 1320–1979 band, so T4 = 1515/3 − 7.5 = 497.5.
				T4 = (H + 15) / 3 - 7.5
			ElseIf H >= 1980 And H <= 1995 Then
				HB1 = 1
				HB2 = 1
				HB3 = 1
				T4 = (H + 15) / 4 - 7.5
			End If
			If B >= 0 And B <= 384 Then
				BB1 = 0
				BB2 = 0
				BB3 = 1
				BB4 = 0
				BB5 = 0
				T1 = 0
			ElseIf B >= 385 And B <= 881 Then
				BB1 = 1
				BB2 = 0
				BB3 = 0
				BB4 = 0
				BB5 = 1
				T1 = B - 160
			ElseIf B >= 882 And B <= 1481 Then
				BB1 = 1
				BB2 = 0
				BB3 = 1
				BB4 = 0
				BB5 = 1
				' For example, B=1000 falls in the 882–1481 band, so T1 = 840/2 = 420.
				T1 = (B - 160) / 2
			ElseIf B >= 1482 And B <= 2081 Then
				BB1 = 1
				BB2 = 1
				BB3 = 0
				BB4 = 1
				BB5 = 1
				T1 = (B - 160) / 3
			End If
		End If
		'ENDE STEUERUNG GRIFFROSETTE-------------

		'TESTBEREICH MS
		If B = 1385 Then
			MSB = 1
		End If
		'Ende Testbereich MS

		'I43 VERGROSSERN FUER OBERFLAECHE ZP
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "AL" = True Then
			AG = 10
			AV = 85
			L = 117
		End If


		'FARBGEBUNG HINTERGRUND
		FARBHINTERG = "ZINKMATT"
		' Part 06 option 01 chooses which option supplies the background color, and S2 and S3 both
		' read option 04. When it is empty, the surface code decides instead. An unlisted code
		' keeps ZINKMATT.
		If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" = True Then
			FARBHINTERG = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" = True Then
			FARBHINTERG = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S2" = True Then
			FARBHINTERG = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S3" = True Then
			FARBHINTERG = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" = True Then
			If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "AL" = True Then
				FARBHINTERG = "ALUMINIUMMATT"
			ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "A2" = True Then
				FARBHINTERG = "STAHLMATT"
			End If
		End If

		'*****BERECHNUNGEN NIVELLIERUNG+DHWE**********
		'L61 BIS L72
		Dim LNA As Double, LNB1 As Double

		' LNA and LNB1 count 250 mm steps from a short first step. For example, H=700 gives LNA=3,
		' and B=1000 gives LNB1=4. Values outside 180–1995 or 200–2000 leave them at 0.
		If H >= 180 And H <= 211 Then
			LNA = 1
		ElseIf H >= 212 And H <= 461 Then
			LNA = 2
		ElseIf H >= 462 And H <= 711 Then
			LNA = 3
		ElseIf H >= 712 And H <= 961 Then
			LNA = 4
		ElseIf H >= 962 And H <= 1211 Then
			LNA = 5
		ElseIf H >= 1212 And H <= 1461 Then
			LNA = 6
		ElseIf H >= 1462 And H <= 1711 Then
			LNA = 7
		ElseIf H >= 1712 And H <= 1961 Then
			LNA = 8
		ElseIf H >= 1962 And H <= 1995 Then
			LNA = 9
		End If

		If B >= 200 And B <= 287 Then
			LNB1 = 1
		ElseIf B >= 288 And B <= 537 Then
			LNB1 = 2
		ElseIf B >= 538 And B <= 787 Then
			LNB1 = 3
		ElseIf B >= 788 And B <= 1037 Then
			LNB1 = 4
		ElseIf B >= 1038 And B <= 1287 Then
			LNB1 = 5
		ElseIf B >= 1288 And B <= 1537 Then
			LNB1 = 6
		ElseIf B >= 1538 And B <= 1787 Then
			LNB1 = 7
		ElseIf B >= 1788 And B <= 2000 Then
			LNB1 = 8
		End If

		'L85 BIS L88
		Dim Laezu, Laebr As Double

		' Each count minus one is scaled by 125. For example, LNA=3 gives Laezu = 375 − 125 = 250.
		Laezu = LNA * 125.0 - 125
		Laebr = LNB1 * 125.0 - 125


		'M11 EBENEN NIVELLIERUNG HOEHE ZUSCHNITT UEBER 2000
		If H >= 180 And H <= 344 Then
			X1 = 1

			'M12 BIS M19
			'1. TUERE UEBER 1950 HOEH NIVELLIERUNG 15 ZUM UNTEREN RAND

			If (H - 180) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = 0
		ElseIf H >= 345 And H <= 509 Then
			X1 = 2
			'M22 EBENEN NIVELLIERUNG HOEHE ZUSCHNITT ZWISCHEN 1950 UND 2000

			If (H - 345) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			'M28 =(C2/2)-C62-AH2
			KFER = (H / 2.0) - PB2 - 90

			' NAH becomes 1 for the "S" color in every band from 2 to 12. X1S is set only in the
			' odd bands 3, 5, 7, 9 and 11.
			If FARBE1 = "S" = True Then
				NAH = 1
			End If

		ElseIf H >= 510 And H <= 674 Then
			X1 = 3

			If (H - 510) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 90

			If FARBE1 = "S" = True Then
				NAH = 1
				X1S = 1
			End If

		ElseIf H >= 675 And H <= 839 Then
			X1 = 4

			If (H - 675) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			' For example, H=700 with PB2=12.5 gives KFER = 350 − 12.5 − 255 = 82.5.
			KFER = (H / 2.0) - PB2 - 255

			If FARBE1 = "S" = True Then
				NAH = 1
			End If

		ElseIf H >= 840 And H <= 1004 Then
			X1 = 5

			If (H - 840) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 420

			If FARBE1 = "S" = True Then
				NAH = 1
				X1S = 1
			End If

		ElseIf H >= 1005 And H <= 1169 Then
			X1 = 6

			If (H - 1005) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 420

			If FARBE1 = "S" = True Then
				NAH = 1
			End If
		ElseIf H >= 1170 And H <= 1334 Then
			X1 = 7
			If (H - 1170) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 585

			If FARBE1 = "S" = True Then
				NAH = 1
				X1S = 1
			End If
		ElseIf H >= 1335 And H <= 1499 Then
			X1 = 8

			If (H - 1335) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 585

			If FARBE1 = "S" = True Then
				NAH = 1
			End If
		ElseIf H >= 1500 And H <= 1664 Then
			X1 = 9

			If (H - 1500) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 750

			If FARBE1 = "S" = True Then
				NAH = 1
				X1S = 1
			End If

		ElseIf H >= 1665 And H <= 1829 Then
			X1 = 10

			If (H - 1665) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 750

			If FARBE1 = "S" = True Then
				NAH = 1
			End If

		ElseIf H >= 1830 And H <= 1994 Then
			X1 = 11

			If (H - 1830) > 2 Then
				PB2 = (H - X1 * 165 - 15) / 2.0
			End If

			KFER = (H / 2.0) - PB2 - 915

			If FARBE1 = "S" = True Then
				NAH = 1
				X1S = 1
			End If

		ElseIf H = 1995 Then
			X1 = 12

			KFER = (H / 2.0) - 915

			If FARBE1 = "S" = True Then
				NAH = 1
			End If

		End If

		'M83 KFER 4000 UND HOEHER
		If FARBINNEN <> "" And FARBINNEN <> "Z04" _
			And FARBINNEN <> "Z05" And FARBINNEN <> "Z06" And FARBINNEN <> "Z07" And FARBINNEN <> "ZS99" _
				And FARBINNEN <> "ZS991" And FARBINNEN <> "ZS992" Then

			' For any non-empty inner color outside this exclusion list, the band-specific KFER is
			' replaced: 0 in band 1, otherwise H/2 − PB2 − 255 whatever the band.
			If X1 = 1 Then
				KFER = 0
			Else
				KFER = (H / 2.0) - PB2 - 255
			End If
		End If

		' Z60–Z77 give 200; empty or Z04–Z07 give 0. Everything else gives 180, including ZS99,
		' ZS991 and ZS992.
		If FARBINNEN = "Z60" Or FARBINNEN = "Z61" Or FARBINNEN = "Z62" Or FARBINNEN = "Z63" _
			Or FARBINNEN = "Z64" Or FARBINNEN = "Z65" Or FARBINNEN = "Z66" Or FARBINNEN = "Z67" _
				Or FARBINNEN = "Z68" Or FARBINNEN = "Z69" Or FARBINNEN = "Z70" Or FARBINNEN = "Z71" _
					Or FARBINNEN = "Z72" Or FARBINNEN = "Z73" Or FARBINNEN = "Z74" Or FARBINNEN = "Z75" _
						Or FARBINNEN = "Z76" Or FARBINNEN = "Z77" Then
			'M91
			ARH = 200
		ElseIf FARBINNEN = "" Or FARBINNEN = "Z04" Or FARBINNEN = "Z05" Or FARBINNEN = "Z06" Or FARBINNEN = "Z07" Then
			ARH = 0
		Else
			ARH = 180

		End If

		'M58 X
		If FARBINNEN = "ZS99" Then

			If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "A2" = True Then
				X = 226
			Else
				X = 291
			End If


		End If

		'M123 SCHLOSS
		If ANSCHLAG = "L" = True Then
			FA = 1
			J = 1
			Z1 = 1
		Else
			Fl = 1
			J = -1
			Z1 = -1
		End If

		Dim CALVEREN As Double
		' CALVEREN depends only on whether part 03 option 01 has presentation text: 95 if it is
		' empty, 115 otherwise.
		If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "" = True Then
			CALVEREN = 95
		Else
			CALVEREN = 115
		End If

		' The keys do not follow the local names. "F" carries J, "J" carries Fl, "I" carries FA,
		' "Y" carries PB2, "N" carries X1, "A" carries X and "X" carries ARH. Renaming either side
		' changes what the consumer reads.
		vdi.AddVariable("H", H)
		vdi.AddVariable("K", KFER)
		vdi.AddVariable("F", J)
		vdi.AddVariable("B", B)
		vdi.AddVariable("Y", PB2)
		vdi.AddVariable("N", X1)
		vdi.AddVariable("NS", X1S)
		vdi.AddVariable("S", NAH)
		vdi.AddVariable("J", Fl)
		vdi.AddVariable("I", FA)
		vdi.AddVariable("PB1", PB1)
		vdi.AddVariable("Z1", Z1)
		vdi.AddVariable("A", X)
		vdi.AddVariable("LNB", LNB1)
		vdi.AddVariable("LNH", LNA)
		vdi.AddVariable("LAB", Laebr)
		vdi.AddVariable("LAH", Laezu)
		vdi.AddVariable("AG1", AG)
		vdi.AddVariable("AG2", AV)
		vdi.AddVariable("L", L)
		vdi.AddVariable("X", ARH)
		vdi.AddVariable("NWG", NWG)
		vdi.AddVariable("MS", MSB)
		vdi.AddVariable("BB1", BB1)
		vdi.AddVariable("BB2", BB2)
		vdi.AddVariable("BB3", BB3)
		vdi.AddVariable("BB4", BB4)
		vdi.AddVariable("BB5", BB5)
		vdi.AddVariable("HB1", HB1)
		vdi.AddVariable("HB2", HB2)
		vdi.AddVariable("HB3", HB3)
		vdi.AddVariable("T1", T1)
		vdi.AddVariable("T4", T4)
		vdi.AddVariable("CALVEREN", CALVEREN)

		' The same background color is exported flat as FARBE1 and shaded as FARBE2.
		vdi.AddColor("FARBE1", FARBHINTERG.ToString)
		vdi.AddColorShaded("FARBE2", FARBHINTERG.ToString)

		Return vdi
	End Function

	''' <summary>
	''' Derives the TR2X variables from B, H and option codes. It computes the swing-window factors,
	''' the round-adapter sizes with their 40° and 50° projections, level counts, flags, the offset
	''' dimensions EB and EH, and two colors. HRA is written by several blocks, and later ones win.
	''' </summary>
	Protected Friend Shared Function VARSLite_TR2X(ByVal ordercode As IOrderCode) As VdiVariableData
		Dim vdi As New VdiVariableData

		'UMRECHNUNG MM
		Dim B As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
		Dim H As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)

		'MASSE MEUBLE
		Dim EB As Double
		Dim EH As Double
		Dim TGES As Double

		'MASSE RUNDADAPTER
		Dim QRA As Double
		Dim BRA As Double
		Dim BQRA As Double
		Dim HRA As Double = 0
		Dim DRA, DRF As Double
		Dim FABR As Double

		Dim BW As Integer
		Dim RB, VX, ZD, XD As Double
		Dim MSV As Integer = 0
		Dim NO As Integer = 1
		Dim ZW As Integer = 0

		VX = 0
		ZD = 0
		XD = 0

		FABR = 0

		Dim FA As Integer
		Dim DL As Integer = 0

		Dim BDR As Double = 0
		Dim BZUS As Double = 0

		' The part 01 option 13 table is consulted only when part 01 option 01 is empty. DL starts
		' as 1 only when option 13 is empty, and an unlisted code leaves HRA, FABR and FA at 0.
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" = True Then
			'FAKTOR RADIUS SCHWENKFENSTER ANSICHT UND DRAUFSICHT
			If ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "" = True Then
				HRA = 2.8
				FABR = 50
				FA = 1
				'LIEFERMASS RAHMENFEDER
				DL = 1
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01" = True Then
				HRA = 0.75
				FABR = 10
				FA = 0
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" = True Then
				HRA = 0.75
				FABR = 20
				FA = 0
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" = True Then
				HRA = 2.3
				FABR = 20
				FA = 1
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" = True Then
				HRA = 0.75
				FABR = 30
				FA = 0
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" = True Then
				HRA = 2.3
				FABR = 30
				FA = 1
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06" = True Then
				HRA = 0.75
				FABR = 40
				FA = 0
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07" = True Then
				HRA = 2.8
				FABR = 40
				FA = 1
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08" = True Then
				HRA = 0.75
				FABR = 50
				FA = 0
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09" = True Then
				HRA = 2.8
				FABR = 60
				FA = 1
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10" = True Then
				HRA = 2.8
				FABR = 70
				FA = 1
			ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" = True Then
				HRA = 0
				FABR = 0
				FA = 0
			End If
		End If
		'ENDE STEUERUNG RADIUS SCHWENKFENSTER

		'BERECHNUNG MASSE RUNDADAPTER
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" = True Then

			If H = 125 Then
				QRA = 21
				BQRA = QRA
				BRA = 60
				HRA = 6
				XD = 0.978148
				ZD = 0.207912
			ElseIf H = 225 Then
				QRA = 21
				BQRA = QRA
				BRA = 70
				HRA = 16
				XD = 0.978148
				ZD = 0.207912
			ElseIf H = 325 Then
				QRA = 0
				BQRA = 26
				BRA = 137
				HRA = 23
				XD = 0.965926
				ZD = 0.258819
				' At height 325, QRA stays 0 for "R" and becomes 25 for "RA". BDR depends on
				' whether part 01 option 14 is "VH".
				If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
					QRA = 25
				End If

				If ordercode.GetPart("01").GetOption("14").CurrentSignature.Presentation = "VH" Then
					BDR = 3
				Else
					BDR = -0.5
				End If

			End If

			' Dividing by Sin(π/2) divides by 1. DRA = BQRA·sin40°, DRF = BQRA·sin50° and BZUS =
			' BQRA·tan40°. For example, BQRA=21 gives about 13.50, 16.09 and 17.62.
			DRA = BQRA / Math.Sin(Math.PI / 2) * Math.Sin(40 * Math.PI / 180)
			DRF = BQRA / Math.Sin(Math.PI / 2) * Math.Sin(50 * Math.PI / 180)
			BZUS = (BQRA / Math.Sin(50 * Math.PI / 180)) * Math.Sin(40 * Math.PI / 180)

		End If

		' Runs after the projections, so for height 75 the DRA set here wins, while DRF and BZUS
		' stay 0. HRA=1 then also makes TGES 40 and VX 0.
		If (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA") AndAlso H = 75 Then
			'TEST
			HRA = 1
			If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
				BRA = 21.4
				DRA = 7.8
			Else
				BRA = 28.6
				DRA = 13
			End If
		End If
		'UMRECHNUNG EBENEN EB
		If B < 625 Then
			BW = 1
		ElseIf B <= 1225 Then
			BW = 2
		ElseIf B <= 1825 Then
			BW = 3
		ElseIf B <= 2025 Then
			BW = 4
		End If


		'BEDARF NO
		If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "NO" Or ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "SP" = True Then
			NO = 0
		End If


		' MASSE MEUBLE

		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" = True Then
			TGES = 39 + HRA
		ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" = True Then
			TGES = 40
		End If

		'BEDARF MSV
		If H > 691 Then
			ZW = 1
		End If

		'BEDARF MSH
		If B > 691 Then
			MSV = 1
		End If

		'BERECHNUNG RUNDADAPTER SCHWENKFENSTER
		RB = 25 + (B - 16) * Math.Tan(5 * Math.PI / 180)

		'BERECHNUNG VERSCHOBENE X FUER MEHRTEILIG SCHWENK
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" = True Then
			VX = 0
		ElseIf ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "75" = True Then
			VX = 0
		ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
			VX = -HRA + 1
		ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
			VX = -HRA + 1
		End If

		'M30 SCHLOSS -> Dreh/Kipp + Stilllegung
		If ordercode.GetPart("08").GetOption("02").CurrentSignature.Presentation = "ER" = True Then
			DL = 0
		End If

		'*****************************************
		'MEUBLE
		If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "SP" = True Then
			' For example, H=1000 gives EH=995 with "SP" and 985 otherwise. The AS/SAS rule below
			' overrides both with H − 10 once H exceeds 299.
			EB = B - 5
			EH = H - 5
		Else
			EB = B - 10
			EH = H - 15
		End If

		'TEST EBENEN MEUBLE
		If (ordercode.GetPart("04").GetOption("06").CurrentSignature.Presentation = "AS" Or ordercode.GetPart("04").GetOption("06").CurrentSignature.Presentation = "SAS") AndAlso H > 299 = True Then
			EH = H - 10
		End If
		'Ende TEST EBENEN MEUBLE

		Dim FARBE1 As String
		' P1 and PS take the color text from options 02 and 03. Every other code, including S8 and
		' S9, ends as ZINKMATT.
		If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P0" Then
			FARBE1 = "RAL 9010"
		ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
			FARBE1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
			FARBE1 = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "S9" Then
			FARBE1 = "ZINKMATT"
		ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "S8" Then
			FARBE1 = "ZINKMATT"
		Else
			FARBE1 = "ZINKMATT"
		End If

		Dim FARBE2 As String
		' Only A35 switches the second color to ALUMINIUMMATT.
		If ordercode.GetPart("04").GetOption("07").CurrentSignature.Presentation = "A35" Then
			FARBE2 = "ALUMINIUMMATT"
		Else
			FARBE2 = "ZINKMATT"
		End If

		vdi.AddVariable("H", H)
		vdi.AddVariable("B", B)
		vdi.AddVariable("TGES", TGES)
		vdi.AddVariable("QRA", QRA)
		vdi.AddVariable("BRA", BRA)
		vdi.AddVariable("BQRA", BQRA)
		vdi.AddVariable("HRA", HRA)
		vdi.AddVariable("BX", BW)
		vdi.AddVariable("NO", NO)
		vdi.AddVariable("MSH", MSV) '' VICE VERSA ----> NOT A MISTAKE
		vdi.AddVariable("MSV", ZW) ''                VICE VERSA ----> NOT A MISTAKE
		' The projection keys are crossed. "BDR" carries DRF, "HDR" carries DRA, "HDR2" carries
		' BZUS and "BZUS" carries BDR. "BX" carries BW, "RB" carries FABR and "M" carries RB.
		vdi.AddVariable("BDR", DRF)
		vdi.AddVariable("HDR", DRA)
		vdi.AddVariable("HDR2", BZUS)
		vdi.AddVariable("BZUS", BDR)
		vdi.AddVariable("FA", FA)
		vdi.AddVariable("RB", FABR)
		vdi.AddVariable("M", RB)
		vdi.AddVariable("VX", VX)
		vdi.AddVariable("EB", EB)
		vdi.AddVariable("EH", EH)
		vdi.AddVariable("DL", DL)
		vdi.AddVariable("XD", XD)
		vdi.AddVariable("ZD", ZD)


		' Each color is exported twice, flat and shaded, so FARBE1/FARBE2 and FARBE3/FARBE4 always
		' hold the same text.
		vdi.AddColor("FARBE1", FARBE1.ToString)
		vdi.AddColorShaded("FARBE2", FARBE1.ToString)
		vdi.AddColor("FARBE3", FARBE2.ToString)
		vdi.AddColorShaded("FARBE4", FARBE2.ToString)

		Return vdi
	End Function


End Class
