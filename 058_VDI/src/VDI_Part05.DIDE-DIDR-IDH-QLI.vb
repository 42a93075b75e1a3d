' Derives, from an order code, a numeric variant index for each record type (the Satzart codes 160
' to 700) of the DIDE, DIDR, IDH and QLI product families. For DIDR, IDH and QLI it bundles those
' indexes with a few derived values into a string-keyed dictionary. Each Vars_ function calls its
' family's VDIINDEX_ function once per record type, passes the fourteen results in a fixed order
' to CopyIndexToString and CopyIndexToDic, and then adds color and dimension entries. The index
' functions decide through Query on Column_1, through exact matches on Column_5 or Column_12, or,
' for record 700, by searching the V110.V700 size table. Where the record-700 index selects the
' V110 row whose sArray(8) supplies a dimension, that index must be resolved first.
Option Explicit On
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange

Partial Public Class VDI_Part05
	Inherits VDI

	''' <summary>
	''' Returns -1 unless the record type and order code match a case below, and record types 350,
	''' 360, 500, 550, 560 or any unlisted code stay at -1. Most cases run their checks in sequence
	''' without Else, so when several match, the last one decides.
	''' </summary>
	Private Function VDIINDEX_DIDE(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer

		Dim intResult As Integer = -1
		Dim stSplit = ordercode.Part(eOrderCodePart.Column_1).Split("-"c)

		' The Do loop runs exactly once because of the Exit Do at its end, and it only wraps the
		' Select Case.
		Do
			Select Case Satzart
				Case "160"
					'Heizpatrone Zeile 2
					'Leistung
					intResult = 1
				Case "200"
					'farbe(grau, gelb, blau, rot)
					If ordercode.Query("2", eOrderCodePart.Column_1) Then
						'grau
						intResult = 1
					End If
					' Query "4" is checked after "2", so an order code that matches both gives 2.
					If ordercode.Query("4", eOrderCodePart.Column_1) Then
						'gelb
						intResult = 2
					End If

				Case "250"
					'rote Pakete bei Flanschheizungen nur Anzeige
					If ordercode.Query("G", eOrderCodePart.Column_1) Then   ' Dichtungsart anzeige auf Platz 20
						intResult = 1           'Rot
					End If
					If ordercode.Query("U", eOrderCodePart.Column_1) Then
						intResult = 2           'grau
					End If
					' "2U" is tested last and overrides "G" and "U", so a code that matches both
					' "U" and "2U" yields 3.
					If ordercode.Query("2U", eOrderCodePart.Column_1) Then
						intResult = 3           'blau
					End If

				' This case never stays at -1: a Query match on E gives 2, and anything else gives
				' 1.
				Case "260"
					'90° Flansch (Anzeige)

					' Gehäuseform				Ab AL-HE-HE-E
					' Flanschheizung O-Form	Kunststoffteil Rot  !xxx!
					' Flanschheizung E-Form	Kunststoffteil Grau !xxx!
					' a    = 51,    m     = 76,    s = 74,    x  = 92
					If ordercode.Query("E", eOrderCodePart.Column_1) Then
						intResult = 2
					Else
						intResult = 1
					End If

				Case "300"
					'Heizpatrone Zeile 1
					'fester oder loser Flansch
					If ordercode.Query("RE", eOrderCodePart.Column_1) Then   ' Flanschart fester Flanch
						intResult = 1
					End If

					'Flansch und Heizleiter
					If ordercode.Query("LI", eOrderCodePart.Column_1) Then   ' Flanschart loser Flanch
						' LI is checked after RE, so LI wins if both match, and a code that
						' matches neither leaves -1.
						intResult = 2
					End If

				Case "350", "360"

				' Column_12 is matched exactly: empty gives 3 only for series DID-E, "0" gives 2,
				' and G1 or G2 give 3. Any other value, including empty on another series, leaves
				' -1.
				Case "400"
					'Kunsoff

					Select Case ordercode.Part(eOrderCodePart.Column_12)
						'kein Kunststoff mit Flanschheizung auf 0
						'T640-0000-0000
						'  |    |    |
						'  +----+----+--- Kunsoff beliebig Flanschplatte auf Null stellen
						'                 dann weißer Deckel und keine Montagelcocher
						'Baugröße A,L,HE,HE sichfarbig Anzeige Index2
						'Baugröße E,F,G rote Kunsoff mit Anzeige bei Montagemöglichkeit Index2
						'Baugröße E,F,G orangene Kunsoff mit Anzeige bei Montagemöglichkeit Index3
						Case ""
							If ordercode.Serie = "DID-E" Then
								intResult = 3
							End If

						Case "0"
							'schwarze Kunsoff
							intResult = 2

						Case "G1", "G2"
							'orangene Kunsoff
							intResult = 3

					End Select


				' Set explicitly to -1, so records 450 and 460 never select an index for this
				' family.
				Case "450", "460"
					'Kunststoff Arbeitsraum ==> kein Vorpaket
					intResult = -1
				Case "500", "550", "560"
				Case "700"
					' Spaces are placed around each lowercase x in the Column_2 size, for example
					' 20x30 becomes 20 x 30, because the comparison with Nenngroesse below is
					' exact and case-sensitive.
					Dim StArray As String = ordercode.Part(eOrderCodePart.Column_2).Replace("x", " x ")

					Dim objArray As VDI100.VDI700 = Nothing
					' The first V700 entry with that size supplies the index. With no match
					' objArray stays Nothing and the result stays -1.
					If V110.V700.Any(Function(o) o.Nenngroesse = StArray) Then
						objArray = V110.V700.First(Function(o) o.Nenngroesse = StArray)
					End If

					If Not VBLang.IsNothing(objArray) Then
						intResult = objArray.Index
					End If

			End Select
			Exit Do
		Loop

		Return intResult


	End Function

	''' <summary>
	''' Builds the DIDR variable dictionary from the VDIINDEX_DIDR indexes, the dimension E from the
	''' V110 row of the record-700 index, the colors FARBE1 and FARBE2, and the joined index string
	''' VDIIND.
	''' </summary>
	Private Function Vars_DIDR(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		Dim intIndex160 As Integer = VDIINDEX_DIDR(ordercode, "160")
		Dim intIndex200 As Integer = VDIINDEX_DIDR(ordercode, "200")
		Dim intIndex250 As Integer = VDIINDEX_DIDR(ordercode, "250")
		Dim intIndex260 As Integer = VDIINDEX_DIDR(ordercode, "260")
		Dim intIndex300 As Integer = VDIINDEX_DIDR(ordercode, "300")
		Dim intIndex350 As Integer = VDIINDEX_DIDR(ordercode, "350")
		Dim intIndex360 As Integer = VDIINDEX_DIDR(ordercode, "360")
		Dim intIndex400 As Integer = VDIINDEX_DIDR(ordercode, "400")
		Dim intIndex450 As Integer = VDIINDEX_DIDR(ordercode, "450")
		Dim intIndex460 As Integer = VDIINDEX_DIDR(ordercode, "460")
		' The 500, 550 and 560 indexes are never assigned, so they are passed on as the Integer
		' default 0, not -1.
		Dim intIndex500 As Integer
		Dim intIndex550 As Integer
		Dim intIndex560 As Integer
		Dim intIndex700 As Integer = VDIINDEX_DIDR(ordercode, "700")

		Dim dec_DekckelRand As Double
		' Both helpers receive the indexes in the same fixed order from 160 to 700, and that order
		' must match their parameter lists.
		Dim strIndex As String = CopyIndexToString(intIndex160, intIndex200, intIndex250, intIndex260, intIndex300, intIndex350, intIndex360, intIndex400, intIndex450, intIndex460, intIndex500, intIndex550, intIndex560, intIndex700)
		Dim pDic As Dictionary(Of String, String) = CopyIndexToDic(intIndex160, intIndex200, intIndex250, intIndex260, intIndex300, intIndex350, intIndex360, intIndex400, intIndex450, intIndex460, intIndex500, intIndex550, intIndex560, intIndex700)

		' The record-700 index selects the V110 row, and element 8 of its sArray is taken as a
		' Double and later stored under key E.
		dec_DekckelRand = V110(intIndex700).sArray(8)
		Dim col1 As Integer
		Dim col2 As Integer

		' Record 400 is evaluated again. Below 2 (no match gives -1, Column_5 "0" gives 1) the
		' colors are 19 and 2.
		intIndex400 = VDIINDEX_DIDR(ordercode, "400")
		If intIndex400 <= 1 Then
			col1 = 19
			col2 = 2
		Else
			' For index 2 (P1), the 450 and 460 indexes replace the colors only when they are
			' positive. VDIINDEX_DIDR leaves both at -1, so 19 and 2 remain.
			intIndex450 = VDIINDEX_DIDR(ordercode, "450")
			col1 = 19
			If intIndex450 > 0 Then
				col1 = intIndex450
			End If
			intIndex460 = VDIINDEX_DIDR(ordercode, "460")
			col2 = 2
			If intIndex460 > 0 Then
				col2 = intIndex460
			End If
		End If

		' Dictionary.Add throws if CopyIndexToDic already created any of the keys E, FARBE1,
		' FARBE2 or VDIIND.
		pDic.Add("E", dec_DekckelRand.ToString)
		pDic.Add("FARBE1", col1.ToString)
		pDic.Add("FARBE2", col2.ToString)
		pDic.Add("VDIIND", strIndex)

		Return pDic

	End Function

	''' <summary>
	''' Uses the same -1 default and single-pass Do as VDIINDEX_DIDE but with DIDR rules. Only
	''' records 200, 250, 400 and 700 can yield an index, and all others stay -1.
	''' </summary>
	Private Function VDIINDEX_DIDR(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer

		Dim intResult As Integer = -1
		Dim stSplit() As String = ordercode.Part(eOrderCodePart.Column_1).Split("-"c)

		Do
			Select Case Satzart
				Case "160"
					'Heizpatrone Zeile 2
					'DIDR entfernen da nicht eindeutig

				Case "200"
					'farbe(grau)
					'kein IENV, DBKZ=D
					If ordercode.Query("!Q", eOrderCodePart.Column_1) Then
						intResult = 1
					End If
					'IENV,DBKZ=D mit Rausdrücker
					If ordercode.Query("Q", eOrderCodePart.Column_1) Then
						intResult = 2
					End If

				Case "250"
					'rote Pakete bei Flanschheizungen nur Anzeige
					If ordercode.Query("2", eOrderCodePart.Column_1) Then   ' Dichtungsart anzeige auf Platz 20
						intResult = 1           'Rot
					End If
					' "4" is checked after "2" and wins when both match.
					If ordercode.Query("4", eOrderCodePart.Column_1) Then
						intResult = 2           'grau
					End If

				Case "260"
				'90° Flansch (Anzeige)
				Case "300"
				'Heizpatrone Zeile 1
				'fester oder loser Flansch
				Case "350", "360"
				Case "400"
					'Kunsoff
					Select Case ordercode.Part(eOrderCodePart.Column_5)
						Case "0"
							intResult = 1
						Case "P1"
							intResult = 2
					End Select

				Case "450", "460"
				'Arbeitsraum ==> kein Vorpaket
				Case "500", "550", "560"
				Case "700"
					Dim strSize As String = ordercode.Part(eOrderCodePart.Column_2)
					' bIENV records whether the order code matches Q. The search below accepts
					' only rows whose Produktname contains Q exactly when bIENV is True.
					Dim bIENV As Boolean = ordercode.Query("Q", eOrderCodePart.Column_1)
					For Each objArray As VDI100.VDI700 In V110.V700
						'besondere Coice für Sonderbehandung
						If objArray IsNot Nothing Then
							' String.Format turns a Nothing Nenngroesse into an empty string.
							' Column_2 is compared unchanged, without the " x " spacing used for
							' DIDE.
							Dim strNenngroesse As String = String.Format("{0}", objArray.Nenngroesse)
							If strNenngroesse = strSize Then
								Dim boolTmp As Boolean = True
								' boolTmp is always True, so a row is picked when both sides have
								' Q or neither has. For example, size 40 with bIENV False skips a
								' 40 row named with Q and takes the next 40 row without Q.
								If boolTmp = (bIENV And objArray.Produktname.Contains("Q")) Then
									intResult = objArray.Index
								ElseIf boolTmp = (Not bIENV And Not objArray.Produktname.Contains("Q")) Then
									intResult = objArray.Index
								End If
								' A row of the right size but the wrong Q state leaves -1 and the
								' loop goes on, while the first full match ends it.
								If intResult > -1 Then
									Exit For
								End If
							End If
						End If
					Next
			End Select
			Exit Do
		Loop

		Return intResult


	End Function

	''' <summary>
	''' Builds the IDH dictionary from the index string VDIIND and the color FARBE1, which is
	''' derived from the record-400 index. No V110 row is read here.
	''' </summary>
	Private Function Vars_IDH(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		Dim intIndex160 As Integer = VDIINDEX_IDH(ordercode, "160")
		Dim intIndex200 As Integer = VDIINDEX_IDH(ordercode, "200")
		Dim intIndex250 As Integer = VDIINDEX_IDH(ordercode, "250")
		Dim intIndex260 As Integer = VDIINDEX_IDH(ordercode, "260")
		Dim intIndex300 As Integer = VDIINDEX_IDH(ordercode, "300")
		Dim intIndex350 As Integer = VDIINDEX_IDH(ordercode, "350")
		Dim intIndex360 As Integer = VDIINDEX_IDH(ordercode, "360")
		Dim intIndex400 As Integer = VDIINDEX_IDH(ordercode, "400")
		Dim intIndex450 As Integer = VDIINDEX_IDH(ordercode, "450")
		Dim intIndex460 As Integer = VDIINDEX_IDH(ordercode, "460")
		Dim intIndex500 As Integer
		Dim intIndex550 As Integer
		Dim intIndex560 As Integer
		Dim intIndex700 As Integer = VDIINDEX_IDH(ordercode, "700")
		Dim strIndex As String = CopyIndexToString(intIndex160, intIndex200, intIndex250, intIndex260, intIndex300, intIndex350, intIndex360, intIndex400, intIndex450, intIndex460, intIndex500, intIndex550, intIndex560, intIndex700)
		Dim pDic As Dictionary(Of String, String) = CopyIndexToDic(intIndex160, intIndex200, intIndex250, intIndex260, intIndex300, intIndex350, intIndex360, intIndex400, intIndex450, intIndex460, intIndex500, intIndex550, intIndex560, intIndex700)


		' Maps the plastic index to a color code: 1 to 2, 2 to 1 and 3 to 3. The values -1 and any
		' other keep the default 2.
		Dim intColor1 As Integer = 2
		Select Case intIndex400
			Case 1
				'rot
				intColor1 = 2
			Case 2
				'schwarz
				intColor1 = 1
			Case 3
				'orange
				intColor1 = 3
		End Select


		'Kunsoffteil gelb = 2
		'schwarz = 1
		'rot(orange) = 3

		pDic.Add("FARBE1", intColor1.ToString)
		pDic.Add("VDIIND", strIndex)

		Return pDic

	End Function

	''' <summary>
	''' Gives indexes only for records 160, 200, 400 and 700. Records 450 and 460 are set to -1
	''' explicitly, and the rest keep -1.
	''' </summary>
	Private Function VDIINDEX_IDH(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer

		Dim intResult As Integer = -1
		Dim stSplit() As String = ordercode.Part(eOrderCodePart.Column_1).Split("-"c)

		Do
			Select Case Satzart
				Case "160"
					'Heizpatrone Zeile 2
					'Kabelposition
					If ordercode.Query("E1", eOrderCodePart.Column_1) Then
						intResult = 1
					End If
					If ordercode.Query("E2", eOrderCodePart.Column_1) Then
						intResult = 2
					End If
					' E3 is checked last, so when several of E1, E2 and E3 match, the highest
					' wins.
					If ordercode.Query("E3", eOrderCodePart.Column_1) Then
						intResult = 3
					End If

				Case "200"
					'Größe Kunststoffteil anzeige
					If ordercode.Part(eOrderCodePart.Column_1).StartsWith("-1") Then
						intResult = 1
					End If
					If ordercode.Part(eOrderCodePart.Column_1).StartsWith("-2") Then
						intResult = 2
					End If

				Case "250"
				Case "260"
				Case "300"
				Case "350", "360"
				Case "400"
					'Kunsoff
					Select Case ordercode.Part(eOrderCodePart.Column_5)
						Case "0"
							'kein Kunststoff mit Flanschheizung auf 0
							intResult = 1

						Case "P0"
							'schwarze Kunsoff
							intResult = 2

						Case "P1"
							'rote Kunsoff
							intResult = 3

					End Select


				Case "450", "460"
					'Kunststoff Arbeitsraum ==> kein Vorpaket
					intResult = -1
				Case "500", "550", "560"
				Case "700"

					For Each objArray As VDI100.VDI700 In V110.V700
						If objArray Is Nothing Then Continue For
						' Keeps only rows whose product name starts with the series, a dash and
						' the second dash-separated field of Column_1. For example, Column_1 -1-E2
						' splits into empty, 1 and E2, giving the prefix Serie-1. Column_1 needs
						' at least one dash, or index (1) is out of range.
						If Not objArray.Produktname.StartsWith(ordercode.Serie & "-" & ordercode.Part(eOrderCodePart.Column_1).Split("-"c)(1)) Then
							Continue For
						End If
						' Among those rows, the first whose Nenngroesse equals Column_2 exactly
						' supplies the index.
						If objArray.Nenngroesse = ordercode.Part(eOrderCodePart.Column_2) Then
							intResult = objArray.Index
							Exit For
						End If
					Next


			End Select
			Exit Do
		Loop

		Return intResult


	End Function

	''' <summary>
	''' Builds the QLI dictionary with LN from element 8 of the V110 row chosen by the record-700
	''' index, KB, FARBE1 and VDIIND.
	''' </summary>
	Private Function Vars_QLI(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

		Dim intIndex160 As Integer = VDIINDEX_QLI(ordercode, "160")
		Dim intIndex200 As Integer = VDIINDEX_QLI(ordercode, "200")
		Dim intIndex250 As Integer = VDIINDEX_QLI(ordercode, "250")
		Dim intIndex260 As Integer = VDIINDEX_QLI(ordercode, "260")
		Dim intIndex300 As Integer = VDIINDEX_QLI(ordercode, "300")
		Dim intIndex350 As Integer = VDIINDEX_QLI(ordercode, "350")
		Dim intIndex360 As Integer = VDIINDEX_QLI(ordercode, "360")
		Dim intIndex400 As Integer = VDIINDEX_QLI(ordercode, "400")
		Dim intIndex450 As Integer = VDIINDEX_QLI(ordercode, "450")
		Dim intIndex460 As Integer = VDIINDEX_QLI(ordercode, "460")
		Dim intIndex500 As Integer
		Dim intIndex550 As Integer
		Dim intIndex560 As Integer
		Dim intIndex700 As Integer = VDIINDEX_QLI(ordercode, "700")
		Dim strIndex As String = CopyIndexToString(intIndex160, intIndex200, intIndex250, intIndex260, intIndex300, intIndex350, intIndex360, intIndex400, intIndex450, intIndex460, intIndex500, intIndex550, intIndex560, intIndex700)
		Dim pDic As Dictionary(Of String, String) = CopyIndexToDic(intIndex160, intIndex200, intIndex250, intIndex260, intIndex300, intIndex350, intIndex360, intIndex400, intIndex450, intIndex460, intIndex500, intIndex550, intIndex560, intIndex700)

		Dim dec_WelleUE As Double = V110(intIndex700).sArray(8)
		Dim dec_Means As Double
		' KB is 56 only when record 160 gave 1, which comes from the !KW query in VDIINDEX_QLI,
		' and 0 otherwise, including -1.
		If intIndex160 = 1 Then
			dec_Means = 56
		Else
			dec_Means = 0
		End If

		Dim intColor As Integer
		' Only a record-400 index above 2 gives color 3. VDIINDEX_QLI returns -1, 1 or 2 for that
		' record, so P1 gives 2 and therefore color 2.
		If intIndex400 > 2 Then
			intColor = 3
		Else
			intColor = 2
		End If

		pDic.Add("LN", dec_WelleUE.ToString)
		pDic.Add("KB", dec_Means.ToString)
		pDic.Add("FARBE1", intColor.ToString)
		pDic.Add("VDIIND", strIndex)

		Return pDic

	End Function

	''' <summary>
	''' Uses QLI rules, under which records 160, 200, 300, 400 and 700 can yield an index and the
	''' others keep -1.
	''' </summary>
	Private Function VDIINDEX_QLI(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer

		Dim intResult As Integer = -1
		Dim stSplit() As String = ordercode.Part(eOrderCodePart.Column_1).Split("-"c)

		Do
			Select Case Satzart
				Case "160"
					'Heizpatrone Zeile 2
					'Kabelabgang
					If ordercode.Query("KW", eOrderCodePart.Column_1) Then   'auf IDA_BAUSTEIN werden KK, KS und KW Kurzkabel gesetzt
						'kabelabgang Unten
						intResult = 2
					End If
					' !KW is tested after KW and overrides it when both match, and if neither
					' matches, -1 remains.
					If ordercode.Query("!KW", eOrderCodePart.Column_1) Then   'auf IDA_BAUSTEIN wird nix gesetzt
						'kabelabgang Unten
						intResult = 1
					End If

				Case "200"
					'Größe Paket Kunststoffteil
					If ordercode.Query("2", eOrderCodePart.Column_1) Then   ' Dichtungsart anzeige auf Platz 20
						intResult = 1           'Rot
					End If
					' "4" is checked after "2", so a code that matches both gives 2.
					If ordercode.Query("4", eOrderCodePart.Column_1) Then
						intResult = 2           'grau
					End If

				Case "250"
				Case "260"
				' The four position codes are checked in the order WVL, WVR, WHL, WHR, giving 1 to
				' 4, and the last match wins.
				Case "300"
					'Heizpatrone Zeile 1

					'Flansch und Heizleiter
					If ordercode.Query("WVL", eOrderCodePart.Column_1) Then   ' Flansch und Heizleiter unten links
						intResult = 1
					End If
					If ordercode.Query("WVR", eOrderCodePart.Column_1) Then   ' Flansch und Heizleiter unten rechts
						intResult = 2
					End If
					If ordercode.Query("WHL", eOrderCodePart.Column_1) Then   ' Flansch und Heizleiter oben links
						intResult = 3
					End If
					If ordercode.Query("WHR", eOrderCodePart.Column_1) Then   ' Flansch und Heizleiter oben rechts
						intResult = 4
					End If

				Case "350", "360"
				' Column_5 exactly "0" gives 1 and "P1" gives 2, while other values leave -1.
				Case "400"
					'Kunsoff
					Select Case ordercode.Part(eOrderCodePart.Column_5)

						Case "0"
							'schwarze Kunsoff
							intResult = 1

						Case "P1"
							'rote Kunsoff
							intResult = 2

					End Select


				Case "450", "460"
				'Kunststoff Arbeitsraum ==> kein Vorpaket
				Case "500", "550", "560"
				Case "700"
					' The first non-Nothing row whose Nenngroesse equals Column_2 exactly supplies
					' the index, with no Q filter or prefix check as in the DIDR and IDH searches.
					For Each objArray As VDI100.VDI700 In V110.V700
						If objArray Is Nothing Then Continue For
						If objArray.Nenngroesse = ordercode.Part(eOrderCodePart.Column_2) Then
							intResult = objArray.Index
							Exit For
						End If
					Next
			End Select
			Exit Do
		Loop

		Return intResult
	End Function

End Class
