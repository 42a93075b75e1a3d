' Lets the user edit one part of an air-water-systems order code through option controls and keeps
' the code's text in step with them. SetOptions splits the current part text into values and loads
' them into the inherited radio groups, combo boxes and check boxes. Each user change goes through
' ControlOptions_click or cmbOptions_SelectedIndexChanged into UpdateControlOptions, which applies
' enable rules and calls UpdateOrderCode to rebuild the part string from the controls and write it
' back. Confirming with OK runs the series' conflict rules in frmOptions_FormClosing, which may
' rewrite the code or keep the form open. All of these share the order code through the cached
' AWSOrderCode view, and the inherited control arrays grbOptions, ControlList, cmbOptions,
' rbtOptionsGroup2 and chkOptions.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Data
Imports DevExpress.XtraEditors.Controls
Imports Tools
Imports Tools.Interchange.OrderCode

''' <summary>
''' Works only through state inherited from frmOptions (_Ordercode, _Part, grbOptions, ControlList,
''' cmbOptions, rbtOptionsGroup2, chkOptions, lblOrdercode) and overrides its handlers for option
''' changes, help, loading and closing.
''' </summary>
Public Class frmAWSOrderCode
	Inherits CYSADEX.Productgroup.frmOptions

	''' <summary>
	''' Cached typed view of the inherited _Ordercode; only the AWSOrderCode property assigns it.
	''' </summary>
	Private _AWSOrderCode As CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsOrderCode


	''' <summary>
	''' The part passed in decides which order code part this form edits; every handler below
	''' branches on it through _Part.
	''' </summary>
	Public Sub New(ByVal nPart As Interchange.eOrderCodePart)
		MyBase.New(nPart)
		' Set after the base constructor has run, so this width replaces whatever the base form
		' chose.
		Me.Width = 440

	End Sub


	Private ReadOnly Property AWSOrderCode() As CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsOrderCode
		Get

			' Rebinds the cache when nothing is cached yet or when the text of _Ordercode no
			' longer matches the cached object, for example after the base form replaced
			' _Ordercode with a code of different text; an object with identical text keeps the
			' old reference.
			If _AWSOrderCode Is Nothing OrElse _AWSOrderCode.ToString <> _Ordercode.ToString Then

				' Both branches perform the same cast, so every series gets the same typed view;
				' DirectCast throws InvalidCastException if _Ordercode is not an
				' AirWaterSystemsOrderCode.
				Select Case _Ordercode.Serie
					Case "TDE"

						_AWSOrderCode = DirectCast(_Ordercode, CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsOrderCode)

					Case Else
						_AWSOrderCode = DirectCast(_Ordercode, CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsOrderCode)

				End Select

			End If

			Return _AWSOrderCode

		End Get

	End Property
	''' <summary>
	''' Actions on changing the selected index of the comboboxes
	''' </summary>
	Protected Overrides Sub cmbOptions_SelectedIndexChanged(ByVal Sender As Object, ByVal e As EventArgs)
		' Overrides the selected index changed event
		' raised by a user selecting a different value in the combo
		' box.

		Dim s_settingsService As CYSADEX.Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
		' Only the SOCKET part is handled. The socket text holds two dimensions joined by 'x', and
		' combos 0 and 1 restrict each other: a change in one refilters the other's item list
		' against the updated order code.
		Dim m_translator As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()

		If _Part = Interchange.eOrderCodePart.SOCKET Then
			' update order code
			UpdateOrderCode(grbOptions, _Part, Sender)

			' Read after UpdateOrderCode so it already holds the new selection; for example
			' "600x400" splits into {"600", "400"}.
			Dim oParts As String() = AWSOrderCode.Part(Interchange.eOrderCodePart.SOCKET).Split("x"c)

			' Select Case True picks the branch whose combo is the sender by reference identity.
			Select Case True
				Case DirectCast(Sender, ComboBoxEdit) Is cmbOptions(0)
					' for width
					If cmbOptions.Length > 1 AndAlso cmbOptions(1).Enabled Then
						' get restrictions first		
						Dim oRestriction As String() = (If(_ocOptions(1).Restriction, String.Empty)).Split(";"c)
						Dim oOptions As String() = (If(_ocOptions(1).Options, String.Empty)).Split(";"c)
						' Without a RestrictionPart on the option, the name of NOTDEFINED is
						' passed as the part to evaluate against.
						Dim oRestrictionPart As String = Interchange.eOrderCodePart.NOTDEFINED.ToString
						If _ocOptions(1).RestrictionPart IsNot Nothing Then oRestrictionPart = _ocOptions(1).RestrictionPart
						' get the length of restriction_part first, in case of an array with restriction parts
						Dim oNewItemsRange As String() = New String(oOptions.GetUpperBound(0)) {}
						Dim iNewIndex As Integer = 0

						Dim sRestriction As String = String.Empty
						For i As Integer = 0 To oOptions.GetUpperBound(0)
							If oRestriction.Length = oOptions.Length Then
								sRestriction = oRestriction.GetValue(i).ToString.Trim
							Else
								sRestriction = ""
							End If
							If sRestriction.Length > 0 Then
								' A non-empty restriction keeps its option only when the current
								' order code satisfies it for oRestrictionPart.
								If Ordercode.EvaluateOrdercode(sRestriction, oRestrictionPart) Then
									oNewItemsRange(iNewIndex) = oOptions.GetValue(i).ToString()
									iNewIndex += 1
								End If
							Else
								oNewItemsRange(iNewIndex) = oOptions.GetValue(i).ToString()
								iNewIndex += 1
							End If

						Next
						' Resize Array to new Size

						ReDim Preserve oNewItemsRange(iNewIndex - 1)
						' only if items are not equal, clear and add new items
						If Not ArraysAreEqual(oNewItemsRange, cmbOptions(1).Properties.Items) Then
							' BeginUpdate and EndUpdate bracket the clear and refill, so the list
							' is redrawn once.
							cmbOptions(1).Properties.Items.BeginUpdate()
							cmbOptions(1).Properties.Items.Clear()
							cmbOptions(1).Properties.Items.AddRange(oNewItemsRange)
							If oNewItemsRange.Length > 0 Then
								' When the current second dimension is no longer allowed, the
								' first allowed value replaces it in both the socket part and the
								' combo text; "600x400" with allowed {"300", "500"} becomes
								' "600x300".
								If Array.IndexOf(oNewItemsRange, oParts(1)) = -1 Then
									oParts(1) = oNewItemsRange(0)
									AWSOrderCode.Part(Interchange.eOrderCodePart.SOCKET) = String.Join("x", oParts)
									cmbOptions(1).Text = oParts(1)
								End If
							End If
							cmbOptions(1).Properties.Items.EndUpdate()
							' For range in label text
							If cmbOptions(1).Tag IsNot Nothing Then
								AdjustRangeLabel(cmbOptions(1), LblRange(1), oNewItemsRange)
							End If

							' Tells the user why the other list changed. MessageBoxWithCheckbox
							' exposes DontShowAgain, and the dialog is shown only while that is
							' false.
							Dim message As String = String.Format(m_translator.Translate("Because of the selected {0} the number of avaliable {1} has been chanced."), m_translator.Translate("total length 1"), m_translator.Translate("nominal length 1"))
							Using dialog As New CYSADEX.Core.Forms.Controls.MessageBoxWithCheckbox(message, s_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsGlobalData).ProgramTitel)
								If Not dialog.DontShowAgain Then
									dialog.ShowDialog()
								End If
							End Using
						End If
					End If

				' Mirrors the first branch with the roles swapped: a change in combo 1 refilters
				' combo 0 using the rules in _ocOptions(0).
				Case DirectCast(Sender, ComboBoxEdit) Is cmbOptions(1)
					' Height changes

					' get restrictions first		
					Dim oRestriction As String() = (If(_ocOptions(0).Restriction, String.Empty)).Split(";"c)
					Dim oOptions As String() = (If(_ocOptions(0).Options, String.Empty)).Split(";"c)
					Dim oRestrictionPart As String = Interchange.eOrderCodePart.NOTDEFINED.ToString
					If _ocOptions(0).RestrictionPart IsNot Nothing Then oRestrictionPart = _ocOptions(0).RestrictionPart
					' get the length of restriction_part first, in case of an array with restriction parts
					Dim oNewItemsRange As String() = New String(oOptions.GetUpperBound(0)) {}
					Dim iNewIndex As Integer = 0

					Dim sRestriction As String = String.Empty
					For i As Integer = 0 To oOptions.GetUpperBound(0)
						If oRestriction.Length = oOptions.Length Then
							sRestriction = oRestriction.GetValue(i).ToString.Trim
						Else
							sRestriction = ""
						End If
						If sRestriction.Length > 0 Then
							If Ordercode.EvaluateOrdercode(sRestriction, oRestrictionPart) Then
								oNewItemsRange(iNewIndex) = oOptions.GetValue(i).ToString()
								iNewIndex += 1
							End If
						Else
							oNewItemsRange(iNewIndex) = oOptions.GetValue(i).ToString()
							iNewIndex += 1
						End If

					Next
					' Resize Array to new Size

					ReDim Preserve oNewItemsRange(iNewIndex - 1)

					' only if items are not equal, clear and add new items
					If Not ArraysAreEqual(oNewItemsRange, cmbOptions(0).Properties.Items) Then
						cmbOptions(0).Properties.Items.BeginUpdate()
						cmbOptions(0).Properties.Items.Clear()
						cmbOptions(0).Properties.Items.AddRange(oNewItemsRange)
						' If the current first dimension survives the refilter, it is selected
						' again, so the reloaded combo still shows it.
						If Array.IndexOf(oNewItemsRange, oParts(0)) = -1 Then
							oParts(0) = oNewItemsRange(0)
							AWSOrderCode.Part(Interchange.eOrderCodePart.SOCKET) = String.Join("x", oParts)
							cmbOptions(0).Text = oParts(0)
						Else
							cmbOptions(0).SelectedItem = oParts(0)
						End If

						cmbOptions(0).Properties.Items.EndUpdate()
						' For range in label text
						If cmbOptions(0).Tag IsNot Nothing Then
							AdjustRangeLabel(cmbOptions(0), LblRange(0), oNewItemsRange)
						End If

						' Same notice as in the first branch, with fixed untranslated field names
						' filled in.
						Dim message As String = String.Format(m_translator.Translate("Because of the selected {0} the number of avaliable {1} has been chanced."), "heigth1", "widths")
						Using dialog As New CYSADEX.Core.Forms.Controls.MessageBoxWithCheckbox(message, s_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsGlobalData).ProgramTitel)
							If Not dialog.DontShowAgain Then
								dialog.ShowDialog()
							End If
						End Using
					End If
					' Runs on every combo 1 change, even when combo 0's list stayed the same. The
					' selected item becomes the second dimension, and the joined text is stored
					' back into the socket part.
					oParts(1) = cmbOptions(1).SelectedItem.ToString()
					AWSOrderCode.Part(Interchange.eOrderCodePart.SOCKET) = String.Join("x", oParts)

			End Select

			' Shows the full order code after the socket part was rewritten.
			lblOrdercode.Text = AWSOrderCode.ToString()
		Else
			' do nothing
		End If
	End Sub

	''' <summary>
	''' Radio groups and check boxes take the same path as a combo change outside the socket case,
	''' through UpdateControlOptions.
	''' </summary>
	Protected Overrides Sub ControlOptions_click(ByVal Sender As Object, ByVal e As EventArgs)
		' all normal options
		UpdateControlOptions(Sender)
	End Sub

	''' <summary>
	''' Empty override, so clicking help does nothing in this form.
	''' </summary>
	Protected Overrides Sub pbtHelp_Click(Sender As Object, e As EventArgs)
	End Sub

	''' <summary>
	''' Loads the current part into the controls in three stages. First the part text is split with
	''' the separator used by that part. Then the pieces are arranged into oJoinOptions by series.
	''' Finally they are pushed into the controls by series, and UpdateControlOptions normalises
	''' everything.
	''' </summary>
	Protected Overrides Sub SetOptions()
		' split codepart into options

		Dim oSplitOptions As String() = Nothing
		Dim oJoinOptions As String()

		Select Case _Part
			Case Interchange.eOrderCodePart.NOTDEFINED
				' NOTDEFINED text is padded with seven "-0" fields so later fixed indexes exist
				' even when the stored code has fewer options. Element 0 is treated as the part
				' code and skipped when joining.
				If AWSOrderCode.Serie = "DID-R" And AWSOrderCode.Query("Q") = False Then

					' The "-R-" prefix makes element 0 empty and element 1 "R", so R becomes the
					' first option. "-R-" plus "X-Y" splits into "", "R", "X", "Y", "0", and so
					' on.
					oSplitOptions = String.Concat("-R-", AWSOrderCode.Part(_Part), "-0-0-0-0-0-0-0").Split("-"c)

				ElseIf AWSOrderCode.Serie = "PKV" And AWSOrderCode.Query("R") = False Then

					oSplitOptions = String.Concat(AWSOrderCode.Part(_Part), "-0-0-0-0-0-0-0").Split("-"c)

				ElseIf AWSOrderCode.Serie = "DID-E" Then
					oSplitOptions = String.Concat(AWSOrderCode.Part(_Part), "-0-0-0-0-0-0-0").Split("-"c)
				ElseIf AWSOrderCode.Serie = "DID312" Then
					' For these series, every occurrence of the MakerCountry text is removed from
					' the part before splitting.
					oSplitOptions = String.Concat(AWSOrderCode.Part(_Part).Replace(AWSOrderCode.MakerCountry, ""), "-0-0-0-0-0-0-0").Split("-"c)
				ElseIf AWSOrderCode.Serie = "DID632" Then
					oSplitOptions = String.Concat(AWSOrderCode.Part(_Part).Replace(AWSOrderCode.MakerCountry, ""), "-0-0-0-0-0-0-0").Split("-"c)
				ElseIf AWSOrderCode.Serie = "DID604" Then
					oSplitOptions = String.Concat(AWSOrderCode.Part(_Part).Replace(AWSOrderCode.MakerCountry, ""), "-0-0-0-0-0-0-0").Split("-"c)
				ElseIf AWSOrderCode.Serie = "DID612" Then
					oSplitOptions = String.Concat(AWSOrderCode.Part(_Part).Replace(AWSOrderCode.MakerCountry, ""), "-0-0-0-0-0-0-0").Split("-"c)

				Else
					oSplitOptions = String.Concat(AWSOrderCode.Part(_Part), "-0-0-0-0-0-0-0").Split("-"c)

				End If
			Case Interchange.eOrderCodePart.SOCKET
				Select Case AWSOrderCode.Serie
					Case "DID604", "*AKV"
						' These two series values separate socket values with '|'; all other
						' series use 'x'.
						oSplitOptions = AWSOrderCode.Part(_Part).Split("|"c)
					Case Else
						oSplitOptions = AWSOrderCode.Part(_Part).Split("x"c)
				End Select
			Case Interchange.eOrderCodePart.INFO
				' INFO is padded with three "-0" fields so the four slots read below always exist.
				oSplitOptions = String.Concat(AWSOrderCode.Part(_Part), "-0-0-0").Split("-"c)
			Case Else
				oSplitOptions = AWSOrderCode.Part(_Part).Split("-"c)
		End Select

		' define arrays
		Select Case _Part
			Case Interchange.eOrderCodePart.NOTDEFINED
				' One slot fewer than split elements. The loop starts at element 1 and stops
				' before the last split element, so the final padding "0" is never read.
				ReDim oJoinOptions(oSplitOptions.GetUpperBound(0) - 1)
				' start joining array from Option 1 on ; 0 = partcode
				Dim ijoinindex As Integer = 0
				Dim i As Integer = 1

				' The bound check runs once per split field, before that field is spread into
				' slots.
				Do While (i < oSplitOptions.GetUpperBound(0)) And (ijoinindex <= oJoinOptions.GetUpperBound(0))
					Select Case AWSOrderCode.Serie
						Case "IDH"
							oJoinOptions(ijoinindex) = oSplitOptions(i)
							ijoinindex += 1
						Case "QLI"
							' For QLI, the third option field fills two slots, its first two
							' characters and the rest; "ABCD" becomes "AB" and "CD". Substring
							' requires that field to have at least two characters.
							If ijoinindex = 2 Then
								oJoinOptions(2) = oSplitOptions(i).Substring(0, 2)
								oJoinOptions(3) = oSplitOptions(i).Substring(2)
								ijoinindex = 4
							Else
								oJoinOptions(ijoinindex) = oSplitOptions(i)
								ijoinindex += 1
							End If

						Case "DID312", "DID632", "DID604", "DID612", "BID"
							oJoinOptions(ijoinindex) = oSplitOptions(i)
							ijoinindex += 1

						Case "DID-E"
							oJoinOptions(ijoinindex) = oSplitOptions(i)
							ijoinindex += 1

						Case Else
							' The default layout spreads each character of a field into its own
							' slot, so the field "AB1" fills three slots "A", "B", "1".
							For Each c As Char In oSplitOptions(i)
								oJoinOptions(ijoinindex) = c
								ijoinindex += 1
							Next
					End Select
					i += 1
				Loop
			Case Interchange.eOrderCodePart.INFO
				' INFO and the remaining parts copy the split elements one to one before any
				' series-specific changes.
				ReDim oJoinOptions(oSplitOptions.GetUpperBound(0))
				Array.Copy(oSplitOptions, 0, oJoinOptions, 0, oJoinOptions.GetUpperBound(0) + 1)
				' Temp fix ; Direkt filling older ordercodes that are not converted
				If oSplitOptions(1).Length = 4 Then
					oJoinOptions(0) = oSplitOptions(0)
					oJoinOptions(1) = oSplitOptions(1).Substring(0, 2)
					oJoinOptions(2) = oSplitOptions(1).Substring(2)
					oJoinOptions(3) = oSplitOptions(2)
				End If
			Case Else
				ReDim oJoinOptions(oSplitOptions.GetUpperBound(0))
				Array.Copy(oSplitOptions, 0, oJoinOptions, 0, oJoinOptions.GetUpperBound(0) + 1)
		End Select

		' Third stage: each slot is pushed into its control. Combo items carry their code in
		' parentheses, so a value is matched by looking for "(value)" in the item text.
		Select Case _Part
			Case Interchange.eOrderCodePart.NOTDEFINED
				Select Case AWSOrderCode.Serie
					Case "IDH"
						rbtOptionsGroup2(0).EditValue = CStr(oJoinOptions(0))
						rbtOptionsGroup2(1).EditValue = CStr(oJoinOptions(1))
						rbtOptionsGroup2(2).EditValue = CStr(oJoinOptions(2))
					Case "DID-E"
						For x As Integer = 0 To 3
							rbtOptionsGroup2(x).EditValue = CStr(oJoinOptions(x))
						Next
						chkOptions(0).Checked = (CStr(oJoinOptions(4)) = "E")  'this checkbox represents the EasyToMount option

					' Slots 0, 4, 6 and 7 go to the radio groups, and slots 1 to 3 to the three
					' combos. Slot 4 also feeds the check box, which is ticked when slot 4 or slot
					' 5 is "A".
					Case "DID300B", "DID600B-L"
						rbtOptionsGroup2(0).EditValue = CStr(oJoinOptions(0))
						rbtOptionsGroup2(1).EditValue = CStr(oJoinOptions(4))
						rbtOptionsGroup2(2).EditValue = CStr(oJoinOptions(6))
						rbtOptionsGroup2(3).EditValue = CStr(oJoinOptions(7))

						Dim oItem As String
						For Each oItem In cmbOptions(0).Properties.Items    ' (Ex.1000Hz)...(18000Hz)
							If oItem.Contains(String.Format("({0})", CStr(oJoinOptions(1)))) Then
								cmbOptions(0).SelectedItem = oItem
								Exit For
							End If
						Next

						For Each oItem In cmbOptions(1).Properties.Items    ' (Ex.RL)...(BL)
							If oItem.Contains(String.Format("({0})", CStr(oJoinOptions(2)))) Then
								cmbOptions(1).SelectedItem = oItem
								Exit For
							End If
						Next

						For Each oItem In cmbOptions(2).Properties.Items    ' (Ex.0)...(F)
							If oItem.Contains(String.Format("({0})", CStr(oJoinOptions(3)))) Then
								cmbOptions(2).SelectedItem = oItem
								Exit For
							End If
						Next
						chkOptions(0).Checked = (CStr(oJoinOptions(5)) = "A") Or (CStr(oJoinOptions(4)) = "A")  'this checkbox represents the Left/Right opening valve

					Case "DID604"
						For x As Integer = 0 To 4
							rbtOptionsGroup2(x).EditValue = CStr(oJoinOptions(x))
						Next

					Case "PKV"

						' PKV values are found by presence anywhere in the slots, not by position,
						' because the PKV text has two layouts, with and without R (see the PKV
						' branch of UpdateOrderCode). Group 3 is set only when R is present, and
						' it falls back to "E".
						rbtOptionsGroup2(0).EditValue = If(oJoinOptions.Contains("R"), "R", "")
						rbtOptionsGroup2(1).EditValue = If(oJoinOptions.Contains("L"), "L", "0")
						If oJoinOptions.Contains("B") Then rbtOptionsGroup2(2).EditValue = "B"	'Connection Pipe = Bronce
						If oJoinOptions.Contains("G") Then rbtOptionsGroup2(2).EditValue = "G"   'Connection Pipe = Galvanised
						If oJoinOptions.Contains("R") Then
							If oJoinOptions.Contains("E") Then
								rbtOptionsGroup2(3).EditValue = "E"   ' Regulator = RVP-E
							ElseIf oJoinOptions.Contains("H") Then
								rbtOptionsGroup2(3).EditValue = "H"   ' Regulator = RVP-H
							Else
								rbtOptionsGroup2(3).EditValue = "E"
							End If
						End If

					Case "TDE"
						rbtOptionsGroup2(0).EditValue = CStr(oJoinOptions(0))

						' Tries an exact item match first; IndexOf returns -1 and clears the
						' selection when there is none. The parenthesised match below then
						' overrides it.
						cmbOptions(0).SelectedIndex = cmbOptions(0).Properties.Items.IndexOf(CStr(oJoinOptions(2)))
						For Each I As String In cmbOptions(0).Properties.Items
							If I.Contains(String.Format("({0})", oJoinOptions(2))) Then
								cmbOptions(0).SelectedItem = I
								Exit For
							End If
						Next

					Case "DID612"
						rbtOptionsGroup2(0).EditValue = CStr(oJoinOptions(0))
						' DID612 maps slot 0 and slot 2 to radio groups, and slots 1 and 5 to
						' combos 0 and 1.
						For Each I As String In cmbOptions(0).Properties.Items
							If I.Contains(String.Format("({0})", oJoinOptions(1))) Then
								cmbOptions(0).SelectedItem = I
								Exit For
							End If
						Next

						rbtOptionsGroup2(1).EditValue = CStr(oJoinOptions(2))						 ' Modell

						For Each I As String In cmbOptions(1).Properties.Items
							If I.Contains(String.Format("({0})", oJoinOptions(5))) Then        ' Coil
								cmbOptions(1).SelectedItem = I
								Exit For
							End If
						Next
					Case "AKV"
						' AKV expects one slot per radio group, in order, with at least as many
						' slots as there are groups.
						For x As Integer = 0 To rbtOptionsGroup2.GetUpperBound(0)
							rbtOptionsGroup2(x).EditValue = CStr(oJoinOptions(x))
						Next
					Case "DID312", "DID632"
						For Each I As String In cmbOptions(0).Properties.Items
							If I.Contains(String.Format("({0})", oJoinOptions(0))) Then
								cmbOptions(0).SelectedItem = I
								Exit For
							End If
						Next

						rbtOptionsGroup2(0).EditValue = CStr(oJoinOptions(1))

						For Each I As String In cmbOptions(1).Properties.Items
							' Combo 1 is matched without parentheses, so the first item containing
							' the value anywhere in its text is selected.
							If I.Contains(String.Format("{0}", oJoinOptions(2))) Then
								cmbOptions(1).SelectedItem = I
								Exit For
							End If
						Next

						For Each I As String In cmbOptions(2).Properties.Items
							If I.Contains(String.Format("({0})", oJoinOptions(3))) Then
								cmbOptions(2).SelectedItem = I
								Exit For
							End If
						Next

						rbtOptionsGroup2(1).EditValue = CStr(oJoinOptions(4))

						' For DID312, a "0" in slot 4 is shown as no selection in radio group 1.
						If (CStr(oJoinOptions(4)) = "0") And (AWSOrderCode.Serie = "DID312") Then
							rbtOptionsGroup2(1).EditValue = String.Empty
						End If

						'Bei DID312 wird bei Kodierstellen 4 eine 0 oder frei übergeben , je nachdem ob A1 ausgewählt wurde.
						'Bei Kodestelle 4 wurde in der Version vor 2.17 die Material angegeben , bei 2.18 und höher , wird die Dämmung angegeben.
						'Bei der Konvertierung eines Ordercodes , muss also bei DID 312 Pruefungen dies berücksichtigt werden.

						Dim cmbposition As Integer
						If ((CStr(oJoinOptions(4)) = "0") Or (CStr(oJoinOptions(4)) = String.Empty)) And (AWSOrderCode.Serie = "DID312") Then
							'Wenn eine 0 oder leer  übergeben ist , dann ist A1 nicht ausgewählt worden. Elso ist die Dämmung entweder auf 0 , also (Mineralwolle) oder frei.
							'Die Dämmung ist dann das Letze Element
							cmbposition = 4
						Else
							'Sonst ist A1 ausgewählt worden und die Dämmung ist das letze Element.
							cmbposition = 5
						End If
						' The slot chosen just above decides which value selects the combo 3 item.
						For Each I As String In cmbOptions(3).Properties.Items
							If I.Contains(String.Format("({0})", oJoinOptions(cmbposition))) Then
								cmbOptions(3).SelectedItem = I
								Exit For
							End If
						Next
					Case "BID"
						rbtOptionsGroup2(0).EditValue = CStr(oJoinOptions(0))
						rbtOptionsGroup2(1).EditValue = CStr(oJoinOptions(2))		' Modell
						rbtOptionsGroup2(2).EditValue = CStr(oJoinOptions(3))						' TRA-Unit

						For Each I As String In cmbOptions(0).Properties.Items
							' The BID model combo is also matched by plain substring, without
							' parentheses.
							If I.Contains(String.Format("{0}", oJoinOptions(1))) Then
								cmbOptions(0).SelectedItem = I
								Exit For
							End If
						Next

					Case Else
						' change all Option groups 2 - 5 
						For i As Integer = 0 To Me.grbOptions.Count - 1
							For Each ctlChild As Control In Me.grbOptions(i).Controls
								Select Case TypeName(ctlChild)
									Case "RadioGroup"

										DirectCast(ctlChild, RadioGroup).EditValue = CStr(oJoinOptions(i))

									Case "RadioButton"
										Dim ChkB As RadioButton = CType(ctlChild, RadioButton)
										ChkB.Checked = ChkB.Text.EndsWith("(" & oJoinOptions(i) & ")")

									Case "CheckBox"
										Dim ChkB As CheckBox = CType(ctlChild, CheckBox)
										ChkB.Checked = ChkB.Text.EndsWith("(-" & oJoinOptions(i) & ")")

									Case "ComboBoxEdit"
										Dim cmbc As ComboBoxEdit = CType(ctlChild, ComboBoxEdit)
										If cmbc.Properties.Items.Contains(oJoinOptions(i)) Then
											cmbc.SelectedItem = oJoinOptions(i)
										Else
											For index As Integer = 0 To cmbc.Properties.Items.Count - 1
												' Fallback when no item equals the value: the first
												' item whose text contains "(value)" is selected.
												If cmbc.Properties.Items(index).ToString().Contains("(%1)".Replace("%1", oJoinOptions(i))) Then
													cmbc.SelectedIndex = index
													Exit For
												End If
											Next
										End If

									Case Else
										' do nothing
								End Select
							Next
						Next

				End Select

			Case Else
				' Parts other than NOTDEFINED use the same slot-per-group mapping, without
				' per-series handling.
				For i As Integer = 0 To Me.grbOptions.Count - 1
					For Each ctlChild As Control In Me.grbOptions(i).Controls
						Select Case TypeName(ctlChild)
							Case "RadioGroup"
								Dim rGroup As RadioGroup = DirectCast(ctlChild, RadioGroup)
								rGroup.EditValue = CStr(oJoinOptions(i))
								Dim iItemIndex As Integer = rGroup.Properties.Items.GetItemIndexByValue(oJoinOptions(i))
								' If the matching radio item is disabled, the selection moves to
								' the next item; a value at disabled index 2 selects index 3.
								If iItemIndex > -1 AndAlso Not rGroup.Properties.Items(iItemIndex).Enabled Then
									rGroup.SelectedIndex = iItemIndex + 1
								End If

							Case "RadioButton"
								Dim rbtB As RadioButton = CType(ctlChild, RadioButton)
								' A radio button is checked only while it is enabled, so a
								' disabled option never becomes the loaded choice.
								rbtB.Checked = rbtB.Enabled And rbtB.Text.EndsWith("(" & oJoinOptions(i) & ")")

							Case "ComboBoxEdit"
								Dim cmbc As ComboBoxEdit = CType(ctlChild, ComboBoxEdit)
								If cmbc.Properties.Items.Contains(oJoinOptions(i)) Then
									cmbc.SelectedItem = oJoinOptions(i)
								Else
									' A value not in the list is still shown by putting it in the
									' combo text, so free values survive loading.
									cmbc.Text = oJoinOptions(i)
								End If

							Case Else
								' do nothing
						End Select
					Next
				Next

		End Select

		' Update Status
		UpdateControlOptions(Nothing)

		' By now UpdateControlOptions(Nothing) has applied the enable rules and rewritten the part
		' from the controls, so the label shows the normalised code.
		lblOrdercode.Text = AWSOrderCode.ToString(Interchange.eFormatOptions.AddIndexNumber)

	End Sub

	Protected Overrides Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
		' Runs only when the dialog closes with OK. Every rule for the series whose Control is
		' "MSB" is checked. When its RuleOption holds and a bad value is present in the LookPart,
		' the user is asked to replace it with the good value. OK rewrites the code and moves on
		' to the next rule; Cancel sets e.Cancel so the form stays open.
		Dim bDone = True
		Dim m_translator As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()

		If Me.DialogResult = DialogResult.OK Then
			Dim sRuleOption As String
			Dim sTitle As String
			Dim oMessage(2) As String
			Dim sRuleOptionText As String
			Dim sRulesBadGoodText As String
			Dim eOrdercodePart As Interchange.eOrderCodePart
			Dim iIndex As Integer
			Dim sBadValue As String = String.Empty
			Dim sGoodValue As String = String.Empty
			Dim sRuleMessageBad As String = String.Empty
			Dim sRuleMessageGood As String = String.Empty

			' Placeholders: {0} rule option, {1} its text, {2} rule title, {3} bad value, {4} good
			' value, {5} and {6} the bad and good descriptions. The second template is used when
			' RuleOption starts with '!'.
			oMessage(0) = m_translator.Translate("The current selection '{0}' ({1}) results in a '{2} conflict'. By clicking OK the {2} '{3}' ({5}) will be changed to '{4}' ({6}) to resolve the conflict.")
			oMessage(1) = m_translator.Translate("Removing the selection '{0}' ({1}) results in a '{2} conflict'. By clicking OK the {2} '{3}' ({5}) will be changed to '{4}' ({6}) to resolve the conflict.")
			Dim sRulePart As String
			Dim sLookPart As String
			Dim oRules = Tools.Zalnero.GetRules(AWSOrderCode.Serie).ToArray()
			Do
				bDone = True
				' does conflict rules exist?
				If oRules IsNot Nothing Then

					For i As Integer = 0 To oRules.GetUpperBound(0)
						Dim sControl = oRules(i).Control
						Select Case sControl
							Case "MSB"
								' any conflict rule

								' get Options ( RuleOption, RuleOptionText )
								sTitle = If(oRules(i).Titel, String.Empty)
								sRuleOption = If(oRules(i).RuleOption, String.Empty)
								sRuleOptionText = If(oRules(i).RuleOptionText, String.Empty)
								sRulesBadGoodText = If(oRules(i).RulesBadGoodText, String.Empty)
								sRulePart = If(oRules(i).RulePart, String.Empty)
								sLookPart = If(oRules(i).LookPart, String.Empty)
								' LookPart is either a part name or "PART:index". "SOCKET:1"
								' targets the second socket dimension; without a colon the index
								' is -1 and the whole part is queried.
								If sLookPart.Contains(":") Then
									eOrdercodePart = Tools.OrderCode.OrdercodeHelper.StringToOrderCodePart(sLookPart.Split(":"c)(0))
									iIndex = CInt(sLookPart.Split(":"c)(1))
								Else
									eOrdercodePart = Tools.OrderCode.OrdercodeHelper.StringToOrderCodePart(sLookPart)
									iIndex = -1
								End If
								' A rule applies only when its RuleOption evaluates true for
								' RulePart on the current order code.
								If AWSOrderCode.EvaluateOrdercode(sRuleOption, sRulePart) Then
									sBadValue = If(oRules(i).BadValue, String.Empty)
									sGoodValue = If(oRules(i).GoodValue, String.Empty)
									' A good value of "?" is filled with the character
									' GetCharacter returns for the socket part, and the same
									' character replaces "?" in the bad value; the next block does
									' the reverse for a bad value of "?".
									If sGoodValue = "?" Then
										sGoodValue = CStr(GetCharacter(Ordercode.Part(Interchange.eOrderCodePart.SOCKET), sBadValue, sGoodValue(0)))
										sBadValue = sBadValue.Replace("?", sGoodValue)
									End If
									If sBadValue = "?" Then
										sBadValue = CStr(GetCharacter(Ordercode.Part(Interchange.eOrderCodePart.SOCKET), sBadValue, sBadValue(0)))
										sGoodValue = sGoodValue.Replace("?", sBadValue)
									End If
									Dim bBadValueFound = False
									Dim oBadValues As String() = sBadValue.Split(";"c)
									For j As Integer = 0 To oBadValues.GetUpperBound(0)
										' With an index, only the SOCKET part is checked, by
										' comparing the dimension at iIndex with sBadValue.
										' Without one, each ';'-separated bad value is queried,
										' and the first match becomes sBadValue.
										If iIndex > -1 Then
											If eOrdercodePart = Interchange.eOrderCodePart.SOCKET Then
												Dim oParts() As String = AWSOrderCode.Part(Interchange.eOrderCodePart.SOCKET).Split("x"c)
												bBadValueFound = (oParts(iIndex) = sBadValue)
											End If

										Else
											If AWSOrderCode.Query(oBadValues.GetValue(j).ToString(), eOrdercodePart) Then
												sBadValue = oBadValues.GetValue(j).ToString()
												bBadValueFound = True
												Exit For
											End If
										End If


									Next
									If bBadValueFound Then
										If sRulesBadGoodText.Length > 0 Then
											' RulesBadGoodText is a "bad;good" pair, so a
											' non-empty value must have both fields.
											sRuleMessageBad = sRulesBadGoodText.Split(";"c).GetValue(0).ToString()
											sRuleMessageGood = sRulesBadGoodText.Split(";"c).GetValue(1).ToString()
										Else
											sRuleMessageBad = ""
											sRuleMessageGood = ""
										End If
										Dim s = sRuleOption
										' A leading '!' selects the removal message and is trimmed
										' off; only the text before ':' is shown as the option
										' name.
										If sRuleOption(0) = "!"c Then
											oMessage(2) = String.Format(oMessage(1), m_translator.Translate(s.TrimStart("!"c).Split(":"c)(0)), m_translator.Translate(sRuleOptionText), m_translator.Translate(sTitle), m_translator.Translate(sBadValue), m_translator.Translate(sGoodValue), m_translator.Translate(sRuleMessageBad), m_translator.Translate(sRuleMessageGood))
										Else
											oMessage(2) = String.Format(oMessage(0), m_translator.Translate(s.Split(":"c)(0)), m_translator.Translate(sRuleOptionText), m_translator.Translate(sTitle), m_translator.Translate(sBadValue), m_translator.Translate(sGoodValue), m_translator.Translate(sRuleMessageBad), m_translator.Translate(sRuleMessageGood))
										End If
										' If the formatted text contains "a" followed by a space
										' and a vowel anywhere, the translated "results in a" is
										' replaced with "results in an".
										If oMessage(2).IndexOf("a a") > -1 OrElse oMessage(2).IndexOf("a e") > -1 OrElse oMessage(2).IndexOf("a i") > -1 OrElse oMessage(2).IndexOf("a o") > -1 OrElse oMessage(2).IndexOf("a u") > -1 Then
											oMessage(2) = oMessage(2).Replace(m_translator.Translate("results in a"), m_translator.Translate("results in an"))
										End If
										' Removes traces of blank inputs: empty parentheses, empty
										' quoted values and the double spaces they leave behind.
										oMessage(2) = oMessage(2).Replace("()", "").Replace("'' ", "").Replace("  ", " ")

										Select Case XtraMessageBox.Show(oMessage(2), m_translator.Translate(sTitle), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
											Case DialogResult.OK
												' set new value
												Select Case eOrdercodePart

													' For NOTDEFINED, "A?" targets field 5 and "S?",
													' "L?", "R?" and "M?" target field 4, keeping
													' everything after the first character. With good
													' value "L", field "S1" becomes "L1". A good value
													' starting with "S" truncates the array after the
													' changed field.
													Case Interchange.eOrderCodePart.NOTDEFINED
														Dim oParts() As String = AWSOrderCode.Part(eOrdercodePart).Split("-"c)
														Dim oNewParts(oParts.GetUpperBound(0)) As String
														Array.Copy(oParts, oNewParts, oNewParts.GetUpperBound(0) + 1)

														If sBadValue = "A?" Then
															If oParts(5).StartsWith(sBadValue.TrimEnd("?"c)) Then
																oNewParts(5) = sGoodValue & oParts(5).Substring(1)    'e.g.: A1 -> A2
															End If

														ElseIf (sBadValue = "S?") OrElse (sBadValue = "L?") OrElse (sBadValue = "R?") OrElse (sBadValue = "M?") Then
															If oParts(4).StartsWith(sBadValue.TrimEnd("?"c)) Then
																oNewParts(4) = sGoodValue & oParts(4).Substring(1)    'e.g.: S1 -> S2
																If sGoodValue.StartsWith("S") Then
																	ReDim Preserve oNewParts(4)
																End If

															End If
														Else
															' Other bad values are replaced as a prefix in any
															' field from 1 on. An empty good value blanks the
															' field, and the join below closes the gap: "X-AB-C"
															' with bad "AB" and good "" becomes "X--C", then
															' "X-C".
															For k As Integer = 1 To oParts.GetUpperBound(0)
																If oParts(k).StartsWith(sBadValue) Then
																	If sGoodValue.Length > 0 Then
																		oNewParts(k) = sGoodValue & oParts(k).Substring(sBadValue.Length)
																		If sGoodValue.StartsWith("S") Then
																			ReDim Preserve oNewParts(k)
																		End If
																	Else
																		oNewParts(k) = Nothing
																	End If
																End If
															Next
														End If
														' close gap in array
														AWSOrderCode.Part(Interchange.eOrderCodePart.NOTDEFINED) = String.Join("-", oNewParts).Replace("--", "-").TrimEnd("-"c)
													' With an index, the good value replaces that
													' dimension. A '!' bad value writes the good value
													' at the count of its 'x' pieces minus one, so
													' "!100x200" writes index 1. Otherwise the good
													' value replaces the dimension equal to the bad
													' value.
													Case Interchange.eOrderCodePart.SOCKET
														Dim oParts() As String = AWSOrderCode.Part(eOrdercodePart).Split("x"c)
														Dim oNewParts(oParts.GetUpperBound(0)) As String
														Array.Copy(oParts, oNewParts, oNewParts.GetUpperBound(0) + 1)
														If iIndex > -1 Then
															' LookPart is written as Enumerationname plus :Position, the width/height will be inserted in the right part
															oNewParts(iIndex) = sGoodValue
														ElseIf sBadValue.StartsWith("!") Then
															' This is a single value
															' Handle to replace the last field !
															Dim newIndex As Integer = sBadValue.Split("x"c).Length - 1
															oNewParts(newIndex) = sGoodValue
														Else
															Dim iIndex2 As Integer = Array.IndexOf(oParts, sBadValue)
															oNewParts(iIndex2) = sGoodValue
														End If

														AWSOrderCode.Part(Interchange.eOrderCodePart.SOCKET) = String.Join("x", oNewParts)

													Case Else
														' For any other part, the good value replaces the
														' whole part text.
														AWSOrderCode.Part(eOrdercodePart) = sGoodValue

												End Select
												' Refreshing here means later rules are evaluated
												' against the already changed order code.
												lblOrdercode.Text = AWSOrderCode.ToString()
												' do next rule
												Continue For
											Case DialogResult.Cancel

											Case Else
												' do next the rule
												Continue For

										End Select
										' Reached only on Cancel. The form stays open, and the For
										' loop still goes on to the remaining rules, which may
										' prompt again.
										e.Cancel = True
									End If
								End If

						End Select

					Next
				End If
				' handle exit point of loop (if break or by end until check)
			Loop Until bDone
		End If
	End Sub

	''' <summary>
	''' Runs after every option change and after loading. The series-specific enable states are set
	''' before the code is rebuilt. UpdateOrderCode is called again after each step that may change
	''' controls, so the rule evaluations that follow read the current order code.
	''' </summary>
	Private Sub UpdateControlOptions(ByVal Sender As Object)
		'fix for PKV
		' we have to a check if part Options 4 can be enabled or disabled
		If (Me.rbtOptionsGroup2 IsNot Nothing) AndAlso (Me.rbtOptionsGroup2.GetLength(0) >= 4) AndAlso (String.Compare(_Ordercode.Serie, "PKV", True) = 0) Then
			' For PKV, group 3 and its first two items are usable only while group 0 holds "R".
			' Enabling it with no value defaults it to "E".
			Dim bGroup4Enabled As Boolean = (CStr(rbtOptionsGroup2(0).EditValue) = "R")
			rbtOptionsGroup2(3).Enabled = bGroup4Enabled
			rbtOptionsGroup2(3).Properties.Items(0).Enabled = bGroup4Enabled
			rbtOptionsGroup2(3).Properties.Items(1).Enabled = bGroup4Enabled
			If bGroup4Enabled AndAlso (CStr(rbtOptionsGroup2(3).EditValue) = "") Then
				rbtOptionsGroup2(3).EditValue = "E"
			End If
		End If

		If (String.Compare(_Ordercode.Serie, "DID312", True) = 0) AndAlso (_Part = Interchange.eOrderCodePart.NOTDEFINED) Then
			' For DID312, group 1 items 1 and 2 are enabled only while combo 2 shows an "(LL)" or
			' "(RR)" item; otherwise the group value is cleared.
			Dim bLLOrRRSelected As Boolean = (cmbOptions(2).EditValue IsNot Nothing) AndAlso ((cmbOptions(2).EditValue.ToString().Contains("(LL)") OrElse (cmbOptions(2).EditValue.ToString().Contains("(RR)"))))
			If Not bLLOrRRSelected Then
				rbtOptionsGroup2(1).EditValue = String.Empty
			End If
			rbtOptionsGroup2(1).Properties.Items(1).Enabled = bLLOrRRSelected
			rbtOptionsGroup2(1).Properties.Items(2).Enabled = bLLOrRRSelected
		End If

		UpdateOrderCode(grbOptions, _Part, Sender)

		' DID600B-L and DID300B get both the general enable rules and the special-part adjustments
		' later on; BID gets only the general rules.
		Dim EnableFlag As Boolean = (String.Compare(_Ordercode.Serie, "DID600B-L", True) = 0) OrElse (String.Compare(_Ordercode.Serie, "DID300B", True) = 0)
		If EnableFlag Then
			EnableDisableControls(Sender)
		End If

		' BID enable disable options
		If String.Compare(_Ordercode.Serie, "BID", True) = 0 Then
			EnableDisableControls(Sender)
		End If
		If TypeOf Sender Is ComboBoxEdit Then

			' After a combo change, the next group must not keep a checked radio button that has
			' become disabled. The first enabled button in that group is checked instead, and the
			' code is rebuilt.
			Dim cIndex As Integer = Array.IndexOf(Me.grbOptions, CType(Sender, ComboBoxEdit).Parent)
			If cIndex < Me.grbOptions.GetUpperBound(0) Then
				Dim rButtons = From rbChild In Me.grbOptions(cIndex + 1).Controls.OfType(Of RadioButton)()

				If rButtons.Any(Function(rb) rb.Checked AndAlso Not rb.Enabled) Then
					For Each rb In rButtons
						If rb.Enabled Then
							rb.Checked = True
							UpdateOrderCode(grbOptions, _Part, rb)
							Exit For
						End If
					Next
				End If
			End If
		End If

		' One rebuild per radio item. UpdateOrderCode does not read its sender, so each call
		' rebuilds the whole part from all controls.
		For Each grb In grbOptions
			Dim rGroup = From rGroupChild In grb.Controls.OfType(Of RadioGroup)()
			For Each rG In rGroup
				For Each objItem In rG.Properties.Items
					UpdateOrderCode(grbOptions, _Part, objItem)
				Next
			Next
		Next

		If EnableFlag Then
			EnableDisableControlsForSpecialParts(Sender)
		End If
		' Final rebuild, so the special-part adjustments made just before are included in the part
		' text.
		UpdateOrderCode(grbOptions, _Part, Sender)

		lblOrdercode.Text = AWSOrderCode.ToString(Interchange.eFormatOptions.AddIndexNumber, False)


	End Sub


	''' <summary>
	''' Enable and disable control rules
	''' </summary>
	Protected Sub EnableDisableControls(ByVal Sender As Object)
		' check the options list to see wether any options should be disabled

		Dim sControlOption As String
		' Each control's enable state comes from a rule evaluated against the current order code.
		' Whenever a state flips, the code is rebuilt at once, so later controls in ControlList
		' are evaluated against the updated code.
		For Each ctlChild As Control In ControlList
			Select Case True
				Case TypeOf ctlChild Is RadioGroup

					Dim rgCurrent As RadioGroup = DirectCast(ctlChild, RadioGroup)
					If rgCurrent.SelectedIndex > -1 Then
						' A radio group's Tag names the order code part its rules are evaluated
						' against; groups with an empty Tag or no selection are left alone.
						Dim s = ctlChild.Tag.ToString()
						If s.Length <> 0 Then
							' Tag contains parent tags

							For Each item As RadioGroupItem In rgCurrent.Properties.Items
								' Each item's OptionsBag entry is "code;rule"; the rule in the
								' second field decides whether the item is enabled, and an empty
								' rule leaves it unchanged.
								sControlOption = CType(OptionsBag, Dictionary(Of Object, String))(item).Split(";"c).GetValue(1).ToString().Trim()
								If sControlOption.Length > 0 Then
									Dim bWasEnabled = item.Enabled
									item.Enabled = AWSOrderCode.EvaluateOrdercode(sControlOption, s)
									If bWasEnabled Xor item.Enabled Then
										' force change
										UpdateOrderCode(grbOptions, _Part, Sender)
									End If
								End If
							Next

							' if a rule is no longer valid disable it
							If rgCurrent.SelectedIndex > 0 Then
								' A selection whose item became disabled falls back to index 0.
								' Index 0 itself is never reset.
								If Not rgCurrent.Properties.Items(rgCurrent.SelectedIndex).Enabled Then
									rgCurrent.SelectedIndex = 0
								End If
							End If
						End If
					End If
				Case (TypeOf ctlChild Is CheckBox)
					' Check boxes take their part name from the parent's Tag and their rule from
					' the second ';' field of their own Tag; a disabled box is also unchecked, so
					' it drops out of the code.
					Dim s = ctlChild.Parent.Tag.ToString()
					sControlOption = ctlChild.Tag.ToString().Split(";"c).GetValue(1).ToString().Trim()
					If sControlOption.Length > 0 Then
						Dim chkBox As CheckBox = DirectCast(ctlChild, CheckBox)
						Dim bWasEnabled = chkBox.Enabled
						chkBox.Enabled = AWSOrderCode.EvaluateOrdercode(sControlOption, s)
						If Not chkBox.Enabled Then
							chkBox.Checked = False
						End If
						If bWasEnabled Xor chkBox.Enabled Then
							' force change
							UpdateOrderCode(grbOptions, _Part, Sender)
						End If
					End If
				' Same rule handling for the CheckEdit editor as for the standard CheckBox above.
				Case (TypeOf ctlChild Is CheckEdit)
					Dim s = ctlChild.Parent.Tag.ToString()
					sControlOption = ctlChild.Tag.ToString().Split(";"c).GetValue(1).ToString().Trim()
					If sControlOption.Length > 0 Then
						Dim chkBox As CheckEdit = DirectCast(ctlChild, CheckEdit)
						Dim bWasEnabled = chkBox.Enabled
						chkBox.Enabled = AWSOrderCode.EvaluateOrdercode(sControlOption, s)
						If Not chkBox.Enabled Then
							chkBox.Checked = False
						End If
						If bWasEnabled Xor chkBox.Enabled Then
							' force change
							UpdateOrderCode(grbOptions, _Part, Sender)
						End If
					End If
				Case Else
					' do nothing
			End Select
		Next

	End Sub

	Protected Sub EnableDisableControlsForSpecialParts(ByVal Sender As Object)

		' Only a check or combo change on the NOTDEFINED part triggers this. With chkOptions(0)
		' ticked, groups 2 and 3 take their first enabled item, falling back to item 0; unticked,
		' both are reset to 0.
		If _Part = Interchange.eOrderCodePart.NOTDEFINED Then
			Select Case True
				Case (TypeOf Sender Is CheckEdit) OrElse (TypeOf Sender Is ComboBoxEdit)
					'need to set min values
					If chkOptions(0).Checked Then
						rbtOptionsGroup2(2).EditValue = rbtOptionsGroup2(2).Properties.Items(0).Value
						For i As Integer = 0 To rbtOptionsGroup2(2).Properties.Items.Count - 1
							If rbtOptionsGroup2(2).Properties.Items(i).Enabled Then
								rbtOptionsGroup2(2).EditValue = rbtOptionsGroup2(2).Properties.Items(i).Value
								Exit For
							End If
						Next

						rbtOptionsGroup2(3).EditValue = rbtOptionsGroup2(3).Properties.Items(0).Value
						For i As Integer = 0 To rbtOptionsGroup2(3).Properties.Items.Count - 1
							If rbtOptionsGroup2(3).Properties.Items(i).Enabled Then
								rbtOptionsGroup2(3).EditValue = rbtOptionsGroup2(3).Properties.Items(i).Value
								Exit For
							End If
						Next
					Else
						rbtOptionsGroup2(2).EditValue = 0
						rbtOptionsGroup2(3).EditValue = 0
					End If

					' When the box is ticked and combo 1 is on its first item, group 3 is forced
					' to its second item, overriding the choice just made.
					If (chkOptions(0).Checked) AndAlso (cmbOptions(1).EditValue IsNot Nothing) AndAlso (cmbOptions(1).SelectedIndex = 0) Then
						rbtOptionsGroup2(3).EditValue = rbtOptionsGroup2(3).Properties.Items(1).Value
					End If

			End Select
		End If

		If _Part = Interchange.eOrderCodePart.INFO Then
			' For INFO, a group 0 value other than "0" fills groups 1 to 3 with their first item
			' when they hold 0; a "0" resets all three to 0.
			If String.Compare(rbtOptionsGroup2(0).EditValue.ToString(), "0", True) <> 0 Then
				' Equals(0) matches only a boxed Integer 0, like the one the else branch writes,
				' not the string "0".
				If (rbtOptionsGroup2(1).EditValue.Equals(0)) Then
					rbtOptionsGroup2(1).EditValue = rbtOptionsGroup2(1).Properties.Items(0).Value
				End If
				If (rbtOptionsGroup2(2).EditValue.Equals(0)) Then
					rbtOptionsGroup2(2).EditValue = rbtOptionsGroup2(2).Properties.Items(0).Value
				End If
				If (rbtOptionsGroup2(3).EditValue.Equals(0)) Then
					rbtOptionsGroup2(3).EditValue = rbtOptionsGroup2(3).Properties.Items(0).Value
				End If
			Else
				rbtOptionsGroup2(1).EditValue = 0
				rbtOptionsGroup2(2).EditValue = 0
				rbtOptionsGroup2(3).EditValue = 0
			End If
		End If
	End Sub

	''' <summary>
	''' Updates the order code
	''' </summary>
	''' <param name="g">the array of GroupControl objects which contains the order code options and checkboxes</param>
	''' <param name="nPart">[in] order code group to be read</param>
	''' <param name="sender">[in] object invoking this method</param>
	Protected Overrides Sub UpdateOrderCode(ByVal g As DevExpress.XtraEditors.GroupControl(), ByVal nPart As Interchange.eOrderCodePart, ByVal sender As Object)
		' Rebuilds one part's text from the controls. Slot 0 holds the series, and slots 1 to 9
		' hold one value per option group in ControlList order. The slots are then joined by the
		' layout for the part and series, and the result is written into the order code.
		Dim astrOptions(9) As String
		Dim sChartOrdercode As String = String.Empty
		'Get the second part of Ordercode

		Dim sSocketOptions() As String = AWSOrderCode.Part(Interchange.eOrderCodePart.SOCKET).Split("x"c)

		' set reference
		astrOptions = {"", "", "", "", "", "", "", "", "", ""}
		astrOptions(0) = AWSOrderCode.Serie
		Dim iIndex As Integer = 1
		' Several controls of one group write into the same slot, so the last writer wins. A
		' CheckEdit writes only when enabled and checked, so unchecked boxes never overwrite a
		' radio value in the same group.
		For Each I As Control In ControlList

			Select Case True
				Case (TypeOf I Is DevExpress.XtraEditors.CheckEdit)
					If CType(I, DevExpress.XtraEditors.CheckEdit).Enabled Then
						' check for checkbox
						If CType(I, DevExpress.XtraEditors.CheckEdit).Checked Then
							' if controls is e.g. option 7 add three '-'
							astrOptions(iIndex) = I.Tag.ToString().Split(";"c).GetValue(0).ToString
						End If
					End If
				Case (TypeOf I Is DevExpress.XtraEditors.RadioGroup)
					' A radio group writes its value when it is enabled, or when its whole group
					' control is disabled.
					If CType(I, DevExpress.XtraEditors.RadioGroup).Enabled Or Not CType(I.Parent, DevExpress.XtraEditors.GroupControl).Enabled Then
						' if controls is e.g. option 7 add three '-'
						astrOptions(iIndex) = CStr(CType(I, DevExpress.XtraEditors.RadioGroup).EditValue)
					End If
				Case (TypeOf I Is DevExpress.XtraEditors.ComboBoxEdit)
					If CType(I, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem IsNot Nothing Then
						astrOptions(iIndex) = CType(I, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem.ToString
						' Check for value enclosed in brackets ... fix for KanalanschlussNahtlos and MaterialDammung in ./ComboboxKanalanschluss.vb
						Dim iStart = astrOptions(iIndex).LastIndexOf("(")
						Dim iEnd = astrOptions(iIndex).LastIndexOf(")")
						If (iStart < iEnd) Then
							astrOptions(iIndex) = astrOptions(iIndex).Substring(iStart + 1, iEnd - iStart - 1)
						End If
					Else
						' With no selection, a socket combo falls back to the current dimension at
						' its ControlList position, while other parts take the selected text.
						If nPart = Interchange.eOrderCodePart.SOCKET Then
							' we want to update to inital value
							astrOptions(iIndex) = sSocketOptions(ControlList.IndexOf(I))
						Else
							' this assignment will clear the order code
							astrOptions(iIndex) = CType(I, DevExpress.XtraEditors.ComboBoxEdit).SelectedText
						End If
					End If

			End Select

			' every control must fill an array element
			If I.Parent IsNot Me.GetNextControl(I, True).Parent Then
				iIndex += 1
			End If


		Next

		Select Case nPart

			Case Interchange.eOrderCodePart.NOTDEFINED

				Select Case AWSOrderCode.Serie
					Case "PKV"

						' Without "R" in any slot, PKV uses the short form with slots 2 and 3;
						' with it, slots 1 to 4. This matches SetOptions, which reads the PKV
						' values by presence.
						If Array.IndexOf(astrOptions, "R") = -1 Then
							sChartOrdercode = String.Format("PKV-{0}-{1}", astrOptions(2), astrOptions(3))   ' StellAntrieb, Einbauten
						Else
							sChartOrdercode = String.Format("PKV-{0}-{1}-{2}-{3}", astrOptions(1), astrOptions(2), astrOptions(3), astrOptions(4))   ' StellAntrieb,Einbauten,Verbindung-Teil,Regler
						End If
					Case "DID604"
						sChartOrdercode = String.Format("DID604-DE-{0}-{1}-{2}-{3}-{4}", astrOptions(1), astrOptions(2), astrOptions(3), astrOptions(4), astrOptions(5))   'MaterailDämmung
					Case "DID312"
						sChartOrdercode = String.Format("DID312-DE-{0}-{1}-{2}-{3}-{4}-{5}-{6}", astrOptions(1), astrOptions(2), astrOptions(3), astrOptions(4), astrOptions(5), astrOptions(6), astrOptions(7))
						' Empty slots leave "--" and trailing dashes: "DID312-DE-A-B--C--" is
						' trimmed to "DID312-DE-A-B--C", then collapsed to "DID312-DE-A-B-C".
						sChartOrdercode = sChartOrdercode.TrimEnd("-"c).Replace("--", "-")
					Case "DID632"
						sChartOrdercode = String.Format("DID632-DE-{0}-{1}-{2}-{3}-{4}-{5}-{6}", astrOptions(1), astrOptions(2), astrOptions(3), astrOptions(4), astrOptions(5), astrOptions(6), astrOptions(7))
						sChartOrdercode = sChartOrdercode.TrimEnd("-"c).Replace("--", "-")
					Case "DID612"
						sChartOrdercode = String.Format("DID612-UK-{0}-{1}-{2}-0-0-{3}-15-V", astrOptions(1), astrOptions(2), astrOptions(3), astrOptions(4))
						'                 DID612-UK-   TRA-Unit          Modell               Coil
					Case "TDE"
						'TD-UK-PF-19Hz-30dB-0-000-15-V
						sChartOrdercode = String.Format("TD-UK-PF-{0}2-{1}-0-000-15-V", astrOptions(1), astrOptions(2))
					Case Else

						' Generic join: the series followed by each non-empty slot with a dash.
						sChartOrdercode = astrOptions(0)
						' now connect options
						For iConnectindex As Integer = 1 To astrOptions.GetUpperBound(0)
							If astrOptions(iConnectindex) IsNot Nothing Then
								If astrOptions(iConnectindex).Length > 0 Then
									Select Case AWSOrderCode.Serie
										Case "DID300B", "DID600B-L"
											' Slots 5, 7 and 8 attach to the previous field
											' without a dash, which matches how SetOptions splits
											' these codes into single characters.
											If (iConnectindex = 5) OrElse (iConnectindex = 7) OrElse (iConnectindex = 8) Then
												sChartOrdercode &= astrOptions(iConnectindex)
											Else
												sChartOrdercode &= "-" & astrOptions(iConnectindex)
											End If
										Case "DID-R"
											' For DID-R, the "R" slot is left out, undoing the
											' "-R-" prefix SetOptions adds when loading.
											If astrOptions(iConnectindex) = "R" Then
											Else
												sChartOrdercode &= "-" & astrOptions(iConnectindex)
											End If

										Case "QLI"
											' Slot 4 attaches without a dash, rejoining the QLI
											' field SetOptions split into two slots: "AB" and "CD"
											' become "ABCD".
											If iConnectindex = 4 Then
												sChartOrdercode &= astrOptions(iConnectindex)
											Else
												sChartOrdercode &= "-" & astrOptions(iConnectindex)
											End If
										Case Else
											sChartOrdercode &= "-" & astrOptions(iConnectindex)
									End Select
								End If
							End If
						Next
				End Select
			Case Interchange.eOrderCodePart.SOCKET
				If astrOptions(1) IsNot Nothing Then
					' Socket values are joined with 'x' from slot 1 on, so "600" and "400" give
					' "600x400". Only slot 0, the series, is used when slot 1 is Nothing.
					sChartOrdercode = astrOptions(1)
					' now connect options
					For iConnectindex As Integer = 2 To astrOptions.GetUpperBound(0)
						If astrOptions(iConnectindex) IsNot Nothing Then
							If astrOptions(iConnectindex).Length > 0 Then
								sChartOrdercode &= "x" & astrOptions(iConnectindex)
							End If
						End If
					Next
				ElseIf astrOptions(0) IsNot Nothing Then
					sChartOrdercode = astrOptions(0)
				End If

			Case Interchange.eOrderCodePart.SCHALT
				' The SCHALT part takes slot 1 as is. For every series except QLI, the values "0",
				' "P0" and "P1" also set the DESIGN part according to the series and the Query
				' results.
				sChartOrdercode = astrOptions(1)
				With AWSOrderCode
					If .Serie <> "QLI" Then
						' never change document number for base ordercode
						Select Case sChartOrdercode

							Case "0"
								If .Serie = "PKV" Then
									If .Query("R") Then
										.Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9010"
									Else
										.Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9005"
									End If
								ElseIf .Serie = "IDH" Then
									.Part(Interchange.eOrderCodePart.DESIGN) = "Galvanised"
								Else
									.Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9010"
								End If
							Case "P0"
								.Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9010"

							Case "P1"
								If .Serie = "PKV" Then
									If .Query("R") AndAlso .Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9010" Then
										.Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9005"
									ElseIf .Query("!R") AndAlso .Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9005" Then
										.Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9010"
									End If
								ElseIf .Part(Interchange.eOrderCodePart.DESIGN).IndexOf("RAL") = -1 Then
									.Part(Interchange.eOrderCodePart.DESIGN) = "RAL 9010"
								End If
						End Select
					End If
				End With
			Case Interchange.eOrderCodePart.INFO

				sChartOrdercode = astrOptions(1)
				' Slot 3 attaches without a dash, matching the 4-character field SetOptions
				' splits: "1", "AB", "CD", "2" give "1-ABCD-2".
				For iConnectindex As Integer = 2 To astrOptions.GetUpperBound(0)
					If Not String.IsNullOrEmpty(astrOptions(iConnectindex)) Then
						If iConnectindex = 3 Then
							sChartOrdercode &= astrOptions(iConnectindex)
						Else
							sChartOrdercode &= "-" & astrOptions(iConnectindex)
						End If
					End If
				Next
				' An all-zero INFO selection, "0-00-0", collapses to "0".
				If String.Compare(sChartOrdercode, "0-00-0", True) = 0 Then
					sChartOrdercode = "0"
				End If
			Case Else
				sChartOrdercode = astrOptions(1)
		End Select
		If sChartOrdercode IsNot Nothing Then
			If sChartOrdercode.Length > 0 Then
				' Underscores in option values become dashes in the stored part. An empty or
				' missing result leaves the part unchanged.
				AWSOrderCode.Part(nPart) = sChartOrdercode.Replace("_", "-")
			End If
		End If
	End Sub


End Class
