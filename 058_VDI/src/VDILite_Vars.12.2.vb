' Each shared function here turns one order code into a VdiVariableData holding named numeric
' variables and colour entries. Every function reads option values from the order code by part and
' option key, either as text through Presentation or as a number through GetValue(Of Double). It
' then picks dimensions from fixed tables keyed on a size value, or from size bands, and derives a
' few flags and offsets. The functions share no state and do not call each other, so each can be
' changed on its own. Several publish a value under a different name than its local variable, so
' the AddVariable calls at the end define the real output.
Imports System.Runtime.CompilerServices

Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data
Imports CYSADEX.ProductGroup.Interfaces

Partial Public Class VDILite_Vars
	Protected Friend Shared Function VARSLite_DLQL(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()

		' 1 = Mit Auflager ,0 = Ohne Auflager
		Dim VERSTAERKT As Double
		Dim ND As System.Double
		Dim LE As System.Double
		Dim Q As System.Double
		Dim D As System.Double
		Dim C As System.Double
		Dim A As System.Double
		Dim Q3 As System.Double
		Dim H3 As System.Double
		Dim strColor As String = String.Empty
		Dim DN As System.Double

		' Option 01 of part 01 only decides how Q is derived further down, while option 03 sets
		' the VERSTAERKT flag that chooses the dimension table.
		Dim VERSTAERKT_STRING As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
		If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "V" Then
			VERSTAERKT = 1
		Else
			VERSTAERKT = 0
		End If
		If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "M" Then
			ND = 1
		Else
			ND = 0
		End If
		If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L" Then
			LE = 1
		Else
			LE = 0
		End If
		DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		' A and C get defaults before the lookup, because only some table rows override them;
		' every VERSTAERKT = 1 row leaves A at 0 and C at 50.
		A = 0
		C = 50
		' `And` in Visual Basic evaluates both sides, which does no harm here. A DN outside 250,
		' 300, 400, 500 or 600 matches no row, so D, Q3 and H3 stay at 0. For example, DN = 400
		' with VERSTAERKT = 0 gives D = 198, Q3 = 372, H3 = 295 and A = 164.
		If DN = 250 And VERSTAERKT = 0 Then
			D = 158
			Q3 = 216
			H3 = 250
			A = 139
		ElseIf DN = 300 And VERSTAERKT = 0 Then
			D = 158
			Q3 = 290
			H3 = 250
			A = 139
		ElseIf DN = 400 And VERSTAERKT = 0 Then
			D = 198
			Q3 = 372
			H3 = 295
			A = 164
		ElseIf DN = 500 And VERSTAERKT = 0 Then
			D = 248
			Q3 = 476
			H3 = 345
			A = 189
			' Only this row changes C, so every other combination publishes C = 50.
			C = 48
		ElseIf DN = 600 And VERSTAERKT = 0 Then
			D = 313
			Q3 = 590
			H3 = 410
			A = 222
		ElseIf DN = 250 And VERSTAERKT = 1 Then
			D = 123
			Q3 = 198
			H3 = 20
		ElseIf DN = 300 And VERSTAERKT = 1 Then
			D = 158
			Q3 = 272
			H3 = 26
		ElseIf DN = 400 And VERSTAERKT = 1 Then
			D = 198
			Q3 = 354
			H3 = 36
		ElseIf DN = 500 And VERSTAERKT = 1 Then
			D = 248
			Q3 = 458
			H3 = 47
		ElseIf DN = 600 And VERSTAERKT = 1 Then
			D = 313
			Q3 = 572
			H3 = 56
		End If
		' A numeric option value of 0 means nothing was entered and picks the default. For "P" the
		' default follows the size, so DN = 300 gives Q = 298. Otherwise the fixed default is 593.
		If VERSTAERKT_STRING = "P" Then
			If ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) = 0 Then
				Q = DN - 2
			Else
				Q = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
			End If
		Else
			If ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double) = 0 Then
				Q = 593
			Else
				Q = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
			End If
		End If
		' Only "P1" takes its colour text from option 02 of the same part; any other choice uses
		' the fixed colour.
		If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
			strColor = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
		Else
			strColor = "RAL 9010"
		End If
		vars.AddVariable("H3", H3)
		vars.AddVariable("D", D)
		vars.AddVariable("A", A)
		vars.AddVariable("C", C)
		vars.AddVariable("Q", Q)
		vars.AddVariable("Q3", Q3)
		' The flags go out under the one-letter names V, M and L, not under their local names.
		vars.AddVariable("V", VERSTAERKT)
		vars.AddVariable("M", ND)
		vars.AddVariable("L", LE)
		vars.AddColor("FARBE1", strColor.ToString)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_TFM(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()

		Dim D As System.Double
		Dim E As System.Double
		Dim LF As System.Double
		Dim G As System.Double
		Dim O As System.Double
		Dim B As System.Double
		Dim A As System.Double
		' The size comes from option 02 of part 02, and E is always 60 less than it, so D = 900
		' gives E = 840.
		D = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
		B = 600
		E = D - 60
		' Only 600, 900 and 1200 are in the table, and any other size leaves A, LF, G and O at 0.
		' Each row has LF = D − 53.
		If D = 600 Then
			A = 248
			LF = 547
			G = 48
			O = 300
		ElseIf D = 900 Then
			A = 313
			LF = 847
			G = 50
			O = 600
		ElseIf D = 1200 Then
			A = 348
			LF = 1147
			G = 50
			O = 600
		End If
		' Both colour entries use the same fixed colour, one added as a plain colour and one
		' through AddColorShaded.
		Dim strColor As String = "RAL 9010"
		vars.AddColor("FARBE1", strColor.ToString)
		vars.AddColorShaded("FARBE2", strColor.ToString)
		' The size is published as "L" and the table value A as "D", so the output names do not
		' match the locals.
		vars.AddVariable("L", D)
		vars.AddVariable("B", B)
		vars.AddVariable("E", E)
		vars.AddVariable("LF", LF)
		vars.AddVariable("G", G)
		vars.AddVariable("O", O)
		vars.AddVariable("D", A)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_Tellus_Opus(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()

		Dim DN As System.Double
		Dim DA As System.Double
		Dim S As System.Double
		Dim H As System.Double
		Dim D As System.Double
		' One is subtracted before the lookup, so order values 100, 125, 160, 200, 250 and 315 hit
		' the keys 99 to 314. The reduced value is also what is published as "D".
		DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		DN = DN - 1
		' Variant "H" fills H as well as DA, S and D. Variant "L" sets the same DA, S and D per
		' size but leaves H at 0. Any other variant, or an unlisted size, leaves all four at 0.
		If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "H" Then
			If DN = 99 Then
				DA = 243
				H = 172
				S = 22
				D = 131
			ElseIf DN = 124 Then
				DA = 243
				H = 210
				S = 22
				D = 152
			ElseIf DN = 159 Then
				DA = 282
				H = 262
				S = 28
				D = 170
			ElseIf DN = 199 Then
				DA = 380
				H = 322
				S = 28
				D = 196
			ElseIf DN = 249 Then
				DA = 416
				H = 397
				S = 38
				D = 238
			ElseIf DN = 314 Then
				DA = 525
				H = 494
				S = 38
				D = 282
			End If
		End If
		If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "L" Then
			If DN = 99 Then
				DA = 243
				D = 131
				S = 22
			ElseIf DN = 124 Then
				DA = 243
				D = 152
				S = 22
			ElseIf DN = 159 Then
				DA = 282
				D = 170
				S = 28
			ElseIf DN = 199 Then
				DA = 380
				D = 196
				S = 28
			ElseIf DN = 249 Then
				DA = 416
				D = 238
				S = 38
			ElseIf DN = 314 Then
				DA = 525
				D = 282
				S = 38
			End If
		End If
		Dim strColor As String
		' "P1" reads the colour text from option 02 and "NCS" from option 03; every other choice
		' falls back to the fixed colour.
		If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
			strColor = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
			strColor = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
		Else
			strColor = "RAL 9003"

		End If
		vars.AddColor("FARBE1", strColor.ToString)
		vars.AddColorShaded("FARBE2", strColor.ToString)
		' The table value D goes out as "L" while "D" carries DN − 1.
		vars.AddVariable("L", D)
		vars.AddVariable("H", H)
		vars.AddVariable("D", DN)
		vars.AddVariable("S", S)
		vars.AddVariable("DA", DA)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_TVR(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()

		Dim lip As System.Double
		Dim b As System.Double
		Dim dn As System.Double
		Dim DLK As System.Double
		Dim DA As System.Double
		Dim L As System.Double
		Dim L1 As System.Double
		Dim a As Double = 50
		Dim s As Double = 4
		Dim strvdi_einh As String
		Dim DN_double As Double
		dn = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		DA = dn
		' Size bands set the count N and the base lengths, so dn = 200 falls in the second band
		' and gives N = 6, L = 400, L1 = 312.
		If dn < 160 Then
			DN_double = 4
			L = 310
			L1 = 232
		ElseIf dn < 315 Then
			DN_double = 6
			L = 400
			L1 = 312
		Else
			DN_double = 8
			L = 500
			L1 = 417
		End If

		' Only the listed option values keep the band lengths. Any other value, including an empty
		' one, replaces them with 600 and 517.
		Select Case ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

			Case "Easy", "BC0", "BL0", "BM0", "BM0-J6", "LN0", "LK0", "XB0", "XD0", "XF0"
			Case Else
				L = 600
				L1 = 517

		End Select


		' DLK is dn plus a band offset. For example, dn = 250 gives DLK = 283 and B = 26.5, while
		' dn = 400 reaches the last band and gives 438 and 32.
		If dn < 200 Then
			DLK = dn + 32
			B = 26
		ElseIf dn < 315 Then
			DLK = dn + 33
			B = 26.5
		ElseIf dn < 400 Then
			DLK = dn + 37
			B = 31.5
		Else
			DLK = dn + 38
			B = 32
		End If
		' Without "D", DA keeps the raw dn. With "D", the listed sizes map to fixed values and any
		' other dn, such as 400, takes 498.
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then

			If dn = 100 Then
				DA = 199
			ElseIf dn = 125 Then
				DA = 219
			ElseIf dn = 160 Then
				DA = 261
			ElseIf dn = 200 Then
				DA = 299
			ElseIf dn = 250 Then
				DA = 354
			ElseIf dn = 315 Then
				DA = 416
			Else
				DA = 498
			End If
		End If
		' The "FL" reduction comes after the option override above, so an overridden length
		' becomes 588.
		If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "FL" Then
			L = L - 12
		End If
		' LIP is a 0/1 flag that is 1 only for "D2".
		If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
			lip = 1
		Else
			lip = 0
		End If
		' The finish text chosen here is what goes out as "FARBE1".
		If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
			strvdi_einh = "RAL 7001"
		ElseIf ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
			strvdi_einh = "STAHLMATT"
		Else
			strvdi_einh = "ZINKMATT"
		End If

		vars.AddVariable("DN", dn)
		vars.AddVariable("DLK", DLK)
		vars.AddVariable("DA", DA)
		vars.AddVariable("L", L)
		vars.AddVariable("L1", L1)
		vars.AddVariable("A", a)
		vars.AddVariable("S", s)
		vars.AddVariable("B", B)
		vars.AddVariable("N", DN_double)
		vars.AddVariable("LIP", lip)
		vars.AddColor("FARBE1", strvdi_einh.ToString)
		Return vars
	End Function

	''' <summary>
	''' Follows the same steps as VARSLite_TVR, except that L and L1 are always 600 and 517 before
	''' the "FL" reduction. Here B holds the LIP flag while B1 holds the value published as "B".
	''' </summary>
	Protected Friend Shared Function VARSLite_TVR_LAB(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()

		Dim s As System.Double = 4
		Dim dn As System.Double
		Dim DLK As System.Double
		Dim DA As System.Double
		Dim L As System.Double
		Dim L1 As System.Double
		Dim a As Double = 50
		Dim DN_double As Double
		Dim B As Double
		Dim B1 As Double
		dn = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		DA = dn
		L = 600
		L1 = 517
		' Only N depends on the size bands here; the lengths stay fixed.
		If dn < 160 Then
			DN_double = 4
		ElseIf dn < 315 Then
			DN_double = 6
		Else
			DN_double = 8
		End If

		If dn < 200 Then
			DLK = dn + 32
			B1 = 26
		ElseIf dn < 315 Then
			DLK = dn + 33
			B1 = 26.5
		ElseIf dn < 400 Then
			DLK = dn + 37
			B1 = 31.5
		Else
			DLK = dn + 38
			B1 = 32
		End If
		' The same DA table as VARSLite_TVR applies, with 498 for any size not listed.
		If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then

			If dn = 100 Then
				DA = 199
			ElseIf dn = 125 Then
				DA = 219
			ElseIf dn = 160 Then
				DA = 261
			ElseIf dn = 200 Then
				DA = 299
			ElseIf dn = 250 Then
				DA = 354
			ElseIf dn = 315 Then
				DA = 416
			Else
				DA = 498
			End If
		End If
		If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "FL" Then
			L = L - 12
		End If
		If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
			B = 1
		Else
			B = 0
		End If
		Dim vdi_einh As String
		If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
			vdi_einh = "RAL 7001"
		ElseIf ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
			vdi_einh = "STAHLMATT"
		Else
			vdi_einh = "ZINKMATT"
		End If

		vars.AddVariable("DN", dn)
		vars.AddVariable("DLK", DLK)
		vars.AddVariable("DA", DA)
		vars.AddVariable("L", L)
		vars.AddVariable("L1", L1)
		vars.AddVariable("A", a)
		vars.AddVariable("S", s)
		' The names cross over: B1 goes out as "B", and the local B goes out as "LIP".
		vars.AddVariable("B", B1)
		vars.AddVariable("N", DN_double)
		vars.AddVariable("LIP", B)
		vars.AddColor("FARBE1", vdi_einh.ToString)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_TVR_EX_Vari(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()
		Dim dn As System.Double
		Dim vdi_einh As String = String.Empty
		Dim B3 As System.Double
		Dim H3 As System.Double
		Dim C As System.Double
		dn = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		' The bands give B3 and H3, so dn = 250 falls in the middle band, giving 463 and 311.
		If dn < 200 Then
			B3 = 372
			H3 = 221
		ElseIf dn < 315 Then
			B3 = 463
			H3 = 311
		Else
			B3 = 627
			H3 = 461
		End If
		' C comes from an exact match. Any size not listed, including ones below 125, takes 246.
		If dn = 125 Then
			C = 129
		ElseIf dn = 160 Then
			C = 111
		ElseIf dn = 200 Then
			C = 182
		ElseIf dn = 250 Then
			C = 157
		ElseIf dn = 315 Then
			C = 289
		Else
			C = 246
		End If
		If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
			vdi_einh = "RAL 7001"
		ElseIf ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
			vdi_einh = "STAHLMATT"
		Else
			vdi_einh = "ZINKMATT"
		End If
		vars.AddVariable("DN", dn)
		vars.AddVariable("B3", B3)
		vars.AddVariable("H3", H3)
		vars.AddVariable("C", C)
		vars.AddColor("FARBE1", vdi_einh.ToString)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_FSG(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()
		Dim b As System.Double

		Dim h As System.Double
		' Both values pass through unchanged as "B" and "H".
		b = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
		vars.AddVariable("B", b)
		vars.AddVariable("H", h)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_WGK(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()
		Dim b As System.Double

		Dim h As System.Double
		Dim a, T1, T2, T3, S, R As System.Double
		Dim modulh As System.Double
		Dim module_anzahl As Integer
		Dim strColor = String.Empty
		b = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
		' The height is counted in steps of 25. The loop takes whole steps while more than one
		' step remains, and a remainder above 0.49 adds one more. For example, h = 110 gives 4.4,
		' which gives 4 modules with a remainder of about 0.4. h = 25 gives 1.0, where the loop
		' does not run and the remainder adds 1. h = 0 gives 0.
		modulh = h / 25
		module_anzahl = 0

		While (modulh > 1)

			module_anzahl = module_anzahl + 1
			modulh = modulh - 1
		End While
		If modulh > 0.49 Then module_anzahl = module_anzahl + 1
		' Width bands set the flags. Only widths below 297 set ONE, and each higher threshold adds
		' T1, then T2, then T3, while S switches between 2 and 3. For example, b = 1000 gives T1 =
		' 1, T2 = 0, T3 = 0 and S = 3.
		If b < 297 Then
			a = 1
			T1 = 0
			T2 = 0
			T3 = 0
			S = 2
		ElseIf b < 397 Then
			a = 0
			T1 = 0
			T2 = 0
			T3 = 0
			S = 2
		ElseIf b < 597 Then
			a = 0
			T1 = 0
			T2 = 0
			T3 = 0
			S = 3
		ElseIf b < 998 Then
			a = 0
			T1 = 1
			T2 = 0
			T3 = 0
			S = 2
		ElseIf b < 1198 Then
			a = 0
			T1 = 1
			T2 = 0
			T3 = 0
			S = 3
		ElseIf b < 1397 Then
			a = 0
			T1 = 1
			T2 = 1
			T3 = 0
			S = 2
		ElseIf b < 1797 Then
			a = 0
			T1 = 1
			T2 = 1
			T3 = 0
			S = 3
		Else
			a = 0
			T1 = 1
			T2 = 1
			T3 = 1
			S = 3
		End If
		' R is 1 from a height of 597 upward.
		If h < 597 Then
			R = 0
		Else
			R = 1
		End If

		' Each of the three codes reads its colour text from a different option of part 06;
		' anything else uses the fixed finish.
		If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
			strColor = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
			strColor = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
		ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S2" Then
			strColor = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
		Else
			strColor = "ALUMINIUMMATT"

		End If
		vars.AddVariable("B", b)
		vars.AddVariable("H", h)
		' The module count is published as "A", and the narrow-width flag as "ONE".
		vars.AddVariable("A", module_anzahl)
		vars.AddVariable("ONE", a)
		vars.AddVariable("T1", T1)
		vars.AddVariable("T2", T2)
		vars.AddVariable("T3", T3)
		vars.AddVariable("S", S)
		vars.AddVariable("R", R)
		vars.AddColor("FARBE1", strColor.ToString)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_LVC(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()

		' Passes the size through as "DN" with no lookup.
		Dim dn = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		vars.AddVariable("DN", dn)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_PL50(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()


		Dim BK, LK, LS, A, D As System.Double
		Dim EA As Integer
		Dim XS As System.Double
		Dim EP As Integer
		Dim YS As System.Double
		Dim Y As System.Double
		' HK and ERK start at defaults that remain when the part 01 option 04 value is none of the
		' cases below.
		Dim HA As Double = 0
		Dim HK As Double = 150
		Dim ERK As Double = 31
		Dim strcolor1, strcolor2 As String
		D = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
		LS = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		LK = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
		Y = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
		' The 5 is subtracted before YS is computed, so YS uses the reduced LK.
		LK = LK - 5
		' BK is set only for these five D values and stays 0 for any other.
		If D = 123 Then
			BK = 48
		End If
		If D = 158 Then
			BK = 50
		End If
		If D = 198 Then
			BK = 50
		End If
		If D = 248 Then
			BK = 48
		End If
		If D = 313 Then
			BK = 50
		End If
		Dim Ea_String As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
		' An empty value clears both flags, "EP" sets only EP, and "EA" sets both. Any other text
		' leaves both at their initial 0.
		If Ea_String = "" Then

			EP = 0
			EA = 0
		ElseIf Ea_String = "EP" Then

			EP = 1
			EA = 0
		ElseIf Ea_String = "EA" Then

			EP = 1
			EA = 1
		End If

		' Both Select blocks test the same option value, so at most one of them assigns A and HK.
		' Only the "HA" block sets XS; every other value leaves XS at 0.
		Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
			Case "HS"
				Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
					Case "1"
						A = 138
						HK = 185
						ERK = 31
					Case "2"
						A = 183
						HK = 225
						ERK = 76
					Case "3"
						A = 238
						HK = 275
						ERK = 131
					Case "4"
						A = 278
						HK = 340
						ERK = 171
				End Select
			Case "VS"
				Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
					Case "1"
						A = 176
						HK = 150
						ERK = 31
					Case "2"
						A = 214
						HK = 150
						ERK = 76
					Case "3"
						A = 270
						HK = 175
						ERK = 131
					Case "4"
						A = 335
						HK = 210
						ERK = 171
				End Select
		End Select

		Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
			Case "HA"
				Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
					Case "1"
						A = 138
						' XS is half of A taken negative, plus a fixed offset, so case "1" gives
						' −138 / 2 + 15.5 = −53.5.
						XS = -A / 2 + 15.5
						HK = 185
					Case "2"
						A = 183
						XS = -A / 2 + 38
						HK = 225
					Case "3"
						A = 238
						XS = -A / 2 + 65.5
						HK = 275
					Case "4"
						A = 287
						XS = -A / 2 + 85.5
						HK = 340
				End Select
		End Select
		' YS is half the difference between LS and the reduced LK, negative for "RI" and positive
		' for "LE". For example, LS = 1000 with an entered LK of 800 gives LK = 795 and a YS of
		' −102.5 for "RI". Other values leave YS at 0.
		If ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "RI" Then
			YS = -(LS - LK) / 2
		ElseIf ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "LE" Then
			YS = (LS - LK) / 2
		End If
		Dim ME1 As Integer

		ME1 = 1
		' ME and DL are 1 unless their option is empty.
		If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "" Then
			ME1 = 0
		End If
		Dim DL1 As Integer

		DL1 = 1
		If ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation = "" Then
			DL1 = 0
		End If
		If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "W" Then
			strcolor1 = "RAL 9010"
		ElseIf ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "G" Then
			strcolor1 = "RAL 9006"
		Else
			strcolor1 = "RAL 9005"
		End If
		If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
			strcolor2 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
		Else
			strcolor2 = "Aluminiummatt"
		End If
		vars.AddColor("FARBE1", strcolor1.ToString)
		vars.AddColor("FARBE2", strcolor2.ToString)
		' The names cross over here: A goes out as "BK", BK as "G", and ERK as "A".
		vars.AddVariable("BK", A)
		vars.AddVariable("D", D)
		vars.AddVariable("G", BK)
		vars.AddVariable("HA", HA)
		vars.AddVariable("HK", HK)
		vars.AddVariable("LK", LK)
		vars.AddVariable("LS", LS)
		vars.AddVariable("Y", Y)
		vars.AddVariable("YS", YS)
		vars.AddVariable("XS", XS)
		vars.AddVariable("EA", EA)
		vars.AddVariable("EP", EP)
		vars.AddVariable("ME", ME1)
		vars.AddVariable("DL", DL1)
		vars.AddVariable("A", ERK)
		Return vars
	End Function

	Protected Friend Shared Function VARSLite_TVE(ordercode As IOrderCode) As VdiVariableData
		Dim vars = New VdiVariableData()

		Dim NW As Double
		Dim D2 As System.Double
		Dim D3 As System.Double
		Dim D4 As System.Double
		Dim L1 As System.Double
		Dim L2 As System.Double
		Dim L3 As System.Double
		Dim L4 As System.Double
		Dim N As System.Double
		Dim D As Integer
		Dim DL As Integer
		Dim KB As Integer
		Dim KD As Integer
		Dim A As System.Double
		Dim VDI_STRING As String = String.Empty

		Dim Material_Käfig As String
		Dim Material_Ring As String
		Material_Ring = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
		Material_Käfig = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
		NW = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
		' These defaults stay in place for any NW not listed below. D stays 0 and KD stays 1
		' unless the cage material is "D".
		D2 = 199
		D3 = 132
		D4 = 152
		L1 = 310
		L2 = 232
		L3 = 298
		L4 = 243
		N = 4
		D = 0
		DL = 0
		KB = 11
		KD = 1
		A = 181
		If Material_Käfig = "D" Then
			D = 1
			KD = 0
		End If
		' DL is 1 only for the "D2" option.
		If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
			DL = 1
		End If
		' Each listed nominal size overwrites the full set of dimensions, and N is 4, 6 or 8
		' depending on the size.
		If NW = 125 Then
			D2 = 219
			D3 = 157
			D4 = 177
			L1 = 310
			L2 = 232
			L3 = 298
			L4 = 243
			N = 4
			KB = 11
			A = 206
		ElseIf NW = 160 Then
			D2 = 261
			D3 = 192
			D4 = 212
			L1 = 310
			L2 = 232
			L3 = 298
			L4 = 243
			N = 6
			KB = 11
			A = 241
		ElseIf NW = 200 Then
			D2 = 299
			D3 = 233
			D4 = 253
			L1 = 400
			L2 = 312
			L3 = 388
			L4 = 243
			N = 6
			KB = 14
			A = 281
		ElseIf NW = 250 Then
			D2 = 354
			D3 = 283
			D4 = 303
			L1 = 400
			L2 = 312
			L3 = 388
			L4 = 243
			N = 6
			KB = 16
			A = 331
		ElseIf NW = 315 Then
			D2 = 416
			D3 = 352
			D4 = 378
			L1 = 400
			L2 = 312
			L3 = 388
			L4 = 243
			N = 8
			KB = 18
			A = 396
		ElseIf NW = 400 Then
			D2 = 498
			D3 = 438
			D4 = 464
			L1 = 502
			L2 = 417
			L3 = 488
			L4 = 298
			N = 8
			KB = 20
			A = 481
		End If
		' A ring material other than empty, "P1" or "A2" leaves VDI_STRING at its initial value.
		If Material_Ring = "" Then
			VDI_STRING = "ZINKMATT"
		ElseIf Material_Ring = "P1" Then
			VDI_STRING = "RAL 7001"
		ElseIf Material_Ring = "A2" Then
			VDI_STRING = "ALUMINIUMPOLIERT"
		End If
		vars.AddColor("FARBE1", VDI_STRING.ToString)
		vars.AddVariable("NW", NW)
		vars.AddVariable("D2", D2)
		vars.AddVariable("D3", D3)
		vars.AddVariable("D4", D4)
		vars.AddVariable("L1", L1)
		vars.AddVariable("L2", L2)
		vars.AddVariable("L3", L3)
		vars.AddVariable("L4", L4)
		vars.AddVariable("N", N)
		vars.AddVariable("D", D)
		vars.AddVariable("DL", DL)
		vars.AddVariable("KB", KB)
		vars.AddVariable("KD", KD)
		vars.AddVariable("A", A)
		Return vars
	End Function
End Class
