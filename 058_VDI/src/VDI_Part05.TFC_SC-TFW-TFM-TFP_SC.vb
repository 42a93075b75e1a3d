' Builds VDI record indexes and variable dictionaries for the TFC-SC, TFW, TFM and TFP-SC
' variants. Each VDIINDEX_* function maps a Satzart code to an index. Most of them read options
' through OrdercodeAdapter.NewOrdercode and search the V110 tables, and -1 means nothing matched.
' Each Vars_* function first gets the 700 and 710.01 indexes, because those select the V110
' entries whose sArray columns supply the dimensions. It then derives further values with fixed
' offsets. Finally it combines CopyIndexToDic output, extra named keys and the CopyIndexToString
' result in VDIIND.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data
Imports CYSADEX.Productgroup.Interfaces
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

Partial Public Class VDI_Part05
	Inherits VDI

	''' <summary>
	''' Returns -1 unless a case assigns a value. The Do loop runs exactly once, because of the Exit
	''' Do at its end, and lets a case leave early.
	''' </summary>
	Private Function VDIINDEX_TFC_SC(ordercode As IOrdercodeBase, Satzart As String) As Integer
		Dim VDIIndex As Integer = -1

		Do
			Select Case Satzart
				Case "160"

					' Haubenabdeckung "0" gives 1 and "D" gives 2. Any other value keeps -1.
					Select Case ordercode.Part(eOrderCodePart.PartHaubenabdeckung)
						Case "0"
							VDIIndex = 1
						Case "D"
							VDIIndex = 2
					End Select

				Case "200"
					'Ausführung / Bauart
					Dim Tiefe As String
					Dim Form As String
					Dim Zargenbauform As String

					' Both options come from the redesign order code, so the ordercode must be an
					' OrdercodeAdapter or CType throws InvalidCastException.
					Form = CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFC).GetOption(eOptionRedesignTFC.OptionDurchlass).CurrentPresentation
					Tiefe = CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).GetOption(eOptionRedesignTFW.OptionTiefe).CurrentPresentation

					Zargenbauform = String.Empty

					' The label must match a V200 Bezeichnung exactly. For example, VDW with Tiefe
					' 625x48 gives "Durchlass VDW 625x48", VDW with 600x24 gives "Durchlass VDW",
					' and DLQ gives "Durchlass DLQ-A". An unknown Form leaves the label empty.
					If Form = "VDW" Then
						Zargenbauform = $"Durchlass {Form}"
						If Tiefe = "625x48" OrElse Tiefe = "680x54" Then
							Zargenbauform &= " " & Tiefe
						End If
					ElseIf Form = "ADLQ" OrElse Form = "DLQ" Then
						Zargenbauform = $"Durchlass {Form}-A"
					ElseIf Form = "FD" OrElse Form = "DLQL" Then
						Zargenbauform = $"Durchlass {Form}"
					End If

					Dim VDI200 As VDI100.VDI200 = Nothing

					' If no entry matches, VDI200 stays Nothing and the index stays -1.
					If V110.V200.Any(Function(f) f.Bezeichnung = Zargenbauform) Then

						VDI200 = V110.V200.First(Function(f) f.Bezeichnung = Zargenbauform)
					End If


					If Not VDI200.IsNothing Then
						VDIIndex = VDI200.Index
					End If

				Case "250"

				Case "260"

				Case "300"
					'Farbe

					Dim _Farbe As String = CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).GetOption(eOptionRedesignTFW.OptionFarbe).CurrentPresentation

					' The colour's position in the list is the index, so "123" gives 1 and "298"
					' gives 6. An empty colour gives 0, and an unlisted colour gives -1 from
					' Array.IndexOf.
					VDIIndex = Array.IndexOf({"", "123", "148", "158", "198", "248", "298"}, _Farbe)

				Case "350"

				Case "360"

				' Satzart 400 and 450 return the fixed values 1 and 2 without reading the order
				' code.
				Case "400"
					VDIIndex = 1

				Case "450"
					VDIIndex = 2

				Case "460"

				Case "700"
					Dim Kontur As String

					' If Durchlass or Tiefe has no mapping, Kontur keeps the literal "F640-{0}".
					' That only yields an index if V700 holds that exact name.
					Kontur = "F640-{0}"

					Dim V700 As VDI100.VDI700

					Dim Schallquelle As String = CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFC).GetOption(eOptionRedesignTFC.OptionDurchlass).CurrentPresentation

					' The letter depends on both Durchlass and Tiefe. For example, DLQ with Tiefe
					' 600 gives F640-K, while ADLQ, FD or DLQL with Tiefe 600 give F640-C.
					Select Case Schallquelle
						Case "ADLQ", "FD", "DLQL"
							Select Case CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).GetOption(eOptionRedesignTFW.OptionTiefe).CurrentPresentation
								Case "400"
									Kontur = $"F640-{"M"}"
								Case "500"
									Kontur = $"F640-{"P"}"
								Case "600"
									Kontur = $"F640-{"C"}"
								Case "625"
									Kontur = $"F640-{"D"}"
								Case "680"
									Kontur = $"F640-{"E"}"
							End Select
						Case "DLQ"
							Select Case CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).GetOption(eOptionRedesignTFW.OptionTiefe).CurrentPresentation
								Case "400"
									Kontur = $"F640-{"N"}"
								Case "500"
									Kontur = $"F640-{"Q"}"
								Case "600"
									Kontur = $"F640-{"K"}"
								Case "625"
									Kontur = $"F640-{"L"}"
								Case "680"
									Kontur = $"F640-{"F"}"
							End Select
						' For VDW the Tiefe carries a second number. Both 625 variants share D,
						' and both 680 variants share E.
						Case "VDW"
							Select Case CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).GetOption(eOptionRedesignTFW.OptionTiefe).CurrentPresentation
								Case "400x16"
									Kontur = $"F640-{"M"}"
								Case "500x24"
									Kontur = $"F640-{"P"}"
								Case "600x24"
									Kontur = $"F640-{"C"}"
								Case "625x24"
									Kontur = $"F640-{"D"}"
								Case "625x48"
									Kontur = $"F640-{"D"}"
								Case "680x24"
									Kontur = $"F640-{"E"}"
								Case "680x54"
									Kontur = $"F640-{"E"}"
							End Select
					End Select

					' The 700 index is the Index of the first V700 entry whose IttSatzteilname
					' equals Kontur.
					V700 = Nothing

					If V110.V700.Any(Function(f) f.IttSatzteilname = Kontur) Then
						V700 = V110.V700.First(Function(f) f.IttSatzteilname = Kontur)
					End If

					If Not V700.IsNothing Then
						VDIIndex = V700.Index
					End If

				Case "710.01"
					'Hakenstreifen
					Dim Hakenstreifen As String
					' 710.01 rows are nested under the selected 700 entry, so the 700 index must
					' be resolved first. A -1 there ends the lookup at once.
					Dim I700 As Integer = VDIINDEX_TFC_SC(ordercode, "700")

					If I700 = -1 Then
						Return -1
					End If

					' The Hohe option text is matched against the IttSatzteilname of the V71001
					' rows under V110(I700).
					Hakenstreifen = CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).GetOption(eOptionRedesignTFW.OptionHohe).CurrentPresentation

					Dim V71001 As VDI100.VDI71001 = Nothing

					If V110(I700).V71001.Any(Function(f) f.IttSatzteilname = Hakenstreifen) Then
						V71001 = V110(I700).V71001.First(Function(f) f.IttSatzteilname = Hakenstreifen)
					End If


					If Not V71001.IsNothing Then
						VDIIndex = V71001.Index
					End If

			End Select

			Exit Do
		Loop

		Return VDIIndex

	End Function

	''' <summary>
	''' Returns a dictionary of the index fields plus the keys N, L, H, G, T, FARBE1, FARBE2 and
	''' VDIIND. Locals that are never assigned enter both copies as 0.
	''' </summary>
	Private Function Vars_TFW(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		Dim DicVari As Dictionary(Of String, String)
		' Indexed by the folded 700 index, so that index must end up between 0 and 3.
		Dim MinimumHoeheHak() As Integer = {0, 78, 150, 292}
		Dim LfdvarianteTFC As Integer
		Dim LfdvarianteTFW As Integer
		Dim Ausfuehrung As Integer
		Dim Rahmenprofil As Integer
		Dim Korpusprofil As Integer
		Dim Farbe As Integer
		Dim ZargenbauformE As Integer
		Dim Durchlass As Integer
		Dim Wanne As Integer
		Dim ZargenbauformH As Integer
		Dim Tiefe As Integer
		Dim Hoehe As Integer
		Dim Dichtung As Integer

		Dim I700 As Integer = VDIINDEX_TFW(ordercode, "700")
		Dim I71001 As Integer = VDIINDEX_TFW(ordercode, "710.01")

		' The string is built once the index values below are final.
		Dim VDIIND As String

		' Columns 2 and 3 of the selected 710.01 row feed N and G, and column 2 also derives L.
		Dim V700 As Double = CDbl(V110(I700).V71001(I71001).sArray(2))
		Dim V701 As Double = CDbl(V110(I700).V71001(I71001).sArray(3))

		Dim HoeheH As Double = 325
		Dim Laenge As Double
		Dim MinHoehe As Double
		Dim Farbe1, Farbe2 As Integer

		' For example, a column-2 value of 600 gives a Laenge of 571.
		Laenge = V700 - 29

		' Indexes 4 to 6 fold onto 1 to 3, so an I700 of 5 becomes 2 and gives a MinHoehe of 150.
		' The folded value is also the one passed to CopyIndexToString and CopyIndexToDic.
		If I700 >= 4 Then
			I700 = I700 - 3
		End If

		MinHoehe = MinimumHoeheHak(I700)

		Durchlass = VDIINDEX_TFW(ordercode, "400")

		' When Durchlass is 1, the first colour is 2 and the second is the 450 index. Any other
		' Durchlass sets both colours to 10.
		If Durchlass = 1 Then
			Wanne = VDIINDEX_TFW(ordercode, "450")
			Farbe1 = 2
			Farbe2 = Wanne
		Else
			Farbe1 = 10
			Farbe2 = 10
		End If

		' The string and the dictionary receive the same arguments in the same order, so VDIIND
		' mirrors the dictionary's index entries.
		VDIIND = CopyIndexToString(LfdvarianteTFC, LfdvarianteTFW, Ausfuehrung, Rahmenprofil, Korpusprofil, Farbe, ZargenbauformE, Durchlass, Wanne, ZargenbauformH, Tiefe, Hoehe, Dichtung, I700, 0)

		DicVari = CopyIndexToDic(LfdvarianteTFC, LfdvarianteTFW, Ausfuehrung, Rahmenprofil, Korpusprofil, Farbe, ZargenbauformE, Durchlass, Wanne, ZargenbauformH, Tiefe, Hoehe, Dichtung, I700, 0)

		' Dictionary.Add throws ArgumentException if CopyIndexToDic has already added one of these
		' keys.
		DicVari.Add("N", V700.ToString)
		DicVari.Add("L", Laenge.ToString)
		DicVari.Add("H", HoeheH.ToString)
		DicVari.Add("G", V701.ToString)
		DicVari.Add("T", MinHoehe.ToString)
		DicVari.Add("FARBE1", Farbe1.ToString)
		DicVari.Add("FARBE2", Farbe2.ToString)
		DicVari.Add("VDIIND", VDIIND)

		Return DicVari

	End Function

	''' <summary>
	''' Most Satzart codes are left at -1. Satzart 200 reads Bauart, and 400, 450 and 710.01 return
	''' fixed values.
	''' </summary>
	Private Function VDIINDEX_TFW(ordercode As IOrdercodeBase, Satzart As String) As Integer
		Dim VDIIndex As Integer = -1

		Do
			Select Case Satzart
				Case "160"

				Case "200"
					' The Bauart letter's position is the index, so "A" gives 1 and "L" gives 7.
					' An unknown letter gives -1.
					VDIIndex = Array.IndexOf({"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.PartBauart))

				Case "250"

				Case "260"

				Case "300"

				Case "350"

				Case "360"

				Case "400"
					VDIIndex = 2

				Case "450"
					VDIIndex = 2

				Case "460"

				' Exit Do leaves before any assignment, so Satzart 700 yields -1 here.
				Case "700"

					Exit Do
				Case "710.01"
					VDIIndex = 1

					Exit Do
			End Select

			Exit Do
		Loop

		Return VDIIndex

	End Function

	''' <summary>
	''' Uses a fixed 710.01 row (1) under the motor-selected 700 entry. It derives M, DN and L1 from
	''' that row and adds the constants B = 549 and L2 = 39.
	''' </summary>
	Private Function Vars_TFM(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
		Dim DicVari As Dictionary(Of String, String)
		Dim LfdvarianteTFC As Integer
		Dim LfdvarianteTFW As Integer
		Dim Ausfuehrung As Integer
		Dim Rahmenprofil As Integer
		Dim Korpusprofil As Integer
		Dim Farbe As Integer
		Dim ZargenbauformE As Integer
		Dim ZargenbauformH As Integer
		Dim Tiefe As Integer
		Dim Hoehe As Integer
		Dim Dichtung As Integer
		' Durchlass and VorhangMotor come back as the fixed values 1 and -1, and FARBE1 and FARBE2
		' reuse them.
		Dim I700 As Integer = VDIINDEX_TFM(ordercode, "700")
		Dim _Durchlass As Integer = VDIINDEX_TFM(ordercode, "400")
		Dim _VorhangMotor As Integer = VDIINDEX_TFM(ordercode, "450")
		Dim VDIIND As String = CopyIndexToString(LfdvarianteTFC, LfdvarianteTFW, Ausfuehrung, Rahmenprofil, Korpusprofil, Farbe, ZargenbauformE, _Durchlass, _VorhangMotor, ZargenbauformH, Tiefe, Hoehe, Dichtung, I700, 0)
		Dim MinimumHoeheHak() As Integer = {0, 7, 26, 45}
		Dim Vorhang As Integer
		Vorhang = VDIINDEX_TFM(ordercode, "710.01")
		VDIINDEX_TFM(ordercode, "720")
		VDIINDEX_TFM(ordercode, "760")
		VDIINDEX_TFM(ordercode, "760.01")

		' Column 2 passes through CInt, so a fractional value is rounded before it is stored as a
		' Double.
		Dim V701 As Double = CInt(V110(I700).V71001(Vorhang).sArray(2))
		Dim V709 As Double = CDbl(V110(I700).V71001(Vorhang).sArray(4))
		Dim V719 As Double = CDbl(V110(I700).V71001(Vorhang).sArray(16))
		' I700 is not folded here, so this table only covers indexes 0 to 3.
		Dim V720 As Integer = MinimumHoeheHak(I700)
		Dim V760 As Integer = 39
		' For example, a column-2 value of 600 gives an M of 549 and a column-16 value of 20 gives
		' a DN of 22.
		Dim M8 As Double = V701 - 51
		Dim D10 As Double = V719 + 2
		Dim M11 As Double = 549
		Dim FARBE1 As Integer = _Durchlass
		Dim FARBE2 As Integer = _VorhangMotor

		DicVari = CopyIndexToDic(LfdvarianteTFC, LfdvarianteTFW, Ausfuehrung, Rahmenprofil, Korpusprofil, Farbe, ZargenbauformE, _Durchlass, _VorhangMotor, ZargenbauformH, Tiefe, Hoehe, Dichtung, I700, 0)

		DicVari.Add("J", V709.ToString)
		DicVari.Add("L", V701.ToString)
		DicVari.Add("B", M11.ToString)
		DicVari.Add("M", M8.ToString)
		DicVari.Add("D", V719.ToString)
		DicVari.Add("DN", D10.ToString)
		DicVari.Add("L1", V720.ToString)
		DicVari.Add("L2", V760.ToString)
		DicVari.Add("FARBE1", FARBE1.ToString)
		DicVari.Add("FARBE2", FARBE2.ToString)
		DicVari.Add("VDIIND", VDIIND)

		Return DicVari
	End Function

	''' <summary>
	''' Reads PartBlatt before the Satzart is checked, so that part must be present for every call.
	''' </summary>
	Private Function VDIINDEX_TFM(ordercode As IOrdercodeBase, Satzart As String) As Integer
		Dim VDIIndex As Integer = -1

		Dim Part8 As String() = ordercode.Part(eOrderCodePart.PartBlatt).Split("-"c)

		Do
			Select Case Satzart
				Case "160"

				Case "200"

				Case "250"

				Case "260"

				Case "300"

				Case "350"

				Case "360"

				Case "400"
					VDIIndex = 1
				Case "450"
					VDIIndex = -1

				Case "460"

				Case "700"
					Dim MotorvarianteV730 As String
					' Takes the text after the first "x" of the TFW part, so "500x24" is looked up
					' as "24". A presentation without "x" makes the (1) index throw
					' IndexOutOfRangeException.
					MotorvarianteV730 = CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).CurrentPresentation.Split("x"c)(1)
					Dim V700 As VDI100.VDI700 = Nothing

					If V110.V700.Any(Function(f) f.IttSatzteilname = MotorvarianteV730) Then
						V700 = V110.V700.First(Function(f) f.IttSatzteilname = MotorvarianteV730)
					End If

					If Not V700.IsNothing Then
						VDIIndex = V700.Index
					End If

					Exit Do
				Case "710.01"
					VDIIndex = 1
				Case "720"
					VDIIndex = V110(VDIINDEX_TFM(ordercode, "700")).V720(1).Index
				Case "760"
					VDIIndex = 0
				Case "760.01"
					VDIIndex = 0
			End Select

			Exit Do
		Loop

		Return VDIIndex

	End Function

	''' <summary>
	''' Returns Nothing when the 200 or 710.01 lookup fails, or when the outer wall stop does not
	''' match the frame style. Otherwise it returns the index fields plus the offsets derived from
	''' V730 row 1 of the 700 entry.
	''' </summary>
	Private Function Vars_TFP_SC(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		Dim DicVari As Dictionary(Of String, String)
		Dim V200 As Integer = VDIINDEX_TFP_SC(ordercode, "200")

		Dim I700 As Integer = VDIINDEX_TFP_SC(ordercode, "700")

		Dim LfdvarianteTFC As Integer
		Dim LfdvarianteTFW As Integer
		Dim Ausfuehrung As Integer
		Dim Rahmenprofil As Integer
		Dim Korpusprofil As Integer
		Dim Farbe As Integer
		Dim Durchlassform As Integer
		Dim Vorhangmotor As Integer
		Dim ZargenbauformE As Integer
		Dim ZargenbauformH As Integer
		Dim Tiefe As Integer
		Dim Hoehe As Integer
		Dim VDIIND As String

		' The string is built after Durchlassform and Vorhangmotor are assigned below.

		Dim V730_M_L As Double
		Dim V730_N As Double
		Dim V730_L_L As Double
		Dim V730_K As Double
		Dim So_750 As Double
		Dim So_760 As Double

		If V200 = -1 Then
			Return Nothing
		End If

		If VDIINDEX_TFP_SC(ordercode, "710.01") = -1 Then
			Return Nothing
		End If

		' All derived lengths come from columns 3 and 4. For example, an M of 600 gives a J of
		' 627, an L of 569 and a B of 594.
		V730_M_L = CInt(V110(I700).V730(1).sArray(3))
		V730_N = V730_M_L + 27
		V730_L_L = V730_M_L - 31
		V730_K = CInt(V110(I700).V730(1).sArray(4))

		Dim Zargenbauform As String

		Zargenbauform = CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFC).GetOption(eOptionRedesignTFC.OptionZargenbauform).CurrentPresentation

		' TC styles set H to 250, and SC and SCR styles set H to 350 and read G from column 5. Any
		' other style leaves both at 0.
		Select Case Zargenbauform
			Case "TC", "TC-S"
				So_750 = 250

			Case "SC", "SC-S"
				So_750 = 350
				So_760 = CInt(V110(I700).V730(1).sArray(5))

			Case "SCR", "SCR-S"
				So_750 = 350
				So_760 = CInt(V110(I700).V730(1).sArray(5))
		End Select

		' Passes only if the numeric WandanschlagAussen option equals H. A non-numeric option text
		' makes CInt throw.
		Select Case So_750
			Case CInt(CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(eOrderCodePartRedesign.PartTFW).GetOption(eOptionRedesignTFW.OptionWandanschlagAussen).CurrentPresentation)

			Case Else
				Return Nothing
		End Select

		Dim V730_O As Double = V730_M_L - 6
		Dim V730_P As Double = V730_K + 2
		Durchlassform = VDIINDEX_TFP_SC(ordercode, "400")

		Vorhangmotor = VDIINDEX_TFP_SC(ordercode, "450")

		Dim FARBE1 As Integer
		FARBE1 = Durchlassform

		Dim FARBE2 As Integer
		FARBE2 = Vorhangmotor

		' V200 is passed in the second position, and the string and the dictionary receive
		' identical argument lists.
		VDIIND = CopyIndexToString(LfdvarianteTFC, V200, LfdvarianteTFW, Ausfuehrung, Rahmenprofil, Korpusprofil, Farbe, Durchlassform, Vorhangmotor, ZargenbauformE, ZargenbauformH, Tiefe, Hoehe, I700, 0)

		DicVari = CopyIndexToDic(LfdvarianteTFC, V200, LfdvarianteTFW, Ausfuehrung, Rahmenprofil, Korpusprofil, Farbe, Durchlassform, Vorhangmotor, ZargenbauformE, ZargenbauformH, Tiefe, Hoehe, I700, 0)

		DicVari.Add("M", V730_M_L.ToString)
		DicVari.Add("J", V730_N.ToString)
		DicVari.Add("L", V730_L_L.ToString)
		DicVari.Add("D", V730_K.ToString)
		DicVari.Add("G", So_760.ToString)
		DicVari.Add("H", So_750.ToString)
		DicVari.Add("B", V730_O.ToString)
		DicVari.Add("DN", V730_P.ToString)
		DicVari.Add("FARBE1", FARBE1.ToString)
		DicVari.Add("FARBE2", FARBE2.ToString)
		DicVari.Add("VDIIND", VDIIND)

		Return DicVari

	End Function


End Class
