' Turns VDI record data for one order into a dictionary of named dimension values and flags, with
' one function for each of five product variants. Four of the functions first reduce the order
' code's accessory keys to a single integer code (AddReinigung). Each function then looks up the
' record indices for the Satzart record types and passes them to CopyIndexToString and
' CopyIndexToDic, which give the VDIIND string and the starting dictionary. It then reads sizes
' from the 700 record and its 730 rows, derives further values from them and adds everything to
' that dictionary.
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Extensions
Imports ProductGroup.Interfaces

Imports Tools.Interchange.OrderCode

Imports VDI.VDI100

Partial Public Class VDI_Part35
	Inherits VDI

#Region "Private Methods"

	''' <summary>
	''' Reduces the accessories to a code: none gives 1, one key starting "TS" gives 2, one starting
	''' "WT" gives 3, and exactly two give 4. Any other single key, or three or more accessories,
	''' leaves the code at 0, which is still passed on to CopyIndexToString.
	''' </summary>
	Private Function Vars_TVZDEasy(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

		Dim AddReinigung As Integer
		Select Case ordercode.Accessories.Count
			Case 0
				AddReinigung = 1
			Case 1
				If ordercode.Accessories.Keys(0).StartsWith("TS") Then
					AddReinigung = 2
				End If
				If ordercode.Accessories.Keys(0).StartsWith("WT") Then
					AddReinigung = 3
				End If
			Case 2
				AddReinigung = 4
		End Select


		' Each index comes from the V800 entry chosen by ordercode.VDI800. The d700 value then
		' selects the 700 record that supplies every dimension read below.
		Dim d200 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA200)
		Dim d250 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA250)
		Dim d260 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA260)
		Dim d300 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA300)
		Dim d350 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA350)
		Dim d360 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA360)
		Dim d400 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA400)
		Dim d450 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA450)
		Dim d460 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA460)
		Dim d500 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA500)
		Dim d550 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA550)
		Dim d560 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA560)
		Dim d700 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA700)
		Dim d710 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA71001)
		Dim d760 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA760)


		' Both calls get the same arguments, with the accessory code first, so VDIIND and the
		' starting dictionary describe the same selection.
		Dim sVDIIND As String = CopyIndexToString(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)
		Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)

		Dim DN As Double
		Dim L As Double
		Dim BZ As Double
		Dim HZ As Double
		Dim AZ As Double
		Dim E As Double
		Dim F As Double
		Dim RZ As Double
		Dim G As Double
		Dim WS As Double
		Dim BS As Double
		Dim Lip_ As Double
		Dim LTS As Double
		Dim LPTS As Double
		Dim LWT As Double
		Dim B As Double
		Dim H As Double
		Dim A As Double
		Dim D As Double
		Dim R As Double
		Dim LPWT As Double
		Dim NWT As Integer

		' Only entries 1 to 6 are written out as AF1 to AF6. The accessory branches below switch
		' entry 2, and for code 4 also entry 4, from "A" to "B".
		Dim AF() As String = {"", "E", "A", "B", "A", "B", "A"}

		' CInt rounds the text to the nearest whole number (halves go to the even neighbour)
		' before it is stored in the Double. DN therefore never carries a fraction.
		DN = CInt(V110.V700(d700).sArray(6))
		' Row 1 of V730 supplies L, BZ, HZ and AZ from columns 3 to 6 and RZ from column 7. CDbl
		' parses using the current culture.
		L = CDbl(V110.V700(d700).V730(1).sArray(3))
		BZ = CDbl(V110.V700(d700).V730(1).sArray(4))
		HZ = CDbl(V110.V700(d700).V730(1).sArray(5))
		AZ = CDbl(V110.V700(d700).V730(1).sArray(6))

		RZ = CDbl(V110.V700(d700).V730(1).sArray(7))


		' These are fixed offsets from the row values. For example, RZ = 100 and BZ = 300 give E =
		' 134, F = 152 and G = 118.
		E = RZ + 34
		F = BZ - 148
		G = BZ - 182
		BS = 1
		WS = 40
		Lip_ = 0
		' LIP is written as 1 only when the SA350 index is 2, and as 0 otherwise.
		If d350 = 2 Then
			Lip_ = 1
		End If

		' Row 2 supplies only LTS. Row 3 supplies LWT, B, H and A for the second fitting.
		LTS = CDbl(V110.V700(d700).V730(2).sArray(3))
		LWT = CDbl(V110.V700(d700).V730(3).sArray(3))
		B = CDbl(V110.V700(d700).V730(3).sArray(4))
		H = CDbl(V110.V700(d700).V730(3).sArray(5))
		A = CDbl(V110.V700(d700).V730(3).sArray(6))
		D = 10
		R = 10.45

		' For example, H = 240 gives (240 - 28.713) / 42.426 ≈ 4.98, which CInt rounds to NWT = 5.
		NWT = CInt((H - 28.713) / 42.426)


		If AddReinigung = 2 Then
			LPTS = L + AZ + ((BZ + HZ) / 2)
			AF(2) = "B"
		End If

		If AddReinigung = 3 Then
			LPWT = L + AZ + ((BZ + HZ) / 2)
			AF(2) = "B"
		End If


		' With two accessories the two fittings are placed one after the other. For example, L =
		' 1000, AZ = 50, BZ = 300, HZ = 200 and LWT = 500 give LPWT = 1000 + 50 + 250 = 1300 and
		' LPTS = 1300 + 500 + 250 = 2050. For codes 1 and 0, LPTS and LPWT stay 0.
		If AddReinigung = 4 Then
			LPWT = L + AZ + ((BZ + HZ) / 2)
			LPTS = LPWT + LWT + ((BZ + HZ) / 2)
			AF(2) = "B"
			AF(4) = "B"
		End If


		' Dictionary.Add throws on a duplicate key, so none of these keys may already have been
		' added by CopyIndexToDic. Double.ToString formats with the current culture.
		Dic.Add("DN", DN.ToString)
		Dic.Add("L", L.ToString)
		Dic.Add("BZ", BZ.ToString)
		Dic.Add("HZ", HZ.ToString)
		Dic.Add("AZ", AZ.ToString)
		Dic.Add("E", E.ToString)
		Dic.Add("F", F.ToString)
		Dic.Add("RZ", RZ.ToString)
		Dic.Add("G", G.ToString)
		Dic.Add("WS", WS.ToString)
		Dic.Add("BS", BS.ToString)
		Dic.Add("LIP", Lip_.ToString)
		Dic.Add("LTS", LTS.ToString)
		Dic.Add("LPTS", LPTS.ToString)
		Dic.Add("LWT", LWT.ToString)
		Dic.Add("B", B.ToString)
		Dic.Add("H", H.ToString)
		Dic.Add("A", A.ToString)
		Dic.Add("D", D.ToString)
		Dic.Add("R", R.ToString)
		Dic.Add("LPWT", LPWT.ToString)
		Dic.Add("NWT", NWT.ToString)
		Dic.Add("AF1", AF(1).ToString)
		Dic.Add("AF2", AF(2).ToString)
		Dic.Add("AF3", AF(3).ToString)
		Dic.Add("AF4", AF(4).ToString)
		Dic.Add("AF5", AF(5).ToString)
		Dic.Add("AF6", AF(6).ToString)
		Dic.Add("VDIIND", sVDIIND)

		Return Dic

	End Function

	''' <summary>
	''' Builds an accessory code from the flags that all accessory keys set together. Codes 2 and 3
	''' only hide an entry. Higher codes are split into digits that set the length LC and the
	''' diameter DG.
	''' </summary>
	Private Function Vars_LVC(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
		''''''''''''''''''' Accessories Suchen
		Dim AddReinigung As Integer = 1

		' With no accessories, or a null collection, the code stays 1, and the block further down
		' that sets LC and DG is skipped.
		If Not ordercode.Accessories.IsNothing AndAlso ordercode.Accessories.Count > 0 Then
			Dim I025 As Boolean
			Dim I050 As Boolean
			Dim I100 As Boolean

			Dim II500 As Boolean
			Dim II1000 As Boolean
			Dim II1500 As Boolean
			Dim II2000 As Boolean

			Dim CS As Boolean
			Dim CA As Boolean
			Dim CF As Boolean
			Dim EL As Boolean
			Dim WL As Boolean


			' The flags are only ever set to True and are never cleared, so several keys can
			' contribute. For example, "CS" as one key and "K025x500" as another together give
			' code 21.
			For Each k As String In ordercode.Accessories.Keys

				' dns für LVC K025/x500
				Dim kl As String() = k.Split("/")
				' oder K025500x
				Select Case True
					' Select Case True runs only the first case that matches. For the size part,
					' "025" is therefore tested before "050" and "100".
					Case kl(0).Contains("025")
						I025 = True
					Case kl(0).Contains("050")
						I050 = True
					Case kl(0).Contains("100")
						I100 = True
				End Select

				' The part after the slash is checked only when the key contains a "/".
				If kl.GetUpperBound(0) > 0 Then
					Select Case True
						Case kl(1).Contains("x500")
							II500 = True
						Case kl(1).Contains("x1000")
							II1000 = True
						Case kl(1).Contains("x1500")
							II1500 = True
						Case kl(1).Contains("x2000")
							II2000 = True
					End Select
				End If

				'oder K025x500

				Select Case True
					' The whole key is scanned again for the unslashed form. A key containing
					' "1500" also contains "500", which is tested first, so "K025x1500" sets II500
					' here.
					Case k.Contains("025")
						I025 = True
					Case k.Contains("050")
						I050 = True
					Case k.Contains("100")
						I100 = True
				End Select

				Select Case True
					Case k.Contains("500")
						II500 = True
					Case k.Contains("1000")
						II1000 = True
					Case k.Contains("1500")
						II1500 = True
					Case k.Contains("2000")
						II2000 = True
				End Select

				' Only the first matching prefix counts for each key.
				Select Case True
					Case k.StartsWith("CS")
						CS = True
					Case k.StartsWith("CA")
						CA = True
					Case k.StartsWith("CF")
						CF = True
					Case k.StartsWith("EL")
						EL = True
					Case k.StartsWith("WL")
						WL = True
				End Select

			Next


			' When both EL and WL are present without a CS, CA or CF key, the WL test runs second,
			' so code 3 wins.
			If EL And Not (CF Or CA Or CS) Then
				AddReinigung = 2
			End If

			If WL And Not (CF Or CA Or CS) Then
				AddReinigung = 3
			End If

			' Each test simply overwrites the code, so the last true one decides. If II500 and
			' II1500 are both set, the 1500 code wins, and CF codes override CS codes, which
			' override CA codes.
			If CA = True And I050 And II500 = True Then
				AddReinigung = 11
			End If

			If CA = True And I050 And II1000 = True Then
				AddReinigung = 12
			End If

			If CA = True And I050 And II1500 = True Then
				AddReinigung = 13
			End If

			If CA = True And I100 And II500 = True Then
				AddReinigung = 15
			End If

			If CA = True And I100 And II1000 = True Then
				AddReinigung = 16
			End If

			If CA = True And I100 And II1500 = True Then
				AddReinigung = 17
			End If

			If CS = True And I025 And II500 = True Then
				AddReinigung = 21
			End If

			If CS = True And I025 And II1000 = True Then
				AddReinigung = 22
			End If

			If CS = True And I025 And II1500 = True Then
				AddReinigung = 23
			End If

			If CS = True And I050 And II500 = True Then
				AddReinigung = 25
			End If

			If CS = True And I050 And II1000 = True Then
				AddReinigung = 26
			End If

			If CS = True And I050 And II1500 = True Then
				AddReinigung = 27
			End If

			If CF = True And I025 And II500 = True Then
				AddReinigung = 31
			End If

			If CF = True And I025 And II1000 = True Then
				AddReinigung = 32
			End If

			If CF = True And I025 And II1500 = True Then
				AddReinigung = 33
			End If

			If CF = True And I025 And II2000 = True Then
				AddReinigung = 34
			End If

			If CF = True And I050 And II500 = True Then
				AddReinigung = 35
			End If

			If CF = True And I050 And II1000 = True Then
				AddReinigung = 36
			End If

			If CF = True And I050 And II1500 = True Then
				AddReinigung = 37
			End If

			If CF = True And I050 And II2000 = True Then
				AddReinigung = 38
			End If


		End If


		Dim d200 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA200)
		Dim d250 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA250)
		Dim d260 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA260)
		Dim d300 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA300)
		Dim d350 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA350)
		Dim d360 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA360)
		Dim d400 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA400)
		Dim d450 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA450)
		Dim d460 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA460)
		Dim d500 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA500)
		Dim d550 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA550)
		Dim d560 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA560)

		Dim d700 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA700)
		Dim d710 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA71001)
		Dim d760 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA760)


		Dim sVDIIND As String = CopyIndexToString(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)
		Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)


		' i is a working copy that is taken apart digit by digit below, while AddReinigung itself
		' has already gone into VDIIND.
		Dim i As Integer = AddReinigung

		Dim DN As Double
		Dim L As Double
		Dim LIP_ As Double
		Dim LC As Double
		Dim DG As Double
		Dim LPC As Double
		Dim LWL As Double
		Dim BWL As Double
		Dim H As Double
		Dim T As Double
		Dim G As Double
		Dim LP As Double

		Dim Af() As String = {"", "E", "A", "B", "A", "B", "A"}

		' L is fixed at 310 whatever d700 is. Row 1 of V730 supplies LWL, BWL, H, T and G from
		' columns 3 to 7.
		DN = CInt(V110.V700(d700).sArray(6))
		L = 310
		If d700 >= 2 Then L = 310

		LWL = CDbl(V110.V700(d700).V730(1).sArray(3))
		BWL = CDbl(V110.V700(d700).V730(1).sArray(4))
		H = CDbl(V110.V700(d700).V730(1).sArray(5))
		T = CDbl(V110.V700(d700).V730(1).sArray(6))
		G = CDbl(V110.V700(d700).V730(1).sArray(7))
		LIP_ = 1


		' LP and LPC both start at L + DN. For example, DN = 200 gives 510.
		LP = L + DN
		LPC = LP

		' For codes 0 and 1, LC and DG stay 0 and no AF entry changes.
		If i > 1 Then
			If (i = 2 Or i = 3) Then
				' reinigung ausblenden

				Af(2) = "B"

			Else
				' Extender kennziffer reinigung raus
				Dim k As Integer = 0
				' AddReinigung packs the code as digits: hundreds give k, tens give z, units the
				' position inside the group. For example, 36 gives k = 0, z = 3, i = 6, and 12
				' gives k = 0, z = 1, i = 2.
				If i > 100 Then k = 1 ' 1 ist G500 pro agregate
				If i > 200 Then k = 2 ' 2 ist G1000 pro agregate
				i = i - (k * 100) ' 11=1 , 31=11, 113=3
				Dim z As Integer = 0
				If i > 10 Then z = 1
				If i > 20 Then z = 2
				If i > 30 Then z = 3
				i = i - (z * 10)

				' Aufschlag für T
				Dim LL12 As Double = 25
				' The units digit sets the base allowance: 25 for positions 1 to 4 and 50 for
				' positions 5 to 8.
				If i > 4 Then LL12 = 50 ' Ausblasdämpfer erst ab 1400
				If z = 1 Then LL12 = LL12 * 2 ' Reinigung und Dämpfer


				' Worked example for code 36 with DN = 200: i = 6 sets LL12 to 50, z = 3 leaves it
				' undoubled, so DG = 200 + 100 + 11 = 311 and LC = 1000.
				DG = DN + LL12 * 2

				' The extra 11 applies only for a tens digit of 2 or 3 (CS and CF codes). For
				' example, code 15 gives LL12 = 50 × 2 = 100 and DG = DN + 200, with nothing
				' added.
				If z >= 2 Then
					DG = DG + 11
				End If

				' The units digit sets the length: 1 or 5 gives 500, 2 or 6 gives 1000, 3 or 7
				' gives 1500, and 4 or 8 gives 2000. For example, code 34 gives LC = 2000.
				LC = 500
				If (i = 2 Or i = 6) Then LC = 1000
				If (i = 3 Or i = 7) Then LC = 1500
				If (i = 4 Or i = 8) Then LC = 2000
				' V3 x.2   ' Einheitslängen


				If k = 0 Then Af(2) = "B"

				' For a hundreds digit of 1, LPC spans two DN lengths plus 375. For example, L =
				' 310 and DN = 200 give 1085.
				If k = 1 Then
					' x 2
					LPC = L + DN + 375 + DN
					Af(2) = "B"
					Af(4) = "B"
				End If

				If k = 2 Then   '#####Extender

					' For a hundreds digit of 2, the row 1 length LWL replaces the fixed 375.
					LPC = L + DN + LWL + DN
					Af(2) = "B"
					Af(4) = "B"

				End If

			End If
		End If


		' The keys written here differ from the TVZDEasy set. The AF entries come out as "E", "B",
		' "B", "A", "B", "A" once code 2 or higher sets entry 2.
		Dic.Add("DN", DN.ToString)
		Dic.Add("L", L.ToString)
		Dic.Add("LIP", LIP_.ToString)
		Dic.Add("LC", LC.ToString)
		Dic.Add("DG", DG.ToString)
		Dic.Add("LPC", LPC.ToString)
		Dic.Add("LWL", LWL.ToString)
		Dic.Add("BWL", BWL.ToString)
		Dic.Add("H", H.ToString)
		Dic.Add("T", T.ToString)
		Dic.Add("G", G.ToString)
		Dic.Add("LP", LP.ToString)
		Dic.Add("AF1", Af(1).ToString)
		Dic.Add("AF2", Af(2).ToString)
		Dic.Add("AF3", Af(3).ToString)
		Dic.Add("AF4", Af(4).ToString)
		Dic.Add("AF5", Af(5).ToString)
		Dic.Add("AF6", Af(6).ToString)
		Dic.Add("VDIIND", sVDIIND)

		Return Dic

	End Function

	''' <summary>
	''' Returns Nothing when no V800 entry has one of the listed device numbers. Otherwise the
	''' indices come from the first such entry rather than from ordercode.VDI800.
	''' </summary>
	Private Function Vars_TVRK(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
		''''''''''''''''''' Accessories Suchen
		Dim AddReinigung As Integer
		Dim DLK As Double
		Dim DF As Double
		Dim S As Double
		Dim N As Integer

		' A null collection gives code 1. One key starting "CAK" gives 2, 3 or 4 for x500, x1000
		' or x1500. Two accessories, any other single key, or three or more leave the code at 0.
		If Not ordercode.Accessories.IsNothing Then
			Select Case ordercode.Accessories.Count
				Case 2
				Case 0
					AddReinigung = 1
				Case 1
					' These tests do not overlap, because "x1000" and "x1500" do not contain the
					' text "x500".
					If ordercode.Accessories.Keys(0).StartsWith("CAK") Then
						If ordercode.Accessories.Keys(0).Contains("x500") Then
							AddReinigung = 2
						End If
						If ordercode.Accessories.Keys(0).Contains("x1000") Then
							AddReinigung = 3
						End If
						If ordercode.Accessories.Keys(0).Contains("x1500") Then
							AddReinigung = 4
						End If
					End If
			End Select
		Else
			AddReinigung = 1
		End If

		' The Any check guards the First call, which would otherwise throw when nothing matches.
		Dim deduct As VDI800 = Nothing

		' ''' if the ordership has one of these deduct
		If V110.V800.Any(Function(f) {4744952, 11348217, 4744955}.Contains(f.deviceNr)) Then
			deduct = V110.V800.First(Function(f) {4744952, 11348217, 4744955}.Contains(f.deviceNr))
		Else
			Return Nothing
		End If


		' All indices, including d700, come from the matched entry. The 700 record is then still
		' read from V110.V700.
		Dim d200 As Integer = deduct(eSatzart.SA200)
		Dim d250 As Integer = deduct(eSatzart.SA250)
		Dim d260 As Integer = deduct(eSatzart.SA260)
		Dim d300 As Integer = deduct(eSatzart.SA300)
		Dim d350 As Integer = deduct(eSatzart.SA350)
		Dim d360 As Integer = deduct(eSatzart.SA360)
		Dim d400 As Integer = deduct(eSatzart.SA400)
		Dim d450 As Integer = deduct(eSatzart.SA450)
		Dim d460 As Integer = deduct(eSatzart.SA460)
		Dim d500 As Integer = deduct(eSatzart.SA500)
		Dim d550 As Integer = deduct(eSatzart.SA550)
		Dim d560 As Integer = deduct(eSatzart.SA560)

		Dim d700 As Integer = deduct(eSatzart.SA700)
		Dim d710 As Integer = deduct(eSatzart.SA71001)
		Dim d760 As Integer = deduct(eSatzart.SA760)


		Dim sVDIIND As String = CopyIndexToString(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)
		Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)

		Dim i As Integer = 1

		Dim DN As Double
		Dim L As Double
		Dim LC As Double
		Dim DG As Double
		Dim LP As Double

		' Unlike TVZDEasy and LVC, DN is parsed with CDbl here and keeps any fraction.
		DN = CDbl(V110.V700(d700).sArray(6))

		L = 394
		LC = 0

		' Only when the SA300 index is 2 is L raised to 400 and the flange values DLK, DF, S and N
		' read from row 1, columns 4 to 7. Otherwise those values are written out as 0.
		If CInt(d300) = 2 Then
			L = 400
			DLK = CDbl(V110.V700(d700).V730(1).sArray(4))
			DF = CDbl(V110.V700(d700).V730(1).sArray(5))
			S = CDbl(V110.V700(d700).V730(1).sArray(6))
			N = CInt(V110.V700(d700).V730(1).sArray(7))
		End If


		' For example, DN = 400 with SA300 index 2 gives L = 600 and LP = 1000, since i is 1.
		If DN > 300 Then L = L + 200

		LP = L + (DN * i)
		' For codes 2 to 4, DG comes from row 1, column 3, and LC is 500, 1000 or 1500. For codes
		' 0 and 1, both stay 0.
		If AddReinigung > 1 Then
			DG = CDbl(V110.V700(d700).V730(1).sArray(3))

			LC = 500
			If (AddReinigung = 3) Then LC = 1000
			If (AddReinigung = 4) Then LC = 1500
		End If


		Dic.Add("DN", DN.ToString)
		Dic.Add("L", L.ToString)
		Dic.Add("DLK", DLK.ToString)
		Dic.Add("DF", DF.ToString)
		Dic.Add("S", S.ToString)
		Dic.Add("N", N.ToString)
		Dic.Add("LC", LC.ToString)
		Dic.Add("DG", DG.ToString)
		Dic.Add("LP", LP.ToString)
		Dic.Add("VDIIND", sVDIIND)

		Return Dic
	End Function

	''' <summary>
	''' Same accessory coding and flange handling as TVRK, but the indices come from
	''' ordercode.VDI800, there is no adjustment for large DN, and a fixed STK length is added.
	''' </summary>
	Private Function Vars_TVLK(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
		''''''''''''''''''' Accessories Suchen
		Dim AddReinigung As Integer
		Dim DLK As Double
		Dim DF As Double
		Dim S As Double
		Dim N As Integer


		If Not ordercode.Accessories.IsNothing Then
			Select Case ordercode.Accessories.Count
				Case 2
				Case 0
					AddReinigung = 1
				Case 1
					' And in VB does not short-circuit, so both StartsWith and Contains are
					' evaluated for each test.
					If ordercode.Accessories.Keys(0).StartsWith("CAK") And ordercode.Accessories.Keys(0).Contains("x500") Then 'r= flansch  l = klappenantrieb
						AddReinigung = 2
					End If
					If ordercode.Accessories.Keys(0).StartsWith("CAK") And ordercode.Accessories.Keys(0).Contains("x1000") Then 'r= flansch  l = klappenantrieb
						AddReinigung = 3
					End If
					If ordercode.Accessories.Keys(0).StartsWith("CAK") And ordercode.Accessories.Keys(0).Contains("x1500") Then 'r= flansch  l = klappenantrieb
						AddReinigung = 4
					End If
			End Select
		Else
			AddReinigung = 1
		End If


		Dim d200 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA200)
		Dim d250 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA250)
		Dim d260 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA260)
		Dim d300 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA300)
		Dim d350 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA350)
		Dim d360 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA360)
		Dim d400 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA400)
		Dim d450 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA450)
		Dim d460 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA460)
		Dim d500 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA500)
		Dim d550 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA550)
		Dim d560 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA560)

		Dim d700 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA700)
		Dim d710 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA71001)
		Dim d760 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA760)


		Dim sVDIIND As String = CopyIndexToString(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)
		Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(AddReinigung, d200, d250, d260, d300, d350, d360, d400, d450, d460, d500, d550, d560, d700, 0)


		Dim i As Integer = 1

		Dim DN As Double
		Dim L As Double
		Dim STK As Double ' parachute
		Dim LC As Double
		Dim DG As Double
		Dim LP As Double

		DN = CDbl(V110.V700(d700).sArray(6))

		L = 392 'ring 80 aus standardmasstabelle
		LC = 0
		STK = 0

		' STK is 100 for SA400 index 2 or 4, 160 for index 3 or 5, and 0 for any other index.
		If d400 = 2 Or d400 = 4 Then STK = 100

		If d400 = 3 Or d400 = 5 Then STK = 160

		If CInt(d300) = 2 Then
			L = 400
			DLK = CDbl(V110.V700(d700).V730(1).sArray(4))
			DF = CDbl(V110.V700(d700).V730(1).sArray(5))
			S = CDbl(V110.V700(d700).V730(1).sArray(6))
			N = CInt(V110.V700(d700).V730(1).sArray(7))
		End If


		' For example, DN = 250 with SA300 index 2 gives LP = 400 + 250 = 650. The LC and DG rules
		' that follow match TVRK.
		LP = L + (DN * i)

		If AddReinigung > 1 Then
			DG = CDbl(V110.V700(d700).V730(1).sArray(3))

			LC = 500
			If (AddReinigung = 3) Then
				LC = 1000
			End If
			If (AddReinigung = 4) Then
				LC = 1500
			End If
		End If

		Dic.Add("DN", DN.ToString)
		Dic.Add("L", L.ToString)
		Dic.Add("STK", STK.ToString)
		Dic.Add("DLK", DLK.ToString)
		Dic.Add("DF", DF.ToString)
		Dic.Add("S", S.ToString)
		Dic.Add("LC", LC.ToString)
		Dic.Add("DG", DG.ToString)
		Dic.Add("LP", LP.ToString)
		Dic.Add("N", N.ToString)

		Dic.Add("VDIIND", sVDIIND)

		Return Dic


	End Function

	''' <summary>
	''' Fills the record indices in ascending code order from "160" to "700" by calling
	''' VDIINDEX_TASilenzio. D710 therefore holds the index for code "700" and selects the rows that
	''' VdiRWert reads below. No accessory code is used.
	''' </summary>
	Private Function Vars_TASilenzio(ByVal V110 As VDI110, ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
		' 600160 Immer von oben
		Dim D200 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "160")
		' 600200 Immer von oben
		Dim D250 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "200")
		' 600250 Immer von oben
		Dim D260 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "250")
		' 600260 Immer von oben
		Dim D300 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "260")
		' 600300 Immer von oben
		Dim D350 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "300")
		' 600350 Immer von oben
		Dim D360 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "350")
		' 600360 Immer von oben
		Dim D400 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "360")
		' 600400 Immer von oben
		Dim D450 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "400")
		' 600450 Immer von oben
		Dim D460 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "450")
		' 600460 Immer von oben
		Dim D500 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "460")
		' 600500 Immer von oben
		Dim D550 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "500")
		' 600550 Immer von oben
		Dim D560 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "550")
		' 600560 Immer von oben
		Dim D700 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "560")
		' 600700 Immer von oben
		Dim D710 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "700")


		' Here D200 takes the first slot, which the other functions fill with the accessory code,
		' and D710 takes the slot that they fill with d700.
		Dim VDIIND As String = CopyIndexToString(D200, D250, D260, D300, D350, D360, D400, D450, D460, D500, D550, D560, D700, D710, 0)
		Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(D200, D250, D260, D300, D350, D360, D400, D450, D460, D500, D550, D560, D700, D710, 0)

		' 730
		Dim L, B3, H3, B0, H0, B1, H1, A, E, F, G, Bz, Hz As Double
		Dim H As Double
		Dim TS As Double = 0
		Dim LTS As Double
		Dim LIP As Double


		' Each call reads a value from a 730 row (row 1, columns 4 to 11) under the 700 record
		' chosen by D710. LTS comes from row 2, column 4.
		L = VdiRWert("700", D710, "730", 1, 4)
		B3 = VdiRWert("700", D710, "730", 1, 5)
		H3 = VdiRWert("700", D710, "730", 1, 6)
		B0 = VdiRWert("700", D710, "730", 1, 7)
		B1 = VdiRWert("700", D710, "730", 1, 8)
		H0 = VdiRWert("700", D710, "730", 1, 9)
		H1 = VdiRWert("700", D710, "730", 1, 10)
		A = VdiRWert("700", D710, "730", 1, 11)
		' These are plain copies of the row values under the names that the output keys use. For
		' example, RZ is written from H3 and AZ from A.
		E = H1
		F = B1
		G = B0
		Bz = B3
		Hz = H0
		H = H3
		LTS = VdiRWert("700", D710, "730", 2, 4)

		' Only when D200 is 2 does LPTS take the length L and TS become 1. Otherwise both are
		' written as 0.
		If D200 = 2 Then
			LIP = L : TS = 1
		End If


		' FARBE1 takes the D250 index, while FARBE2 is never assigned and is written as 0.
		Dim FARBE1, FARBE2 As Integer

		FARBE1 = D250

		Dic.Add("TS", TS.ToString) 'Türspalt
		Dic.Add("L", L.ToString)
		Dic.Add("B3", B3.ToString)
		Dic.Add("H3", H3.ToString)
		Dic.Add("B0", B0.ToString)
		Dic.Add("B1", B1.ToString)
		Dic.Add("H0", H0.ToString)
		Dic.Add("H1", H1.ToString)
		Dic.Add("AZ", A.ToString)
		Dic.Add("E", E.ToString)
		Dic.Add("F", F.ToString)
		Dic.Add("G", G.ToString)
		Dic.Add("BZ", Bz.ToString)
		Dic.Add("HZ", Hz.ToString)
		Dic.Add("RZ", H.ToString)
		Dic.Add("LTS", LTS.ToString)
		Dic.Add("LPTS", LIP.ToString)
		Dic.Add("FARBE1", FARBE1.ToString)
		Dic.Add("FARBE2", FARBE2.ToString)
		Dic.Add("VDIIND", VDIIND)
		Return Dic
	End Function


#End Region

End Class
