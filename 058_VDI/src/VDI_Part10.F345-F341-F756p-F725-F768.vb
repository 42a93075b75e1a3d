Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange

Partial Public Class VDI_Part10
	Inherits VDI

	' Arbeitsplattenabdeckungen PVC-Oberfläche, Kanten umlaufend versiegelt
	Private Function Vars_F345(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		Dim satz160Index As Integer
		Dim satz700Index As Integer

		Dim breite As Double
		Dim tiefe As Double

		Dim tuer As Double
		Dim tak As Double
		' Slot 0 is never emitted; slots 1 to 16 become TR1 to TR16, start as "H" and are switched
		' to "G" by the width and depth rules below.
		Dim tr() As String = {"", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H"}

		Dim anzn305 As Integer
		Dim anzn610 As Integer
		Dim anzue305 As Integer
		Dim anzue610 As Integer
		Dim anzn2 As Integer, anzn3 As Integer, anzn4 As Integer, anzn5 As Integer, anzn6 As Integer

		Dim Satz200 As Integer, Satz250 As Integer, Satz260 As Integer, Satz300 As Integer, Satz350 As Integer
		Dim Satz360 As Integer, Satz400 As Integer, Satz450 As Integer, Satz460 As Integer, Satz500 As Integer, Satz550 As Integer, Satz560 As Integer

		' Both indexes come from VDIINDEX_F345. The 160 index is 1 when the VDI31 order-code part
		' is "0", 2 when it is "L", and otherwise -1.
		satz160Index = VDIINDEX_F345(V110, ordercode, "160")
		' Artikelparameter
		satz700Index = VDIINDEX_F345(V110, ordercode, "700")

		' Width and depth are fields 2 and 3 of the matched 700 record. CDbl throws if a field is
		' not numeric, so a found 700 record is a precondition.
		breite = CDbl(V110(satz700Index).sArray(2))
		tiefe = CDbl(V110(satz700Index).sArray(3))

		' tuer defaults to 1 and becomes -1 only when the 160 index is 2, i.e. order-code part
		' "L". tak is always 4.
		tuer = CInt(1)
		tak = CInt(4)
		If satz160Index = 2 Then tuer = -1


		anzue305 = 0
		anzue610 = 0
		anzn2 = 0
		anzn3 = 0
		anzn4 = 0
		anzn5 = 0
		anzn6 = 0

		' Exact Double equality against four widths only; any other width leaves anzn305 at 0 and
		' TR13 at "H".
		If breite = 405 Or breite = 1015 Or breite = 1630 Or breite = 2245 Then anzn305 = 1
		If breite = 405 Or breite = 1015 Or breite = 1630 Or breite = 2245 Then tr(13) = "G"

		' Exact depths 1015, 1630 or 2245 set anzue305 and TR7; the same flag later gates TR8 to
		' TR10 and TR14.
		anzue305 = If((tiefe = 1015 Or tiefe = 1630 Or tiefe = 2245), 1, 0)
		If tiefe = 1015 Or tiefe = 1630 Or tiefe = 2245 Then tr(7) = "G"
		' Each later line overwrites the previous one only when its higher threshold is reached,
		' giving 0 below 710, 1 from 710, 2 from 1325, 3 from 1940 and 4 from 2555. Example: depth
		' 1630 gives anzue610 = 2 and anzue305 = 1.
		anzue610 = If((tiefe >= 710), 1, 0)
		anzue610 = If((tiefe >= 1325), 2, anzue610)
		anzue610 = If((tiefe >= 1940), 3, anzue610)
		anzue610 = If((tiefe >= 2555), 4, anzue610)

		' Width uses the same thresholds cumulatively. Example: width 2245 passes 710, 1325 and
		' 1940, giving anzn610 = 3, anzn2 = anzn3 = 1, anzn4 = 0, TR1 to TR3 "G", plus TR13 from
		' the exact-width rule. anzn5 and anzn6 are never raised.
		anzn610 = If((breite >= 710), 1, 0)
		If breite >= 710 Then tr(1) = "G"
		If breite >= 1325 Then
			anzn610 = 2
			anzn2 = CInt(1)
			tr(2) = "G"
			' TR8 to TR10 follow the width steps but only when the depth was one of the exact
			' values.
			If anzue305 = 1 Then tr(8) = "G"
		End If
		If breite >= 1940 Then
			anzn610 = 3
			anzn3 = CInt(1)
			tr(3) = "G"
			If anzue305 = 1 Then tr(9) = "G"
		End If
		If breite >= 2555 Then
			anzn610 = 4
			anzn4 = CInt(1)
			tr(4) = "G"
			If anzue305 = 1 Then tr(10) = "G"
		End If

		' TR14 needs both an exact width and an exact depth match.
		If anzn305 = 1 And anzue305 = 1 Then tr(14) = "G"

		' TR15 and TR16 are independent of the exact lists. Width 1015 and depth 1015 both
		' qualify, for example.
		If breite >= 1015 Then tr(15) = "G"
		If tiefe >= 1015 Then tr(16) = "G"

		' Example: a 160 index of 2 with all other Satz values at 0 gives
		' "002/???/???/???/???/???/???"; a 160 index of -1 gives "???" in the first segment too.
		Dim vdiIND As String = $"{(If((satz160Index > 0), satz160Index.ToString("000"), "???"))}/{(If((Satz200 > 0), Satz200.ToString("000"), "???"))}/{(If((Satz250 > 0), Satz250.ToString("000"), "???"))}/{(If((Satz260 > 0), Satz260.ToString("000"), "???"))}/{(If((Satz300 > 0), Satz300.ToString("000"), "???"))}/{(If((Satz350 > 0), Satz350.ToString("000"), "???"))}/{(If((Satz360 > 0), Satz360.ToString("000"), "???"))}"
		Dim temp As New Dictionary(Of String, String)

		temp.Add("BG", breite.ToString())
		temp.Add("HG", tiefe.ToString())
		temp.Add("TUER", tuer.ToString())
		temp.Add("TAK", tak.ToString())

		' GetUpperBound is 16, so the keys are TR1 to TR16; Dictionary.Add would throw on a
		' repeated key, and these keys are distinct.
		For i As Integer = 1 To tr.GetUpperBound(0)
			temp.Add($"TR{i}", tr(i).ToString())
		Next

		temp.Add("ANZN305", anzn305.ToString())
		temp.Add("ANZN610", anzn610.ToString())
		temp.Add("ANZUE305", anzue305.ToString())
		temp.Add("ANZUE610", anzue610.ToString())
		temp.Add("ANZN2", anzn2.ToString())
		temp.Add("ANZN3", anzn3.ToString())
		temp.Add("ANZN4", anzn4.ToString())
		temp.Add("ANZN5", anzn5.ToString())
		temp.Add("ANZN6", anzn6.ToString())

		temp.Add("I16", satz160Index.ToString())
		temp.Add("I20", Satz200.ToString())
		temp.Add("I25", Satz250.ToString())
		temp.Add("I26", Satz260.ToString())
		temp.Add("I30", Satz300.ToString())
		temp.Add("I35", Satz350.ToString())
		temp.Add("I40", Satz400.ToString())
		temp.Add("I45", Satz450.ToString())
		temp.Add("I46", Satz460.ToString())
		temp.Add("I50", Satz500.ToString())
		temp.Add("I55", Satz550.ToString())
		temp.Add("I56", Satz560.ToString())
		temp.Add("I70", satz700Index.ToString())

		temp.Add("VDIIND", vdiIND)
		Return temp
	End Function

	' Wasserhähne NewFlow, mit MZ-Steuerung
	Private Function VDIINDEX_F341(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer

		' Returns -1 unless the requested record type is handled and a match is found.
		Dim Index As Integer
		Dim ArtikelStamm As String()

		Index = -1
		ArtikelStamm = ordercode.Part(eOrderCodePart.VDI1).Split("-"c)

		' Selektion nach Satzart
		Select Case Satzart
			' Ausleitung (160)
			Case "160" ' Kugel oder Kugel-Hebel 
				' Only "0" and "L" are mapped; any other VDI31 value keeps -1.
				Select Case ordercode.Part(eOrderCodePart.VDI31)
					Case "0" 'Hebel
						Index = 1
					Case "L" 'Langhebel
						Index = 2
				End Select

			' These record types are accepted but left at -1.
			Case "200"
			Case "250"
			Case "260"
			Case "300"
			Case "350"
			Case "360"
			Case "400"
			Case "450"
			Case "460"

			' Artikelparameter (700)
			Case "700"
				Dim temp700 As New VDI_Part10.Var_700_tmp
				Dim V700 As VDI100.VDI700 = Nothing
				Dim I700 As Integer

				' Height and width are scaled by 1000 and rounded by CInt, which sends halves to
				' the nearest even integer, before being stored as text for the predicate object.
				temp700.BBW = CInt((ordercode.Height * 1000)).ToString()
				temp700.BBX = CInt((ordercode.Width * 1000)).ToString()

				' Any guards First, which throws InvalidOperationException when nothing matches;
				' the two calls use separate predicate methods of the same object.
				If V110.V700.Any(AddressOf temp700.Predicate_0) Then
					V700 = V110.V700.First(AddressOf temp700.Predicate_1)
				End If

				' When no record matched, V700 stays Nothing and the method returns -1.
				If Not VBLang.IsNothing(V700) Then
					I700 = V700.Index
					Index = I700
				End If


		End Select

		Return Index

	End Function

	' Switch-op Einlagewasserbecken
	Private Function VDIINDEX_F345(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer

		' Same shape as VDIINDEX_F341 for record 160, but record 700 is matched with height, width
		' and depth.
		Dim Index As Integer
		Dim ArtikelStamm As String()

		Index = -1
		ArtikelStamm = ordercode.Part(eOrderCodePart.VDI1).Split("-"c)

		' Selektion nach Satzart
		Select Case Satzart
			' Ausleitung (160)
			Case "160" ' Kugel oder Kugel-Hebel 
				Select Case ordercode.Part(eOrderCodePart.VDI31)
					Case "0" 'Hebel
						Index = 1
					Case "L" 'Langhebel
						Index = 2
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

			' Artikelparameter (700)
			Case "700"
				Dim temp700 As New VDI_Part10.Var_700_temp
				Dim V700 As VDI100.VDI700 = Nothing
				Dim I700 As Integer

				' All three dimensions are scaled by 1000 and rounded by CInt before the
				' predicates see them.
				temp700.BCA = CInt((ordercode.Height * 1000)).ToString()
				temp700.BCB = CInt((ordercode.Width * 1000)).ToString()
				temp700.BCC = CInt((ordercode.Depth * 1000)).ToString()

				If V110.V700.Any(AddressOf temp700.Predicate_2) Then
					V700 = V110.V700.First(AddressOf temp700.Predicate_3)
				End If

				If Not VBLang.IsNothing(V700) Then
					I700 = V700.Index
					Index = I700
				End If


		End Select

		Return Index

	End Function

	''' <summary>
	''' Returns an empty dictionary when no 700 record is found, so callers must tolerate missing
	''' keys.
	''' </summary>
	Private Function Vars_F756p(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		Dim Index160 As Integer
		Dim Satz700 As Integer

		Dim Breite As Double
		Dim hoehe As Double
		Dim Tiefe As Double

		Dim Satz200 As Integer, Satz250 As Integer, Satz260 As Integer, Satz300 As Integer, Satz350 As Integer
		Dim Satz360 As Integer, Satz400 As Integer, Satz450 As Integer, Satz460 As Integer, Satz500 As Integer, Satz550 As Integer, Satz560 As Integer

		Dim temps As New Dictionary(Of String, String)


		' Only the 700 index is requested; Index160 stays 0, so I16 is "0" and VDIIND starts with
		' "???".
		Satz700 = VDIINDEX_F756p(V110, ordercode, "700")
		If Satz700 > 0 Then
			' CInt rounds each field to a whole number before it is stored in a Double, so BF, HF
			' and T never carry fractions.
			Breite = CInt(V110(Satz700).sArray(2))
			hoehe = CInt(V110(Satz700).sArray(3))
			Tiefe = CInt(V110(Satz700).sArray(4))

			Dim vdiIND As String = $"{(If((Index160 > 0), Index160.ToString("000"), "???"))}/{(If((Satz200 > 0), Satz200.ToString("000"), "???"))}/{(If((Satz250 > 0), Satz250.ToString("000"), "???"))}/{(If((Satz260 > 0), Satz260.ToString("000"), "???"))}/{(If((Satz300 > 0), Satz300.ToString("000"), "???"))}/{(If((Satz350 > 0), Satz350.ToString("000"), "???"))}/{(If((Satz360 > 0), Satz360.ToString("000"), "???"))}"

			temps.Add("BF", Breite.ToString())
			temps.Add("HF", hoehe.ToString())
			temps.Add("T", Tiefe.ToString())
			temps.Add("I16", Index160.ToString())
			temps.Add("I20", Satz200.ToString())
			temps.Add("I25", Satz250.ToString())
			temps.Add("I26", Satz260.ToString())
			temps.Add("I30", Satz300.ToString())
			temps.Add("I35", Satz350.ToString())
			temps.Add("I40", Satz400.ToString())
			temps.Add("I45", Satz450.ToString())
			temps.Add("I46", Satz460.ToString())
			temps.Add("I50", Satz500.ToString())
			temps.Add("I55", Satz550.ToString())
			temps.Add("I56", Satz560.ToString())
			temps.Add("I70", Satz700.ToString())

			temps.Add("VDIIND", vdiIND)
		End If


		Return temps


	End Function

	' Timerstrahlmischer
	Private Function VDIINDEX_F756p(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer

		Dim Index As Integer

		Index = -1

		' Selektion nach Satzart
		Select Case Satzart
			' Ausleitung (160)
			Case "160" ' Kugel oder Kugel-Hebel 

			Case "200"
			Case "250"
			Case "260"
			Case "300" 'Griffnase
				' Maps the VDI30 order-code letters L, F, M and S to 1 to 4; any other value keeps
				' -1. Vars_F756p does not request this record type.
				Select Case ordercode.Part(eOrderCodePart.VDI30)
					Case "L" 'Langhebel
						Index = 1
					Case "F" ' Flachmetall
						Index = 2
					Case "M" ' flachmetall mit schnellverschluss
						Index = 3
					Case "S" ' Metall geriffelt
						Index = 4
				End Select

			Case "350"
			Case "360"
			Case "400"
			Case "450"
			Case "460"

			' Artikelparameter (700)
			Case "700"
				Dim temp700 As New VDI_Part10.Var_700_temp1
				Dim V700 As VDI100.VDI700 = Nothing
				Dim I700 As Integer

				' Unlike the F341 and F345 variants these products are not rounded, so a
				' non-integer result keeps its fraction and is formatted with the current culture.
				temp700.BCF = (ordercode.Width * 1000).ToString()
				temp700.BCG = (ordercode.Height * 1000).ToString()
				temp700.BCH = (ordercode.Depth * 1000).ToString()

				If V110.V700.Any(AddressOf temp700.Predicate_4) Then
					V700 = V110.V700.First(AddressOf temp700.Predicate_5)
				End If

				If Not VBLang.IsNothing(V700) Then
					I700 = V700.Index
					Index = I700
				End If
		End Select


		Return Index


	End Function

	' allgemein
	Private Function Vars_F725(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		' Unlike Vars_F756p there is no Satz700 > 0 check here, so a matching 700 record is a
		' precondition for reading its fields.
		Dim Index160 As Integer
		Dim Satz700 As Integer

		Dim Breite As Double
		Dim hoehe As Double
		Dim Tiefe As Double
		Dim anzahlBeckRF As Double

		Dim Satz200 As Integer, Satz250 As Integer, Satz260 As Integer, Satz300 As Integer, Satz350 As Integer
		Dim Satz360 As Integer, Satz400 As Integer, Satz450 As Integer, Satz460 As Integer, Satz500 As Integer, Satz550 As Integer, Satz560 As Integer

		Dim temps As New Dictionary(Of String, String)

		Satz700 = VDIINDEX_F725(V110, ordercode, "700")

		Breite = CInt(V110(Satz700).sArray(2))
		hoehe = CInt(V110(Satz700).sArray(3))
		Tiefe = CInt(V110(Satz700).sArray(4))
		' Field 10 of the 700 record is emitted as AT alongside the three dimensions.
		anzahlBeckRF = CInt(V110(Satz700).sArray(10))

		Dim vdiIND As String = $"{(If((Index160 > 0), Index160.ToString("000"), "???"))}/{(If((Satz200 > 0), Satz200.ToString("000"), "???"))}/{(If((Satz250 > 0), Satz250.ToString("000"), "???"))}/{(If((Satz260 > 0), Satz260.ToString("000"), "???"))}/{(If((Satz300 > 0), Satz300.ToString("000"), "???"))}/{(If((Satz350 > 0), Satz350.ToString("000"), "???"))}/{(If((Satz360 > 0), Satz360.ToString("000"), "???"))}"

		temps.Add("BF", Breite.ToString())
		temps.Add("HF", hoehe.ToString())
		temps.Add("T", Tiefe.ToString())
		temps.Add("AT", anzahlBeckRF.ToString())
		temps.Add("I16", Index160.ToString())
		temps.Add("I20", Satz200.ToString())
		temps.Add("I25", Satz250.ToString())
		temps.Add("I26", Satz260.ToString())
		temps.Add("I30", Satz300.ToString())
		temps.Add("I35", Satz350.ToString())
		temps.Add("I40", Satz400.ToString())
		temps.Add("I45", Satz450.ToString())
		temps.Add("I46", Satz460.ToString())
		temps.Add("I50", Satz500.ToString())
		temps.Add("I55", Satz550.ToString())
		temps.Add("I56", Satz560.ToString())
		temps.Add("I70", Satz700.ToString())

		temps.Add("VDIIND", vdiIND)
		Return temps

	End Function

	''' <summary>
	''' Besides record 700, this selector handles 710.01, which is looked up inside the matched 700
	''' record.
	''' </summary>
	Private Function VDIINDEX_F725(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer

		Dim Index As Integer
		Index = -1
		' Funktionsart 1: Auslaufkran
		' Funktionsart 2: Brauseschlauch

		' Selektion nach Satzart
		Select Case Satzart
			Case "160" ' Kugel oder Kugel-Hebel 

			Case "200"
			Case "250"
			Case "260"
			Case "300" 'Griffnase

			Case "350"
			Case "360"
			Case "400"
			Case "450"
			Case "460"

			' Artikelparameter (700)
			Case "700"
				Dim temp700 As New VDI_Part10.Var_700_temp2
				Dim V700 As VDI100.VDI700 = Nothing
				Dim I700 As Integer

				temp700.BCK = (ordercode.Width * 1000).ToString()
				temp700.BCL = (ordercode.Height * 1000).ToString()
				temp700.BCM = (ordercode.Depth * 1000).ToString()
				' Pockets joins width, height and depth as a fourth text criterion for the 700
				' predicates.
				temp700.BCN = ordercode.Pockets.ToString()

				If V110.V700.Any(AddressOf temp700.Predicate_6) Then
					V700 = V110.V700.First(AddressOf temp700.Predicate_7)
				End If

				If Not VBLang.IsNothing(V700) Then
					I700 = V700.Index
					Index = I700
				End If

			' Armaturen (710.01)
			Case "710.01"
				Dim temp710_01 As New VDI_Part10.Var_710_01_temp
				Dim V710_01 As VDI100.VDI71001 = Nothing
				Dim I710_01 As Integer
				Dim Satz700 As Integer

				' Calls itself for record 700 first, because 710.01 entries are searched in that
				' record's V71001 list.
				Satz700 = VDIINDEX_F725(V110, ordercode, "700")

				' Array.IndexOf is 0-based while Choose is 1-based: "1" gives "123", "3" gives
				' "148", "4" gives "158", "6" gives "198", "8" gives "248" and "9" gives "298". An
				' empty part, position 0, or an unlisted one, -1, makes Choose return Nothing,
				' which CStr turns into an empty string.
				temp710_01.BCQ = CStr(VBLang.Choose(Array.IndexOf({
					"",
					"1",
					"3",
					"4",
					"6",
					"8",
					"9"
				}, ordercode.Part(eOrderCodePart.VDI36)), "123", "148", "158", "198", "248", "298"))

				' Depends on Satz700 being a valid index into V110.
				If V110(Satz700).V71001.Any(AddressOf temp710_01.Predicate_8) Then
					V710_01 = V110(Satz700).V71001.First(AddressOf temp710_01.Predicate_9)
				End If

				If Not VBLang.IsNothing(V710_01) Then
					I710_01 = V710_01.Index
					Index = I710_01
				End If

		End Select

		Return Index
	End Function


	' Allgemein (Table A-1)
	' 		optionales Zubehör : Auszuschließen
	Private Function Vars_F768(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		' Follows Vars_F725 exactly: one 700 lookup, four fields, and zero-valued indexes for
		' every other record type.
		Dim Index160 As Integer
		Dim Satz700 As Integer

		Dim Breite As Double
		Dim hoehe As Double
		Dim Tiefe As Double
		Dim anzahlBeck As Double

		Dim Satz200 As Integer, Satz250 As Integer, Satz260 As Integer, Satz300 As Integer, Satz350 As Integer
		Dim Satz360 As Integer, Satz400 As Integer, Satz450 As Integer, Satz460 As Integer, Satz500 As Integer, Satz550 As Integer, Satz560 As Integer

		Dim temps As New Dictionary(Of String, String)


		Satz700 = VDIINDEX_F768(V110, ordercode, "700")


		Breite = CInt(V110(Satz700).sArray(2))
		hoehe = CInt(V110(Satz700).sArray(3))
		Tiefe = CInt(V110(Satz700).sArray(4))
		' Field 10 of the 700 record is read as anzahlBeck, rounded by CInt and emitted under AT.
		anzahlBeck = CInt(V110(Satz700).sArray(10))

		Dim vdiIND As String = $"{(If((Index160 > 0), Index160.ToString("000"), "???"))}/{(If((Satz200 > 0), Satz200.ToString("000"), "???"))}/{(If((Satz250 > 0), Satz250.ToString("000"), "???"))}/{(If((Satz260 > 0), Satz260.ToString("000"), "???"))}/{(If((Satz300 > 0), Satz300.ToString("000"), "???"))}/{(If((Satz350 > 0), Satz350.ToString("000"), "???"))}/{(If((Satz360 > 0), Satz360.ToString("000"), "???"))}"

		temps.Add("BF", Breite.ToString())
		temps.Add("HF", hoehe.ToString())
		temps.Add("T", Tiefe.ToString())
		temps.Add("AT", anzahlBeck.ToString())
		temps.Add("I16", Index160.ToString())
		temps.Add("I20", Satz200.ToString())
		temps.Add("I25", Satz250.ToString())
		temps.Add("I26", Satz260.ToString())
		temps.Add("I30", Satz300.ToString())
		temps.Add("I35", Satz350.ToString())
		temps.Add("I40", Satz400.ToString())
		temps.Add("I45", Satz450.ToString())
		temps.Add("I46", Satz460.ToString())
		temps.Add("I50", Satz500.ToString())
		temps.Add("I55", Satz550.ToString())
		temps.Add("I56", Satz560.ToString())
		temps.Add("I70", Satz700.ToString())

		temps.Add("VDIIND", vdiIND)
		Return temps


	End Function


End Class
