' Lets the user edit one part of a silencer order code through the combo boxes, radio groups and
' check boxes that frmOptions provides. SetOptions fills the controls from the order code's part
' options while bIsFormLoading is set, which keeps the event handlers quiet. Each user edit then
' goes through cmbOptions_EditValueChanged or ControlOptions_click into UpdateOrderCode, which
' collects the control values, reorders them for the series and writes them back. After a combo
' changes, ReEvaluateItems narrows the dependent item lists and corrects any values that fall
' outside them. When the form closes with OK, frmOptions_FormClosing checks the series rules,
' offers a replacement for each conflict it finds, and scans again after every accepted change.
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports DevExpress.XtraEditors
Imports CommonServiceLocator


Public Class frmSilencersOrderCode
  Inherits frmOptions

  ''' <summary>
  ''' True only while SetOptions fills the controls, so that the edit and click handlers return at
  ''' once instead of writing half-loaded values into the order code.
  ''' </summary>
  Dim bIsFormLoading As Boolean
  ''' <summary>
  ''' Cache behind the SilencersOrderCode property. UpdateOrderCode and ReEvaluateItems read this
  ''' field directly, so the property must have been read first; SetOptions does that before any
  ''' handler can run.
  ''' </summary>
  Private _SilencersOrderCode As SilencersOrderCode

#Region "New"

  Sub New(nPart As eOrderCodePart)
    MyBase.New(nPart)

  End Sub

#End Region

  Private ReadOnly Property SilencersOrderCode As SilencersOrderCode
    Get
      ' The cache is rebuilt when it is empty or its text differs from _Ordercode, so a replaced
      ' order code is picked up on the next read.
      If _SilencersOrderCode Is Nothing OrElse _SilencersOrderCode.ToString <> _Ordercode.ToString Then
        _SilencersOrderCode = _Ordercode
      End If
      Return _SilencersOrderCode
    End Get
  End Property

#Region "Events"

  ''' <summary>
  ''' Attached in SetOptions only to combos that allow typing. Text that is not an integer, or that
  ''' IsInRange rejects against the current item list, changes nothing in the order code.
  ''' </summary>
  Private Sub cmbOptions_EditValueChanged(Sender As Object, e As EventArgs)
    If bIsFormLoading Then Return
    Dim cmb As ComboBoxEdit = Sender
    Dim v As Integer = 0
    If Integer.TryParse(cmb.Text, v) Then
      Dim l As New List(Of String) 'features valid values for range check
      For Each i In cmb.Properties.Items
        l.Add(i.ToString)
      Next
      If IsInRange(v, cmb, l.ToArray) Then
        UpdateOrderCode(grbOptions, _Part, Sender)
        ReEvaluateItems(cmb)
        lblOrdercode.Text = SilencersOrderCode.ToString(eFormatOptions.DefaultFormat,, eProductGroupType.SilencersSeries)
      End If
    End If

    'SET MSA-, XSA-Series Flowdirection to default value when width&height is not splitted
    If _SilencersOrderCode.Serie = "MSA" OrElse _SilencersOrderCode.Serie = "XSA" Then
      ' This default reset runs even when the typed value was rejected above, but only for a
      ' change in combo 1 or 2.
      If Not _SilencersOrderCode.IsWidthOrHeightSplit Then
        If Sender.Equals(cmbOptions(1)) OrElse Sender.Equals(cmbOptions(2)) Then
          rbtOptionsGroup2(0).EditValue = rbtOptionsGroup2(0).Properties.Items(0).Value
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' The empty override means a selection change does no work here; combo changes are handled
  ''' through EditValueChanged instead.
  ''' </summary>
  Protected Overrides Sub cmbOptions_SelectedIndexChanged(Sender As System.Object, e As System.EventArgs)
  End Sub

  Protected Overrides Sub ControlOptions_click(Sender As Object, e As EventArgs)
    'Exit if form has just been loaded 
    If bIsFormLoading Then Return
    'ComboBoxes and Checkboxes are handled here:
    If TypeOf Sender Is ComboBoxEdit Then
      ' e is passed as Nothing, which is harmless because cmbOptions_EditValueChanged never reads
      ' it.
      cmbOptions_EditValueChanged(Sender, Nothing)
      Exit Sub
    End If

    ' Radio groups and check boxes are not range-checked; their value is written straight into the
    ' order code.
    UpdateOrderCode(grbOptions, _Part, Sender)

    lblOrdercode.Text = SilencersOrderCode.ToString(eFormatOptions.DefaultFormat, , eProductGroupType.SilencersSeries)
  End Sub


  'Conflict resolving
  'if there is an conflict in the order code a dialog will be displayed
  'This dialog has 2 parts
  '1. conflict text
  '2. suggested solution (change ..... to ....)
  'Both parts will then be combined and shown within one msgBox
  Protected Overrides Sub frmOptions_FormClosing(sender As Object, e As FormClosingEventArgs)
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
    Dim proofit As Boolean = True
    ' Rule checking happens only on OK; any other dialog result closes the form without checks.
    If Me.DialogResult = DialogResult.OK Then
      Dim sOption As String
      Dim sOptionText As String
      Dim sRuleErrorMsg As String
      Dim sRuleBadGoodText As String
      'changing texts for msgboxes/resolving strings
      Dim sTextBad As String = String.Empty
      Dim sTextGood As String = String.Empty
      Dim sRuleErrorChangeBad As String = String.Empty
      Dim sRuleErrorChangeGood As String = String.Empty
      Dim sRuleErrorChangeMsg(2) As String 'First conflict, removing conflict, finalize both parts
      Dim sRuleOptionPart As String
      Dim sLookPart As String
      Dim partRuleOption As eOrderCodePart
      Dim partLookPart As eOrderCodePart
      Dim nLookPart As Integer
      Dim bFound As Boolean
      Dim szBadValues() As String
      Dim nFieldIndex As Integer
      ' Placeholders shared by both templates: {0} option, {1} option text, {2} rule title, {3}
      ' and {4} bad and good value, {5} and {6} the texts for the bad and good value.
      sRuleErrorChangeMsg(0) = Translator.Translate("The current selection '{0}' ({1}) results in a '{2} conflict'. By clicking OK the {2} '{3}' ({5}) will be changed to '{4}' ({6}) to resolve the conflict.")
      sRuleErrorChangeMsg(1) = Translator.Translate("Removing the selection '{0}' ({1}) results in a '{2} conflict'. By clicking OK the {2} '{3}' ({5}) will be changed to '{4}' ({6}) to resolve the conflict.")

      ' The rules are loaded once for the current series and reused on every pass of the loop
      ' below.
      Dim Rules = Tools.Zalnero.GetRules(Ordercode(False).Serie).ToArray 'grouping rule restrictions by its corresponding CO part 

      ' Each pass checks every rule. An accepted change sets proofit to False, so another full
      ' pass runs against the changed code. The loop ends after a pass in which nothing was
      ' changed.
      Do
        proofit = True
        ' With no rules the form closes without any checks.
        If Rules Is Nothing Then Exit Sub
        For i As Integer = 0 To Rules.GetUpperBound(0)
          ' Only rules whose Control is "MSB" are evaluated; all other rules are skipped.
          Select Case Rules(i).Control
            Case "MSB"
              Dim sOptions As String = If(Rules(i).Options, String.Empty)
              sRuleErrorMsg = If(Rules(i).Titel, String.Empty)
              sOption = If(Rules(i).RuleOption, String.Empty)
              sOptionText = If(Rules(i).RuleOptionText, String.Empty)
              sRuleBadGoodText = If(Rules(i).RulesBadGoodText, String.Empty)
              sRuleOptionPart = If(Rules(i).RulePart, String.Empty)
              sLookPart = If(Rules(i).LookPart, String.Empty)
              partRuleOption = OrdercodeHelper.StringToOrderCodePart(sRuleOptionPart)
              ' A LookPart of the form "Part:index" points at one x-separated field. For example,
              ' "X:1" with a config of "600x300x1000" looks at "300". Without a colon, nLookPart
              ' is -1 and the whole part is used.
              If sLookPart.Contains(":") Then
                partLookPart = OrdercodeHelper.StringToOrderCodePart(sLookPart.Split(":")(0))
                nLookPart = CInt(sLookPart.Split(":")(1))
              Else
                partLookPart = OrdercodeHelper.StringToOrderCodePart(sLookPart)
                nLookPart = -1
              End If
              ' A rule applies only when its option matches the current code in the rule's part.
              If Ordercode(False).EvaluateOrdercode(sOption, sRuleOptionPart) Then
                sTextBad = If(Rules(i).BadValue, String.Empty)
                sTextGood = If(Rules(i).GoodValue, String.Empty)
                bFound = False
                ' BadValue is a ';' list, and the first entry that matches wins because of Exit
                ' For.
                szBadValues = sTextBad.Split(";")
                For j As Integer = 0 To szBadValues.GetUpperBound(0)
                  ' An indexed look is compared only against ProductConfig; for any other part an
                  ' indexed bad value never matches.
                  If nLookPart > -1 Then
                    If partLookPart = eOrderCodePart.ProductConfig Then
                      If Ordercode(False).Part(eOrderCodePart.ProductConfig).Split("x"c)(nLookPart) = szBadValues(j) Then
                        sTextBad = szBadValues(j)
                        bFound = True
                        Exit For
                      End If
                    End If
                  Else
                    If Ordercode(False).Query(szBadValues(j), partLookPart) Then
                      ' Select Case True takes the first condition that holds. A value containing
                      ' "W" shows the current width, a value starting with "!" shows the whole
                      ' looked-at part, and any other value is shown as it is.
                      Select Case True
                        Case szBadValues(j).Contains("W") : sTextBad = Ordercode(False).Width.ToString
                        Case szBadValues(j).StartsWith("!") : sTextBad = Ordercode(False).Part(partLookPart)
                        Case Else : sTextBad = szBadValues(j)
                      End Select
                      bFound = True
                      Exit For
                    End If
                  End If
                Next
                If bFound Then
                  ' RulesBadGoodText is expected to hold a "bad;good" pair. Element 1 must exist,
                  ' so the text needs at least one ';'.
                  If sRuleBadGoodText.Length > 0 Then
                    sRuleErrorChangeBad = sRuleBadGoodText.Split(";"c).GetValue(0).ToString
                    sRuleErrorChangeGood = sRuleBadGoodText.Split(";"c).GetValue(1).ToString
                  Else
                    sRuleErrorChangeBad = ""
                    sRuleErrorChangeGood = ""
                  End If
                  ' For "A|B" with option text "Alpha|Beta" and the rule part currently "B", the
                  ' option becomes "B" and its text becomes "Beta". szBadValues is reused here
                  ' only as scratch space.
                  If sOption.Contains("|") Then
                    szBadValues = sOption.Split("|"c)
                    sOption = Ordercode(False).Part(partRuleOption)
                    nFieldIndex = Array.IndexOf(szBadValues, sOption)
                    sOptionText = sOptionText.Split("|"c)(nFieldIndex)
                  End If
                  ' A leading "!" marks a removed selection and uses template 1, showing the
                  ' option without the "!". In both templates only the text before any ':' is
                  ' shown.
                  Select Case sOption(0)
                    Case "!"c
                      sRuleErrorChangeMsg(2) = String.Format(sRuleErrorChangeMsg(1), Translator.Translate(sOption.TrimStart("!"c).Split(":"c)(0)), Translator.Translate(sOptionText), Translator.Translate(sRuleErrorMsg), Translator.Translate(sTextBad), Translator.Translate(sTextGood), Translator.Translate(sRuleErrorChangeBad), Translator.Translate(sRuleErrorChangeGood))
                    Case Else
                      sRuleErrorChangeMsg(2) = String.Format(sRuleErrorChangeMsg(0), Translator.Translate(sOption.Split(":"c)(0)), Translator.Translate(sOptionText), Translator.Translate(sRuleErrorMsg), Translator.Translate(sTextBad), Translator.Translate(sTextGood), Translator.Translate(sRuleErrorChangeBad), Translator.Translate(sRuleErrorChangeGood))
                  End Select
                  ' The check looks for "a " followed by a vowel anywhere in the message; when
                  ' found, the translated "results in a" becomes "results in an".
                  If sRuleErrorChangeMsg(2).IndexOf("a a") > -1 OrElse sRuleErrorChangeMsg(2).IndexOf("a e") > -1 OrElse sRuleErrorChangeMsg(2).IndexOf("a i") > -1 OrElse sRuleErrorChangeMsg(2).IndexOf("a o") > -1 OrElse sRuleErrorChangeMsg(2).IndexOf("a u") > -1 Then
                    sRuleErrorChangeMsg(2) = sRuleErrorChangeMsg(2).Replace(Translator.Translate("results in a"), Translator.Translate("results in an"))
                  End If
                  ' Removes the traces of empty values. For example, "'X' () will" becomes "'X'
                  ' will" and then "'X' will". Quoted empty values followed by a space are dropped
                  ' as well.
                  sRuleErrorChangeMsg(2) = sRuleErrorChangeMsg(2).Replace("()", "").Replace("'' ", "").Replace("  ", " ")
                  ' OK applies the good value. Cancel keeps the form open, but the rest of this
                  ' pass still runs and may show further dialogs.
                  Select Case XtraMessageBox.Show(sRuleErrorChangeMsg(2), Translator.Translate(sRuleErrorMsg), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Case DialogResult.OK
                      Select Case partLookPart
                        ' Segment 0 is never changed. "A-B12-C" with bad "B" and good "D" becomes
                        ' "A-D12-C". With an empty good value it becomes "A--C" and then "A-C". A
                        ' good value starting with "S" cuts off every segment after the changed
                        ' one.
                        Case eOrderCodePart.SolutionNo
                          szBadValues = Ordercode(False).Part(partLookPart).Split("-"c)
                          Dim temp(szBadValues.GetUpperBound(0)) As String
                          Array.Copy(szBadValues, temp, temp.GetUpperBound(0) + 1)
                          For j As Integer = 1 To szBadValues.GetUpperBound(0)
                            If szBadValues(j).StartsWith(sTextBad) Then
                              If sTextGood.Length > 0 Then
                                temp(j) = sTextGood & szBadValues(j).Substring(sTextBad.Length)
                                If sTextGood.StartsWith("S") Then 'make sure signsystem 'S' will be added in the correct place
                                  ReDim Preserve temp(j)
                                  Exit For
                                End If
                              Else
                                temp(j) = Nothing
                              End If
                            End If
                          Next
                          Ordercode(False).Part(eOrderCodePart.SolutionNo) = String.Join("-", temp).Replace("--", "-").TrimEnd("-"c)
                        ' "600x300" with bad "300" and good "400" becomes "600x400". When the bad
                        ' value is the whole part text (as set for "!" values), the field at the
                        ' count of its 'x' separators, which is the last one, is replaced.
                        Case eOrderCodePart.ProductConfig
                          szBadValues = Ordercode(False).Part(partLookPart).Split("x"c)
                          Dim temp(szBadValues.GetUpperBound(0)) As String
                          Array.Copy(szBadValues, temp, temp.GetUpperBound(0) + 1)
                          If nLookPart > -1 Then
                            temp(nLookPart) = sTextGood
                          Else
                            If sTextBad.StartsWith("!") OrElse sTextBad = Ordercode(False).Part(partLookPart) Then
                              nFieldIndex = sTextBad.Split("x"c).Length - 1
                              temp(nFieldIndex) = sTextGood
                            Else
                              nFieldIndex = Array.IndexOf(szBadValues, sTextBad)
                              temp(nFieldIndex) = sTextGood
                            End If
                          End If
                          Ordercode(False).Part(eOrderCodePart.ProductConfig) = String.Join("x", temp)
                        ' Any other part is replaced whole by the good value.
                        Case Else
                          Ordercode(False).Part(partLookPart) = sTextGood
                      End Select
                      lblOrdercode.Text = Ordercode(False).ToString
                      ' Forces another pass, because the change may trigger or clear other rules.
                      proofit = False
                    Case DialogResult.Cancel
                      e.Cancel = True
                  End Select
                End If
              End If
          End Select
        Next
      Loop Until proofit
    End If
  End Sub

  Protected Overrides Sub pbtHelp_Click(Sender As Object, e As EventArgs)
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
    ' Opens the keyword index of the form's help file at the translated keyword.
    Help.ShowHelp(Me, _HelpProvider.HelpNamespace, HelpNavigator.KeywordIndex, Translator.Translate("HELP:Sound attenuator order code"))
  End Sub

#End Region

  ''' <summary>
  ''' Fills item j of radio group nrb from parallel arrays of values, texts and restrictions, and
  ''' records the item in OptionsBag for later checks.
  ''' </summary>
  Protected Overrides Sub SetRadioButtonData(aOptions() As String, aOptionText() As String, aRestrictions() As String, sRestrictionsPart As String, sOpt As String, nrb As Integer, j As Integer)

    Dim i As DevExpress.XtraEditors.Controls.RadioGroupItem = rbtOptionsGroup2(nrb).Properties.Items(j)
    ' The replacements run in order, so "(-" is replaced first. With sOpt " (%1)" and option "-",
    ' " (-)" becomes " ()" and then " ". With option "-DLQ" the result is " (DLQ)".
    i.Description = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(aOptionText(j)) & sOpt.Replace("%1", aOptions(j)).Replace("(-", "(").Replace("(-)", "").Replace("()", "").Replace("-DLQ", "DLQ").Replace("-ADLQ", "ADLQ")
    i.Value = aOptions(j)
    ' The item stays selectable only while its restriction holds for the current order code.
    i.Enabled = _Ordercode.EvaluateOrdercode(aRestrictions(j), sRestrictionsPart)

    'save options to OptionsBAG
    If OptionsBag Is Nothing Then OptionsBag = New Dictionary(Of Object, String)
    ' Stores "value;restriction;part" under the item value; ReEvaluateItems later reads field 1.
    ' Dictionary.Add throws if the same value is added twice.
    OptionsBag.Add(rbtOptionsGroup2(nrb).Properties.Items(j).Value, String.Format("{0};{1};{2}", aOptions(j), aRestrictions(j), sRestrictionsPart))

  End Sub

  ''' <summary>
  ''' Rebuilds the dependent item lists and corrects values after combo cmb changes. The work
  ''' depends on the series' category and type. cmb's position in cmbOptions decides which steps
  ''' run; a combo that is not in the array gives -1.
  ''' </summary>
  Private Sub ReEvaluateItems(cmb As ComboBoxEdit)
    'Check if Values are valid, reevaluate Items 
    Dim index As Integer = Array.IndexOf(cmbOptions, cmb)
    Dim v4A As Integer
    Dim v4B As Integer

    Select Case SilencersDataProvider.GetCategoryBySerie(Me.SilencersOrderCode.Serie)
      Case AttenuatorCategory.Sound
        'Check/Adjust if cmbOptions {1,2,4,5} have valid values
        If index = 0 OrElse index = 1 Then

          'Adjust width
          Dim szResctriction() As String = If(_ocOptions(4).Restriction, String.Empty).Split(";"c)
          Dim szOptions() As String = If(_ocOptions(4).Options, String.Empty).Split(";"c)
          Dim sRestrictionPart As String = eOrderCodePart.SolutionNo.ToString
          If _ocOptions(4).RestrictionPart IsNot Nothing Then sRestrictionPart = _ocOptions(4).RestrictionPart
          Dim aTemp(szOptions.GetUpperBound(0)) As String
          Dim temp_index As Integer = 0
          Dim rest As String = String.Empty
          For i As Integer = 0 To szOptions.GetUpperBound(0)
            'Query option restrictions
            If szResctriction.Length = szOptions.Length Then
              rest = szResctriction(i).Trim
            Else
              rest = ""
            End If
            If String.IsNullOrEmpty(rest) OrElse Ordercode(False).EvaluateOrdercode(rest, sRestrictionPart) Then
              ' An option is kept only if its restriction passes and it lies within the range held
              ' in combo 4's Tag.
              If IsInRange(CInt(szOptions(i)), cmbOptions(4).Tag.ToString) Then
                aTemp(temp_index) = szOptions(i) : temp_index += 1
              End If
            End If
          Next
          ' Trims the array to the kept options; if none were kept, it becomes an empty array.
          ReDim Preserve aTemp(0 To temp_index - 1)

          ' The list is replaced only when it actually differs, so an unchanged list leaves the
          ' items and the current selection alone.
          If Not ArraysAreEqual(aTemp, cmbOptions(4).Properties.Items) Then
            cmbOptions(4).Properties.Items.BeginUpdate()
            cmbOptions(4).Properties.Items.Clear()
            cmbOptions(4).Properties.Items.AddRange(aTemp)
            cmbOptions(4).Properties.Items.EndUpdate()
          End If
          AdjustRangeLabel(cmbOptions(4), LblRange(4), aTemp)

          'Check Value and correct if necessary
          If Not IsInRange(CInt(cmbOptions(4).Text), cmbOptions(4).Tag.ToString) Then
            ' Falls back to the text between the first '(' and the next '(' or ChrW(8230) in the
            ' range label. For example, "Range (100" & ChrW(8230) & "500)" gives "100".
            cmbOptions(4).Text = LblRange(4).Text.Split("("c, ChrW(8230))(1)
          End If

        End If

        If index = 0 Then
          'Adjust length of left (or muted) baffle with from min to max
          Dim szOptions() As String
          Select Case Me._SilencersOrderCode.Serie
            Case "XSA", "MSA", "XKA", "MKA"
              szOptions = If(_ocOptions(1).Options, String.Empty).Split(";"c)
            Case Else
              szOptions = If(_ocOptions(2).Options, String.Empty).Split(";"c)
          End Select
          ' MSA, XSA, MKA and XKA take the range from option set 1, and every other series from
          ' option set 2.
          AdjustRangeLabel(cmbOptions(1), LblRange(1), szOptions)
          'Check Value and correct if necessary
          If Not IsInRange(CInt(cmbOptions(1).Text), cmbOptions(1).Tag.ToString) Then

            Dim szValue() As String 'to parse range validation
            Dim nMin, nMax As Double

            ' For "Range (50" & ChrW(8230) & "200)" the split gives "Range ", "50", "200", "", so
            ' the minimum is 50 and the maximum is 200. A minimum written as "a,50" takes the text
            ' after the comma.
            szValue = LblRange(1).Text.Split("("c, ")"c, ChrW(8230))
            nMin = If(szValue(1).Contains(","), szValue(1).Split(","c)(1), szValue(1))
            nMax = szValue(szValue.Length - 2)
            cmbOptions(1).Text = NearestValue(nMin, nMax, CDbl(cmbOptions(1).Text)).ToString
          End If
        End If

        'update slotwidth
        If index = 0 OrElse index = 1 OrElse index = 4 Then

          'Adjust width
          Dim so = Me._SilencersOrderCode
          Dim v1 As Integer = cmbOptions(0).Text
          v4A = cmbOptions(4).Text
          ' Combo 5 shows the derived slot width, which is recalculated whenever combo 0, 1 or 4
          ' changes. SetOptions makes it read-only for these series.
          v4B = SilencersCalculation.SlotWidth(v1, v4A, CInt(so.Width))
          cmbOptions(5).Text = v4B.ToString
          so = Nothing
        End If

        ' Stores the corrected values, because the changes above were made after the caller's own
        ' UpdateOrderCode.
        UpdateOrderCode(grbOptions, _Part, cmb)

      Case AttenuatorCategory.Sound_Heat
        'Check/Adjust if cmbOptions {1,2} have valid values
        'Adjust min. attenuation (38-48 dB)
        If _Part = eOrderCodePart.ProductConfig AndAlso index = 0 Then

          Dim szResctriction() As String = If(_ocOptions(1).Restriction, String.Empty).Split(";"c)
          Dim szOptions() As String = If(_ocOptions(1).Options, String.Empty).Split(";"c)
          Dim sRestrictionPart As String = eOrderCodePart.SolutionNo.ToString
          If _ocOptions(1).RestrictionPart IsNot Nothing Then sRestrictionPart = _ocOptions(1).RestrictionPart
          Dim aTemp(szOptions.GetUpperBound(0)) As String
          Dim temp_index As Integer = 0
          Dim rest As String = String.Empty
          For i As Integer = 0 To szOptions.GetUpperBound(0)
            'Query option restrictions
            If szResctriction.Length = szOptions.Length Then
              rest = szResctriction(i).Trim
            Else
              rest = ""
            End If
            If String.IsNullOrEmpty(rest) OrElse Ordercode(False).EvaluateOrdercode(rest, sRestrictionPart) Then
              aTemp(temp_index) = szOptions(i) : temp_index += 1
            End If
          Next
          ReDim Preserve aTemp(0 To temp_index - 1)

          If Not ArraysAreEqual(aTemp, cmbOptions(1).Properties.Items) Then
            cmbOptions(1).Properties.Items.BeginUpdate()
            cmbOptions(1).Properties.Items.Clear()
            cmbOptions(1).Properties.Items.AddRange(aTemp)
            'Check Value and correct if necessary
            If Array.IndexOf(aTemp, cmbOptions(1).Text) = -1 Then
              cmbOptions(1).Text = aTemp(0)
            End If
            cmbOptions(1).Properties.Items.EndUpdate()
          End If

        End If

    End Select

    Select Case SilencersDataProvider.GetTypeBySerie(Me.SilencersOrderCode.Serie)
      Case AttenuatorType.Muff
        Select Case index
          ' Only the first item of radio group 0 is checked again. Its restriction comes from the
          ' entry SetRadioButtonData stored, and its part name comes from the Tag of the group's
          ' parent.
          Case 1 To 4
            Dim sOption As String = String.Empty
            Dim rb As DevExpress.XtraEditors.RadioGroup = rbtOptionsGroup2(0)
            Dim i As DevExpress.XtraEditors.Controls.RadioGroupItem = rb.Properties.Items(0)
            Dim nPart As String = rb.Parent.Tag.ToString
            OptionsBag.TryGetValue(i.Value, sOption)
            Dim sResr As String = sOption.ToString.Split(";"c).GetValue(1).ToString.Trim
            If sResr.Length > 0 Then
              i.Enabled = _Ordercode.EvaluateOrdercode(sResr, nPart)
              ' If that item is selected but now disabled, the first enabled item is selected and
              ' written to the order code, and the method ends there.
              If CStr(rb.EditValue) = CStr(i.Value) AndAlso Not i.Enabled Then
                'Force disabled option to be changed value of a GroupBox
                For Each item As DevExpress.XtraEditors.Controls.RadioGroupItem In rb.Properties.Items
                  If item.Enabled Then
                    rb.EditValue = item.Value
                    UpdateOrderCode(grbOptions, _Part, item)
                    Exit Sub
                  End If
                Next
              End If
            End If

        End Select

    End Select

  End Sub

  ''' <summary>
  ''' Returns whichever bound is closer to closeToValue, and valueB on a tie. For example, with 50
  ''' and 200, the value 230 gives 200 and the value 125 gives 200.
  ''' </summary>
  Private Function NearestValue(valueA As Double, valueB As Double, closeToValue As Double) As Double
    Dim deltA As Double = System.Math.Abs(valueA - closeToValue)
    Dim deltB As Double = System.Math.Abs(valueB - closeToValue)
    If deltA < deltB Then
      Return valueA
    Else
      Return valueB
    End If

  End Function

#Region "initform"

  Protected Overrides Sub SetOptions()

    bIsFormLoading = True

    Dim options() As String

    ' Only combos that allow typing get the EditValueChanged handler; pick-only combos reach the
    ' code through ControlOptions_click.
    If cmbOptions IsNot Nothing Then
      For Each cmb As DevExpress.XtraEditors.ComboBoxEdit In cmbOptions
        If cmb.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard Then 'check weither manual input is allowed or not
          AddHandler cmb.EditValueChanged, AddressOf cmbOptions_EditValueChanged
        End If
      Next
    End If

    Dim o As SilencersOrderCode = SilencersOrderCode
    ' Works on a copy of the stored options. Their order differs from the control order: for MSA,
    ' XSA, MKA and XKA, entry 1 goes to combo 0, entry 2 to combo 5, entry 3 to combo 4 and entry
    ' 4 to radio group 0. UpdateOrderCode reverses this mapping when it writes back.
    Dim tempOptions() As String = o.PartOptions(_Part)
    ReDim options(0 To tempOptions.GetUpperBound(0))
    Array.Copy(tempOptions, 0, options, 0, options.GetUpperBound(0) + 1)

    Select Case _Part
      Case eOrderCodePart.ProductTyp
        Select Case o.Serie
          Case "MSA", "XSA", "MKA", "XKA"
            Me.cmbOptions(0).Text = options(1)
            Me.cmbOptions(5).Text = options(2)
            Me.cmbOptions(5).Enabled = False
            Me.cmbOptions(5).Properties.Buttons.Clear()
            Me.cmbOptions(5).Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.cmbOptions(4).Text = options(3)
          Case "RKA"
            Me.cmbOptions(0).Text = options(1)
            Me.rbtOptionsGroup2(0).EditValue = options(2)
            Me.cmbOptions(5).Text = options(3)
            Me.cmbOptions(5).Enabled = False
            Me.cmbOptions(5).Properties.Buttons.Clear()
            Me.cmbOptions(5).Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.cmbOptions(4).Text = options(4)
          Case "CF", "CS", "CA", "CB", "CK"
            Me.cmbOptions(0).Text = options(1)
          Case "CAK"
            Me.cmbOptions(0).SelectedIndex = 0
        End Select

        Select Case o.Serie
          Case "MSA", "XSA"
            Me.rbtOptionsGroup2(0).EditValue = options(4)
            Me.rbtOptionsGroup2(1).EditValue = options(5)
          Case "MKA", "XKA"
            Me.rbtOptionsGroup2(0).EditValue = options(4)
        End Select

        Select Case o.Serie
          Case "MSA", "MKA", "XSA", "XKA", "RKA"
            ' The last three stored options always fill combos 1 to 3, however many entries come
            ' before them.
            Me.cmbOptions(1).Text = options(options.Length - 3)
            Me.cmbOptions(2).Text = options(options.Length - 2)
            Me.cmbOptions(3).Text = options(options.Length - 1)
            'Adjust width
            ReEvaluateItems(cmbOptions(0))
        End Select
      Case eOrderCodePart.ProductConfig
        Select Case o.Serie
          Case "CA", "CB", "CAK", "CF", "CS", "CK"
            Me.cmbOptions(0).Text = options(0)
            Me.cmbOptions(1).Text = options(1)
        End Select
      Case eOrderCodePart.SignSystem
        Select Case o.Serie
          Case "CA", "CB"
            Me.rbtOptionsGroup2(0).EditValue = options(0)
          Case "CAK"
            Me.rbtOptionsGroup2(0).EditValue = options(0)
        End Select
      Case eOrderCodePart.AccessoryNo
        Select Case o.Serie
          Case "CS"
            Me.rbtOptionsGroup2(0).EditValue = options(0)
          Case "CF"
            Me.rbtOptionsGroup2(0).EditValue = options(0)
          Case "CA", "CB"
            Me.rbtOptionsGroup2(0).EditValue = options(0)
          Case "CAK"
            Me.rbtOptionsGroup2(0).EditValue = options(0)
        End Select
    End Select

    Me.lblOrdercode.Text = o.ToString(eFormatOptions.DefaultFormat, , eProductGroupType.SilencersSeries)
    o = Nothing
    bIsFormLoading = False

  End Sub

#End Region

  ''' <summary>
  ''' Reads every control in ControlList into numbered slots and stores them as the current part's
  ''' options. Slot 0 is always left empty because counting starts at 1.
  ''' </summary>
  Protected Overrides Sub UpdateOrderCode(g() As DevExpress.XtraEditors.GroupControl, nPart As eOrderCodePart, sender As Object)

    Dim myArr(9) As String
    myArr(0) = "" : myArr(1) = "" : myArr(2) = "" : myArr(3) = "" : myArr(4) = ""
    myArr(5) = "" : myArr(6) = "" : myArr(7) = "" : myArr(8) = "" : myArr(9) = ""
    Dim n As Integer = 1
    For Each c As Control In ControlList

      Select Case True
        Case TypeOf c Is CheckBox
          If c.Enabled AndAlso CType(c, CheckBox).Checked Then
            myArr(n) = CType(c, CheckBox).Text
            Dim i1 As Integer = myArr(n).LastIndexOf("(")
            Dim i2 As Integer = myArr(n).LastIndexOf(")")
            ' Only the text inside the last parentheses is kept. For example, "Foo (ABC)" gives
            ' "ABC"; text without parentheses is kept whole.
            If i1 < i2 Then
              myArr(n) = myArr(n).Substring(i1 + 1, i2 - i1 - 1)
            End If
          End If
        Case TypeOf c Is RadioGroup
          ' A radio group is read when it is enabled, or when its whole parent group is disabled.
          If CType(c, RadioGroup).Enabled Or Not CType(c.Parent, GroupControl).Enabled Then
            myArr(n) = CStr(CType(c, RadioGroup).EditValue)
            Dim i1 As Integer = myArr(n).LastIndexOf("(")
            Dim i2 As Integer = myArr(n).LastIndexOf(")")
            If i1 < i2 Then
              myArr(n) = myArr(n).Substring(i1 + 1, i2 - i1 - 1)
            End If
          End If
        Case TypeOf c Is ComboBoxEdit
          ' A combo contributes only its SelectedItem; when that is Nothing the slot keeps its
          ' empty text.
          If CType(c, ComboBoxEdit).SelectedItem IsNot Nothing Then myArr(n) = CType(c, ComboBoxEdit).SelectedItem.ToString
      End Select
      ' Controls that share a parent share one slot. The slot number advances only when the next
      ' control in tab order sits in a different container, so a later value in the same group
      ' overwrites an earlier one.
      If c.Parent IsNot Me.GetNextControl(c, True).Parent Then n += 1

    Next

    'Swap values of SilencersOrderCode Options
    Select Case _SilencersOrderCode.Serie
      ' Slot n is free after the loop and serves as swap space. The result is: 2 gets old 6, 3
      ' gets old 5, 4 gets old 7, 5 gets old 8, 6 gets old 2, 7 gets old 3 and 8 gets old 4. The
      ' array is then cut back to slots 0 to n-1.
      Case "MSA", "XSA" 'CYSADEX-2877
        myArr(n) = myArr(2) : myArr(2) = myArr(6) : myArr(6) = myArr(n)
        myArr(n) = myArr(3) : myArr(3) = myArr(5) : myArr(5) = myArr(8) : myArr(8) = myArr(4)
        myArr(4) = myArr(7) : myArr(7) = myArr(n)
        ReDim Preserve myArr(0 To n - 1)
        _SilencersOrderCode.PartOptions(_Part) = myArr
      Case "MKA", "XKA"
        ' The result is: 2 gets old 6, 3 gets old 5, 4 gets old 7, 5 gets old 2, 6 gets old 3 and
        ' 7 gets old 4.
        myArr(n) = myArr(2) : myArr(2) = myArr(6) : myArr(6) = myArr(3) : myArr(3) = myArr(5) : myArr(5) = myArr(n)
        myArr(n) = myArr(4) : myArr(4) = myArr(7) : myArr(7) = myArr(n)
        ReDim Preserve myArr(0 To n - 1)
        _SilencersOrderCode.PartOptions(_Part) = myArr
      Case "RKA" 'CYSADEX-2876
        ' The result is: 3 gets old 7, 4 gets old 6, 5 gets old 3, 6 gets old 4 and 7 gets old 5.
        myArr(n) = myArr(3) : myArr(3) = myArr(7) : myArr(7) = myArr(5) : myArr(5) = myArr(n)
        myArr(n) = myArr(4) : myArr(4) = myArr(6) : myArr(6) = myArr(n)
        ReDim Preserve myArr(0 To n - 1)
        _SilencersOrderCode.PartOptions(_Part) = myArr
      Case Else
        ' Other series store all ten slots in control order, without trimming.
        _SilencersOrderCode.PartOptions(_Part) = myArr
    End Select

  End Sub

End Class
