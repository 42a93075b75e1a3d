' Builds the name-to-value variable sets for several product variants from an order code. Each
' Vars_ method asks its matching VDIINDEX_ method for an index per record type, from "160" to
' "700". It packs the fourteen indices into a string and a dictionary with CopyIndexToString and
' CopyIndexToDic, then adds dimensions read from the V700 row that the "700" index selects.
' Indices start at -1, some record types get fixed numbers, and "160" and "700" are searched in
' V110 tables. A failed "700" search throws NotSupportedException, because every Vars_ method
' needs that row.
Imports CYSADEX.Core


Partial Public Class VDI_Part05
	Inherits VDI

#Region "AWT"
	''' <summary>
	''' Returns the index for one record type: -1 by default, a fixed value for some types, or the
	''' Index of a V110 row found from order-code parts.
	''' </summary>
	Private Function VDIINDEX_AWT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer

        Dim x As Integer = -1

		' Record types whose branch is empty keep the starting -1.
		Select Case recordType
			Case "160"
                ' The grade from option "06" of part "07" is matched against V160 Index values. A
                ' missing row gives -1 instead of an exception, so the variable set can still be
                ' built.
                Dim grade As String = ordercode.GetPart("07").GetOption("06")
                Dim VDI060 = V110.V160.FirstOrDefault(Function(w) w.Index = grade)
                If VDI060 IsNot Nothing Then
                    x = VDI060.Index
                Else
                    x = -1
                End If
			Case "200"

			Case "250"  '**DIN EN text

			Case "260"

			Case "300"

			Case "350"

			Case "360"

			' Both colour record types get the same fixed index 10 here.
			Case "400"
				x = 10

			Case "450"
				x = 10

			Case "460"

			Case "500"

			Case "550"

			Case "560"

			Case "700"
                ' Spaces are put around the "x" so that a compact presentation such as "20x10"
                ' becomes "20 x 10", the spaced form the table text is compared in.
                Dim size As String = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")
                ' VB treats Nothing as an empty string in "<>", so rows with null or empty text
                ' are skipped before Replace runs. Commas become dots only in this variant, so a
                ' row text "2,5 x 10" matches a presentation of "2.5x10".
                Dim VDI700 = V110.V700.FirstOrDefault(Function(w) w.ToteHöheHoeheRastermaß.CommaAsString <> Nothing AndAlso w.ToteHöheHoeheRastermaß.CommaAsString.Replace(",", ".") = size)
                If VDI700 IsNot Nothing Then
                    x = VDI700.Index
                Else
                    ' There is no fallback row, because callers index V700 with this result.
                    Throw New NotSupportedException()
                End If
		End Select

        Return x
    End Function


	''' <summary>
	''' The fourteen indices are requested and passed in the same record-type order, which
	''' CopyIndexToString and CopyIndexToDic receive positionally.
	''' </summary>
	Private Function Vars_TR(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
		Dim VDIIND As String
		Dim idx160 As Integer = VDIINDEX_TR(ordercode, "160")
		Dim idx200 As Integer = VDIINDEX_TR(ordercode, "200")
		Dim idx250 As Integer = VDIINDEX_TR(ordercode, "250")
		Dim idx260 As Integer = VDIINDEX_TR(ordercode, "260")
		Dim idx300 As Integer = VDIINDEX_TR(ordercode, "300")
		Dim idx350 As Integer = VDIINDEX_TR(ordercode, "350")
		Dim idx360 As Integer = VDIINDEX_TR(ordercode, "360")
		Dim idx400 As Integer = VDIINDEX_TR(ordercode, "400")
		Dim idx450 As Integer = VDIINDEX_TR(ordercode, "450")
		Dim idx460 As Integer = VDIINDEX_TR(ordercode, "460")
		Dim idx500 As Integer = VDIINDEX_TR(ordercode, "500")
		Dim idx550 As Integer = VDIINDEX_TR(ordercode, "550")
		Dim idx560 As Integer = VDIINDEX_TR(ordercode, "560")
		Dim idx700 As Integer = VDIINDEX_TR(ordercode, "700")

		VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

		Dim VD As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

		' V700 is indexed with the row's Index value, so the intended row is read only where Index
		' equals its position. Entry 1 of V730 supplies sArray(3) for "L" and sArray(4) for "H".
		Dim gewicht As Double = v110.V700(idx700).V730(1).sArray(3)
		Dim Hoehe As Double = v110.V700(idx700).V730(1).sArray(4)

		Dim Farbe1, Farbe2 As Integer
		' The colour values are simply the fixed "400" and "450" indices, 19 and 31 for this
		' variant.
		Farbe1 = idx400
		Farbe2 = idx450


		' Dictionary.Add throws if CopyIndexToDic already put one of these keys in the dictionary.
		VD.Add("L", gewicht.ToString)
		VD.Add("H", Hoehe.ToString)
		VD.Add("FARBE1", Farbe1.ToString)
		VD.Add("FARBE2", Farbe2.ToString)
		VD.Add("VDIIND", VDIIND)

		Return VD
	End Function


	''' <summary>
	''' Works like VDIINDEX_AWT, but the colour indices are 19 and 31 and the "700" text is compared
	''' without turning commas into dots.
	''' </summary>
	Private Function VDIINDEX_TR(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
		Dim vdiIndex As Integer = -1

		Select Case recordType
			Case "160"
				'BW = E
				Dim grade As String = ordercode.GetPart("07").GetOption("06")
                Dim VDI060 = V110.V160.FirstOrDefault(Function(w) w.Index = grade)
                If VDI060 IsNot Nothing Then
                    vdiIndex = VDI060.Index
                Else
                    vdiIndex = -1
                End If
            Case "200"

            Case "250"  '**DIN EN text

            Case "260"

            Case "300"

            Case "350"

            Case "360"

            Case "400"
                vdiIndex = 19   '**welle grau mitte
            Case "450"
                vdiIndex = 31   '**welle grau rechts
            Case "460"

            Case "500"

            Case "550"

            Case "560"

            Case "700"
                'Finden wir aus der Mindestzylinderlänge und dem Rasterma0 her aus
                '1. Zeile der Tabelle 700, enthält die Länge
                '2. spate enthält den Raster
                Dim size As String = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")
                ' This match is exact: a table text containing "2,5" never equals a presentation
                ' containing "2.5".
                Dim VDI700 = V110.V700.FirstOrDefault(Function(w) w.ToteHöheHoeheRastermaß.CommaAsString <> Nothing AndAlso w.ToteHöheHoeheRastermaß.CommaAsString = size)
                If VDI700 IsNot Nothing Then
                    vdiIndex = VDI700.Index
                Else
                    Throw New NotSupportedException()
                End If
        End Select

        Return vdiIndex
    End Function


	''' <summary>
	''' Builds the same keys from the same V700/V730 positions as Vars_TR, using the indices from
	''' VDIINDEX_TRS.
	''' </summary>
	Private Function Vars_TRS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
		Dim VDIIND As String
		Dim idx160 As Integer = VDIINDEX_TRS(ordercode, "160")
		Dim idx200 As Integer = VDIINDEX_TRS(ordercode, "200")
		Dim idx250 As Integer = VDIINDEX_TRS(ordercode, "250")
		Dim idx260 As Integer = VDIINDEX_TRS(ordercode, "260")
		Dim idx300 As Integer = VDIINDEX_TRS(ordercode, "300")
		Dim idx350 As Integer = VDIINDEX_TRS(ordercode, "350")
		Dim idx360 As Integer = VDIINDEX_TRS(ordercode, "360")
		Dim idx400 As Integer = VDIINDEX_TRS(ordercode, "400")
		Dim idx450 As Integer = VDIINDEX_TRS(ordercode, "450")
		Dim idx460 As Integer = VDIINDEX_TRS(ordercode, "460")
		Dim idx500 As Integer = VDIINDEX_TRS(ordercode, "500")
		Dim idx550 As Integer = VDIINDEX_TRS(ordercode, "550")
		Dim idx560 As Integer = VDIINDEX_TRS(ordercode, "560")
		Dim idx700 As Integer = VDIINDEX_TRS(ordercode, "700")

		VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

		Dim VD As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

		Dim gewicht As Double = v110.V700(idx700).V730(1).sArray(3)
		Dim Hoehe As Double = v110.V700(idx700).V730(1).sArray(4)

		Dim Farbe1, Farbe2 As Integer
		Farbe1 = idx400
		Farbe2 = idx450


		VD.Add("L", gewicht.ToString)
		VD.Add("H", Hoehe.ToString)
		VD.Add("FARBE1", Farbe1.ToString)
		VD.Add("FARBE2", Farbe2.ToString)
		VD.Add("VDIIND", VDIIND)

		Return VD
	End Function


	''' <summary>
	''' Its branches give the same results as VDIINDEX_TR, including the fixed colour indices 19 and
	''' 31 and the exact "700" text match.
	''' </summary>
	Private Function VDIINDEX_TRS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
		Dim vdiIndex As Integer = -1

		Select Case recordType
			Case "160"
				'DD = D
				Dim grade As String = ordercode.GetPart("07").GetOption("06")
                Dim VDI060 = V110.V160.FirstOrDefault(Function(w) w.Index = grade)
                If VDI060 IsNot Nothing Then
                    vdiIndex = VDI060.Index
                Else
                    vdiIndex = -1
                End If
            Case "200"

            Case "250"  '**DIN EN text

            Case "260"

            Case "300"

            Case "350"

            Case "360"

            Case "400"
                vdiIndex = 19   '**welle grau mitte
            Case "450"
                vdiIndex = 31   '**welle grau rechts
            Case "460"

            Case "500"

            Case "550"

            Case "560"

            Case "700"
                'Finden wir aus der Mindestzylinderlänge und dem Rasterma0 her aus
                '1. Zeile der Tabelle 700, enthält die Länge
                '2. spate enthält den Raster
                Dim size As String = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")
                Dim VDI700 = V110.V700.FirstOrDefault(Function(w) w.ToteHöheHoeheRastermaß.CommaAsString <> Nothing AndAlso w.ToteHöheHoeheRastermaß.CommaAsString = size)
                If VDI700 IsNot Nothing Then
                    vdiIndex = VDI700.Index
                Else
                    Throw New NotSupportedException()
                End If
        End Select


        Return vdiIndex
	End Function


	''' <summary>
	''' Produces L, DN, D1 and D5, all read from the V700 row chosen by the "700" index, plus the
	''' index string.
	''' </summary>
	Private Function Vars_DUKF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
		Dim VDIIND As String
		Dim idx160 As Integer = VDIINDEX_DUKF(ordercode, "160")
		Dim idx200 As Integer = VDIINDEX_DUKF(ordercode, "200")
		Dim idx250 As Integer = VDIINDEX_DUKF(ordercode, "250")
		Dim idx260 As Integer = VDIINDEX_DUKF(ordercode, "260")
		Dim idx300 As Integer = VDIINDEX_DUKF(ordercode, "300")
		Dim idx350 As Integer = VDIINDEX_DUKF(ordercode, "350")
		Dim idx360 As Integer = VDIINDEX_DUKF(ordercode, "360")
		Dim idx400 As Integer = VDIINDEX_DUKF(ordercode, "400")
		Dim idx450 As Integer = VDIINDEX_DUKF(ordercode, "450")
		Dim idx460 As Integer = VDIINDEX_DUKF(ordercode, "460")
		Dim idx500 As Integer = VDIINDEX_DUKF(ordercode, "500")
		Dim idx550 As Integer = VDIINDEX_DUKF(ordercode, "550")
		Dim idx560 As Integer = VDIINDEX_DUKF(ordercode, "560")
		Dim idx700 As Integer = VDIINDEX_DUKF(ordercode, "700")

		VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

		Dim VD As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

		' DN comes from the V700 row's own sArray(8), while D1 and D5 come from its V730 entry 1.
		Dim DD As Double = v110.V700(idx700).sArray(8)
		Dim D1 As Double = v110.V700(idx700).V730(1).sArray(3)
		Dim D5 As Double = v110.V700(idx700).V730(1).sArray(4)

		' L is read from sArray(5) of the same V730 entry and goes through CDbl, so its text
		' follows Double formatting.
		VD.Add("L", CDbl(v110.V700(idx700).V730(1).sArray(5)).ToString)
		VD.Add("DN", DD.ToString)
		VD.Add("D1", D1.ToString)
		VD.Add("D5", D5.ToString)
		VD.Add("VDIIND", VDIIND)

		Return VD
	End Function


	''' <summary>
	''' Only "200" (fixed 1) and "700" are set, so "160" and all other types stay -1.
	''' </summary>
	Private Function VDIINDEX_DUKF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
		Dim vdiIndex As Integer = -1

		Select Case recordType
			Case "160"

			Case "200"
				vdiIndex = 1    'IDEA KONST

			Case "250"

			Case "260"

			Case "300"

			Case "350"

			Case "360"

			Case "400"

			Case "450"

			Case "460"

			Case "500"

			Case "550"

			Case "560"

			Case "700"
				' The presentation of option "01" of part "02" is compared as it is, with no added
				' spaces around "x".
				Dim size As String = ordercode.GetPart("02").GetOption("01").CurrentPresentation   '**N-kon  /decimal-Zeit
                Dim VDI700 = V110.V700.FirstOrDefault(Function(w) w.ToteHöheHoeheRastermaß.CommaAsString <> Nothing AndAlso w.ToteHöheHoeheRastermaß.CommaAsString = size)
                If VDI700 IsNot Nothing Then
                    vdiIndex = VDI700.Index
                Else
                    Throw New NotSupportedException()
                End If
		End Select


        Return vdiIndex
    End Function


    ''' <summary>
    ''' Builds the fullest set: a radius chosen by the "360" index, rounded V730 dimensions, a
    ''' derived height H, an override of L3, and colour and finish flags.
    ''' </summary>
    Private Function Vars_DUKV(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
		Dim VDIIND As String
		Dim idx160 As Integer = VDIINDEX_DUKV(ordercode, "160")
		Dim idx200 As Integer = VDIINDEX_DUKV(ordercode, "200")
		Dim idx250 As Integer = VDIINDEX_DUKV(ordercode, "250")
		Dim idx260 As Integer = VDIINDEX_DUKV(ordercode, "260")
		Dim idx300 As Integer = VDIINDEX_DUKV(ordercode, "300")
		Dim idx350 As Integer = VDIINDEX_DUKV(ordercode, "350")
		Dim idx360 As Integer = VDIINDEX_DUKV(ordercode, "360")
		Dim idx400 As Integer = VDIINDEX_DUKV(ordercode, "400")
		Dim idx450 As Integer = VDIINDEX_DUKV(ordercode, "450")
		Dim idx460 As Integer = VDIINDEX_DUKV(ordercode, "460")
		Dim idx500 As Integer = VDIINDEX_DUKV(ordercode, "500")
		Dim idx550 As Integer = VDIINDEX_DUKV(ordercode, "550")
		Dim idx560 As Integer = VDIINDEX_DUKV(ordercode, "560")
		Dim idx700 As Integer = VDIINDEX_DUKV(ordercode, "700")

		VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

		Dim VD As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)
        ' idx360 picks the radius from a fixed table of seven values, so it must be between 0 and
        ' 6; idx360 = 3 gives 315, and -1 throws IndexOutOfRangeException.
        Dim R As Double = New Double() {0, 200, 250, 315, 500, 630, 800}(idx360)
        Dim DD As Double = v110.V700(idx700).sArray(8)
		Dim D3 As Double = v110.V700(idx700).V730(1).sArray(3)
		' CInt rounds half to even before the value is stored as a Double, so 12.5 becomes 12 and
		' 13.5 becomes 14; D3 is not rounded and keeps its fraction.
		Dim D4 As Double = CInt(v110.V700(idx700).V730(1).sArray(4))
		Dim D5 As Double = CInt(v110.V700(idx700).V730(1).sArray(5))
		Dim E As Double = CInt(CDbl(v110.V700(idx700).V730(1).sArray(6)))
		Dim F As Double = CInt(CDbl(v110.V700(idx700).V730(1).sArray(7)))
		Dim K As Double = CInt(CDbl(v110.V700(idx700).V730(1).sArray(8)))
		Dim L2 As Double = CInt(CDbl(v110.V700(idx700).V730(1).sArray(9)))
		' L is reported with the same value as L2.
		Dim L As Double = L2
		Dim L3 As Double = CInt(CDbl(v110.V700(idx700).V730(1).sArray(10)))
		' H is the sagitta of an arc of radius 0.85·D5 over a chord of length D5. For D5 = 100: 85
		' − √(7225 − 2500) ≈ 16.26. Because 0.85 > 0.5, the root's argument is never negative.
		Dim H As Double = D5 * 0.85 - Math.Sqrt(((D5 * 0.85) ^ 2) - ((D5 / 2) ^ 2))

		'B1 schauen, ob Wert aus BW in D2 größer eins

        Dim bmit1 = idx160 > 1

        ' The override comes after the table read, so 365 replaces whatever sArray(10) held.
        If bmit1 Then
            L3 = 365
		End If

		' Stays empty unless option "01" of part "05" has the signature value "0".
		Dim FARBAUSWAHL As String = ""

		Dim Farbe1, Farbe2 As Integer
		Farbe1 = idx400
		Farbe2 = idx450

		If ordercode.GetPart("05").GetOption("01").CurrentSignature.GetValue(Of String)() = "0" Then
			FARBAUSWAHL = "roh"
		End If

		VD.Add("R", R.ToString)
		VD.Add("DN", DD.ToString)
		VD.Add("D3", D3.ToString)
		VD.Add("D4", D4.ToString)
		VD.Add("D5", D5.ToString)
		VD.Add("E", E.ToString)
		VD.Add("F", F.ToString)
		VD.Add("K", K.ToString)
		VD.Add("L2", L2.ToString)
		VD.Add("L", L.ToString)
		VD.Add("L3", L3.ToString)
		VD.Add("H", H.ToString)
		' Boolean.ToString writes "True" or "False".
		VD.Add("B1", bmit1.ToString)
		VD.Add("FARBAUSWAHL", FARBAUSWAHL)
		VD.Add("FARBE1", Farbe1.ToString)
		VD.Add("FARBE2", Farbe2.ToString)
		VD.Add("VDIIND", VDIIND)

		Return VD
	End Function

#End Region
End Class
