' Edits one part of an air-diffuser order code through radio groups, check boxes and combo boxes,
' and checks conflict rules before the dialog closes with OK. SetOptions splits the edited part
' into tokens by series and loads them into the controls. UpdateOrderCode then walks ControlList,
' keeps one value per control group in a slot array and joins the slots back into the part string.
' The click and validation handlers write the changed control into the code, re-evaluate each
' control's restriction, refresh lblOrdercode, and ControlOptions_click ends by reloading through
' SetOptions. The VSDfront series takes its own path that binds the length and offset fields of
' AirDiffusersOrdercode directly, and _bIsLoading mutes those handlers while SetOptions is filling
' the controls.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports Tools.Interchange
Imports Tools.OrderCode

''' <summary>
''' Every method indexes the shared arrays cmbOptions, rbtOptionsGroup2, chkOptions and grbOptions
''' by set positions chosen per series, so those positions must match the layout built for the
''' current series and part.
''' </summary>
Public Class frmAirDiffusersOrderCode
    Inherits frmOptions

    ''' <summary>
    ''' Cached typed view of _Ordercode, re-cast by the AirDiffusersOrdercode property whenever the
    ''' two no longer print the same code.
    ''' </summary>
    Private _AirDiffusersOrdercode As AirDiffusersOrdercode
    ''' <summary>
    ''' True while SetOptions pushes code values into the controls; the VSDfront handlers return
    ''' early on it so that programmatic changes are not written back, while the general handlers do
    ''' not check it.
    ''' </summary>
    Private _bIsLoading As Boolean

    ''' <summary>
    ''' nPart goes to the base form; the branches below select on _Part.
    ''' </summary>
    Public Sub New(ByVal nPart As eOrderCodePart)
        MyBase.New(nPart)

    End Sub

    Private ReadOnly Property AirDiffusersOrdercode As AirDiffusersOrdercode
        Get
            ' The cast is redone when nothing is cached or the cached object prints a different
            ' code, e.g. after UpdateOrderCode has replaced _Ordercode with a new VSDfront object.
            If _AirDiffusersOrdercode Is Nothing OrElse _AirDiffusersOrdercode.ToString() <> _Ordercode.ToString Then
                _AirDiffusersOrdercode = CType(_Ordercode, AirDiffusersOrdercode)
            End If
            Return _AirDiffusersOrdercode
        End Get
    End Property

    Protected Overrides Sub AdjustForm()


        ' Only DLQL-AB and VSDfront change the base layout; every other series keeps it as built.
        Dim translateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Select Case Ordercode.Serie
            Case "DLQL-AB"
                grbOrdercode.Text = translateService.Translate("Order code") & ", " & translateService.Translate("Accessories")
            Case "VSDfront"
                Me.Text = translateService.Translate("Order Options for VSDFront")
                grbOrdercode.Visible = False
                ' With the code group hidden, each option group moves up by that group's height,
                ' e.g. a group at Top 120 under a 60-high code group moves to Top 60, so no empty
                ' band stays at the top.
                For Each groupOption In pnlOptions
                    groupOption.Top -= grbOrdercode.Height
                Next
        End Select
    End Sub

    ''' <summary>
    ''' VSDfront commits typed values here only when not loading; every other series goes through
    ''' the general path, even while SetOptions is loading.
    ''' </summary>
    Protected Overrides Sub cmbOptions_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case _Ordercode.Serie
            Case "VSDfront"
                If Not _bIsLoading Then
                    Call cmbOptionsOfVdsFront_Validated(sender, e)
                End If
            Case Else
                Call cmbOptionsGeneral_Validated(sender, e)
        End Select
    End Sub

    Protected Sub cmbOptionsGeneral_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Only the Airflow and Housing parts write combo text into the code here; General and the
        ' two pressure parts do not.
        Select Case _Part
            Case eOrderCodePart.General
                If (_Ordercode.Serie = "VSD35" OrElse _Ordercode.Serie = "VSD50") AndAlso _Part = eOrderCodePart.Airflow Then
                    CType(_Ordercode, AirDiffusersOrdercode).UpdateFront()
                End If
            Case eOrderCodePart.Airflow, eOrderCodePart.Housing
                Dim aTemp() As String
                ' The part is an 'x'-separated list and each combo owns the token at its own index
                ' in cmbOptions, e.g. Airflow '600x400' with cmbOptions(1) reading '500' becomes
                ' '600x500'. The sender must be one of cmbOptions and its index must exist in the
                ' split, or the array access throws.
                aTemp = _Ordercode.Part(_Part).Split("x"c)

                aTemp(Array.IndexOf(Me.cmbOptions, CType(sender, ComboBoxEdit))) = CType(sender, ComboBoxEdit).Text
                _Ordercode.Part(_Part) = [String].Join("x", aTemp)

                ' For VSD35 and VSD50 a new airflow token also changes the front, so UpdateFront
                ' derives it before the label is refreshed.
                If (_Ordercode.Serie = "VSD35" OrElse _Ordercode.Serie = "VSD50") AndAlso _Part = eOrderCodePart.Airflow Then
                    CType(_Ordercode, AirDiffusersOrdercode).UpdateFront()
                End If

                lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)
                ' Re-runs the selection handler with empty EventArgs so dependent controls follow
                ' the token just written.
                cmbOptions_SelectedIndexChanged(sender, System.EventArgs.Empty)
            Case eOrderCodePart.Pressure, eOrderCodePart.CounterPressure
        End Select
    End Sub

    Protected Sub cmbOptionsOfVdsFront_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' This branch does not write the typed value itself; it refreshes the label and re-reads
        ' every field from the code, so combo text the code does not hold is replaced by the
        ' code's value.
        Select Case _Part
            Case eOrderCodePart.General
                lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)
                BindVsdFrontOptionsToDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Every click ends in SetOptions, so after the code changes the controls are reloaded from it;
    ''' for VSDfront during loading only that reload runs.
    ''' </summary>
    Protected Overrides Sub ControlOptions_click(ByVal Sender As Object, ByVal e As System.EventArgs)
        If _Ordercode.Serie = "VSDfront" Then
            If Not _bIsLoading Then
                Call ControlOptionsOfVsdFrontClick(Sender, e)
            End If
        Else
            Call ControlOptionsGeneral_click(Sender, e)
        End If
        SetOptions()
    End Sub

    ''' <summary>
    ''' Pushes the VSDfront fields of the code into the dialog: two radio groups, four combos and
    ''' the enabled states that depend on them. It is called after each VSDfront change, and its
    ''' EditValue and Text assignments raise the control events again.
    ''' </summary>
    Protected Sub BindVsdFrontOptionsToDialog()
        ' Adjustment 'B' is shown as the 'C' item of the first group and the cover sheet as 'AB'
        ' or '0'; UpdateOrderCode defaults a missing adjustment to 'B' when it rebuilds the code.
        Dim frontOrdercode As AirDiffusersOrdercode = CType(_Ordercode, AirDiffusersOrdercode)

        ' length
        rbtOptionsGroup2(0).EditValue = CStr(IIf(frontOrdercode.Adjustment = "B", "C", frontOrdercode.Adjustment))
        ' cover sheet
        rbtOptionsGroup2(1).EditValue = CStr(IIf(frontOrdercode.WithCoverSheet, "AB", "0"))

        ' The length choice is only enabled when the active length is shorter than the full
        ' length, e.g. Length 1200 with ActiveLength 1200 disables it and ActiveLength 1000
        ' enables it; the second cover-sheet item follows the same test at the end.
        rbtOptionsGroup2(0).Enabled = frontOrdercode.ActiveLength < frontOrdercode.Length
        ' adjust comboboxes
        ' length
        cmbOptions(0).Text = frontOrdercode.Length.ToString()
        ' Length cannot be edited: disabling it, dropping the buttons and the border leaves combo
        ' 0 as a plain value display, and combo 3 (offset Y) gets the same treatment.
        cmbOptions(0).Enabled = False
        cmbOptions(0).Properties.Buttons.Clear()
        cmbOptions(0).Properties.BorderStyle = BorderStyles.NoBorder
        ' active length
        cmbOptions(1).Text = frontOrdercode.ActiveLength.ToString()
        ' Refills combo 1 from option row 3 and pulls its text into the combo's range.
        Call SetComboBoxItemsAndRange(3, 1)
        ' position front X
        cmbOptions(2).Text = frontOrdercode.FrontOffsetX.ToString()
        ' The X offset is editable only for adjustment 'M'; its items come from option row 4.
        cmbOptions(2).Enabled = frontOrdercode.Adjustment = "M"
        Call SetComboBoxItemsAndRange(4, 2)
        ' position front Y
        cmbOptions(3).Text = frontOrdercode.FrontOffsetY.ToString()
        cmbOptions(3).Enabled = False
        cmbOptions(3).Properties.Buttons.Clear()
        cmbOptions(3).Properties.BorderStyle = BorderStyles.NoBorder
        rbtOptionsGroup2(1).Properties.Items(1).Enabled = frontOrdercode.ActiveLength < frontOrdercode.Length
    End Sub

    ''' <summary>
    ''' Rebuilds a combo's item list from one row of _ocOptions. An option is kept when its
    ''' restriction is empty or evaluates true against the current code and, for integer ('CBX')
    ''' rows, when it lies in the range stored in the combo's Tag. E.g. options '600;800;1000' with
    ''' restrictions ';;X' keep 600 and 800 and keep 1000 only if EvaluateOrdercode('X', part)
    ''' holds.
    ''' </summary>
    Protected Sub SetComboBoxItemsAndRange(ByVal optionIndex As Integer, ByVal comboBoxIndex As Integer)
        Dim isInteger As Boolean = _ocOptions(optionIndex).Control = "CBX"
        ' A missing Restriction or Options field becomes an empty string, which splits into one
        ' empty entry rather than none.
        Dim aRestrictions As String() = (If(_ocOptions(optionIndex).Restriction, String.Empty)).Split(";"c)
        Dim aOptions As String() = (If(_ocOptions(optionIndex).Options, String.Empty)).Split(";"c)
        Dim restrictionPart As String = _ocOptions(optionIndex).Type
        ' RestrictionPart, when set, names the part the restrictions are evaluated against;
        ' otherwise the row's Type is used.
        If Not _ocOptions(optionIndex).RestrictionPart Is Nothing Then
            restrictionPart = _ocOptions(optionIndex).RestrictionPart
        End If

        Dim values(aOptions.GetUpperBound(0)) As String
        Dim n As Integer = 0
        Dim itemValue As String
        For i As Integer = 0 To aOptions.GetUpperBound(0)
            ' Restrictions apply only when there is exactly one per option; any count mismatch
            ' treats every option as unrestricted.
            If aRestrictions.Length = aOptions.Length Then
                itemValue = aRestrictions(i).Trim()
            Else
                itemValue = ""
            End If
            If String.IsNullOrEmpty(itemValue) OrElse Ordercode.EvaluateOrdercode(itemValue, restrictionPart) Then
                ' CInt on the option text throws for a non-numeric option in an integer row.
                If Not isInteger OrElse IsInRange(CInt(aOptions(i)), cmbOptions(comboBoxIndex).Tag.ToString) Then
                    values(n) = aOptions(i)
                    n += 1
                End If
            End If
        Next
        ' Trims the array to the n kept entries; with n = 0, ReDim to upper bound -1 yields an
        ' empty array and the combo ends up with no items.
        ReDim Preserve values(n - 1)

        ' Items are replaced only when the list really differs, so a rebind with the same list
        ' does not clear and refill the combo.
        If Not ArraysAreEqual(values, cmbOptions(comboBoxIndex).Properties.Items) Then
            cmbOptions(comboBoxIndex).Properties.Items.BeginUpdate()
            cmbOptions(comboBoxIndex).Properties.Items.Clear()
            cmbOptions(comboBoxIndex).Properties.Items.AddRange(values)
            cmbOptions(comboBoxIndex).Properties.Items.EndUpdate()
        End If

        If isInteger Then
            Call AdjustRangeLabel(Me.cmbOptions(comboBoxIndex), Me.LblRange(comboBoxIndex), values)
            ' Text outside the range is replaced by the piece between '(' and '…' of the range
            ' label, e.g. a label 'Range (300…1200)' gives '300'; the current text must be numeric
            ' for CInt.
            If Not IsInRange(CInt(cmbOptions(comboBoxIndex).Text), cmbOptions(comboBoxIndex).Tag.ToString()) Then
                cmbOptions(comboBoxIndex).Text = LblRange(comboBoxIndex).Text.Split("("c, "…"c)(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the two VSDfront radio choices and the active length into the code, then rebinds only
    ''' when the printed code differs from the string taken before the edits.
    ''' </summary>
    Protected Sub ControlOptionsOfVsdFrontClick(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim frontOrdercode As AirDiffusersOrdercode = CType(_Ordercode, AirDiffusersOrdercode)
        Dim restoreOrdercode As String = frontOrdercode.ToString

        Dim sLength As String = CStr(Me.rbtOptionsGroup2(0).EditValue)

        Dim sCoverSheet As String = CStr(Me.rbtOptionsGroup2(1).EditValue)

        frontOrdercode.Adjustment = sLength
        ' The cover sheet is on only for the value 'AB'; any other value, including Nothing, turns
        ' it off.
        frontOrdercode.WithCoverSheet = (sCoverSheet = "AB")

        frontOrdercode.ActiveLength = Convert.ToDouble(Me.cmbOptions(1).Text)

        ' adjust active length
        frontOrdercode.ActiveLength = Convert.ToDouble(Me.cmbOptions(1).Text)
        If frontOrdercode.ToString() <> restoreOrdercode Then
            lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)
            Call BindVsdFrontOptionsToDialog()
        End If
    End Sub

    ''' <summary>
    ''' Handles a click on any option control for series other than VSDfront. It writes the clicked
    ''' control into the code, re-evaluates each control's restriction against the new code, moves
    ''' disabled selections to an enabled choice, writes the radio groups back and refreshes the
    ''' label. The order matters: enabling depends on the code just written, and the last
    ''' UpdateOrderCode has to see the corrected selections.
    ''' </summary>
    Protected Sub ControlOptionsGeneral_click(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim Sweq, Tag As String
        Dim Control As Control

        ' This first write lets the restriction checks below see the clicked value.
        Call UpdateOrderCode(grbOptions, _Part, Sender)

        If _Part = eOrderCodePart.General Then
            If _Ordercode.Serie = "VSD35" OrElse _Ordercode.Serie = "VSD50" Then
                ' For VSD35 and VSD50 a radio button change in the General part alters the front,
                ' so UpdateFront recalculates it through the typed view.
                If TypeOf (Sender) Is RadioButton Then
                    ' update front
                    AirDiffusersOrdercode.UpdateFront()
                End If
            End If
        End If

        For Each Control In Me.ControlList
            Select Case True
                Case TypeOf (Control) Is RadioGroup
                    Dim rbtGroup As RadioGroup
                    rbtGroup = CType(Control, RadioGroup)
                    ' A group with nothing selected is left as it is.
                    If rbtGroup.SelectedIndex > -1 Then
                        Dim RestoreItem As RadioGroupItem
                        RestoreItem = rbtGroup.Properties.Items(rbtGroup.SelectedIndex)
                        Tag = Control.Tag.ToString()
                        ' Tag.Length converts to Boolean, so an empty tag skips the group; a
                        ' non-empty tag names the part the item restrictions are evaluated
                        ' against.
                        If Tag.Length Then
                            For Each Item As RadioGroupItem In rbtGroup.Properties.Items
                                ' Each item's text in OptionsBag has the shape 'value;restriction'
                                ' and the second field is the restriction, so a text with no ';'
                                ' makes GetValue(1) throw.
                                Sweq = OptionsBag(Item).Split(";"c).GetValue(1).ToString().Trim()
                                Item.Enabled = _Ordercode.EvaluateOrdercode(Sweq, Tag)
                            Next
                            ' select first item if not enabled
                            If rbtGroup.SelectedIndex > 0 AndAlso Not rbtGroup.Properties.Items(rbtGroup.SelectedIndex).Enabled Then
                                ' A disabled selection after the first item falls back to item 0
                                ' whether or not item 0 is enabled; a disabled item 0 stays
                                ' selected.
                                rbtGroup.SelectedIndex = 0
                            End If
                        End If
                    End If

                Case TypeOf (Control) Is RadioButton
                    Dim Radio As RadioButton = CType(Control, RadioButton)
                    ' Radio buttons use their own Tag 'value;restriction' and the parent's Tag as
                    ' the part to evaluate against.
                    Dim groupTag As String = Radio.Parent.Tag.ToString()
                    Sweq = Radio.Tag.ToString().Split(";"c).GetValue(1).ToString().Trim()
                    If Sweq.Length > 0 Then
                        Radio.Enabled = _Ordercode.EvaluateOrdercode(Sweq, groupTag)
                        ' When the checked button is disabled, the first enabled sibling is
                        ' checked and written into the code at once, so later checks in this loop
                        ' see it; if no sibling is enabled the disabled one stays checked.
                        If Radio.Checked AndAlso Not Radio.Enabled Then
                            For Each siblingRadioButton As RadioButton In Radio.Parent.Controls.OfType(Of RadioButton)()
                                If siblingRadioButton.Enabled Then
                                    siblingRadioButton.Checked = True
                                    UpdateOrderCode(grbOptions, _Part, siblingRadioButton)
                                    ' exit loop
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                Case TypeOf (Control) Is CheckBox
                    Tag = Control.Parent.Tag.ToString()
                    Sweq = Control.Tag.ToString().Split(";"c).GetValue(1).ToString().Trim()
                    ' An empty restriction leaves the box enabled; a disabled box is unchecked,
                    ' and UpdateOrderCode ignores unchecked and disabled boxes, so its value drops
                    ' out of the code.
                    If Sweq.Length > 0 Then
                        Control.Enabled = _Ordercode.EvaluateOrdercode(Sweq, Tag)
                        If Not Control.Enabled Then
                            CType(Control, CheckBox).Checked = False
                        End If
                    End If

                ' Select Case True takes the first matching type, so a control that matched both
                ' types would only run the CheckBox branch.
                Case TypeOf (Control) Is CheckEdit
                    Tag = Control.Parent.Tag.ToString()
                    Sweq = Control.Tag.ToString().Split(";"c).GetValue(1).ToString().Trim()
                    If Sweq.Length > 0 Then
                        Control.Enabled = _Ordercode.EvaluateOrdercode(Sweq, Tag)
                        If Not Control.Enabled Then
                            CType(Control, CheckEdit).Checked = False
                        End If
                    End If

            End Select
        Next Control

        Select Case True
            Case TypeOf (Sender) Is CheckEdit
            ' A combo change can invalidate the radio buttons of the group right after the combo's
            ' group in grbOptions; if any of them is checked but disabled, the first enabled one
            ' is checked and written. The last group has no follower and is skipped.
            Case TypeOf (Sender) Is ComboBoxEdit
                Dim idx As Integer = Array.IndexOf(grbOptions, CType(Sender, ComboBoxEdit).Parent)
                If idx < grbOptions.GetUpperBound(0) Then
                    Dim controlsOfNextGroup = grbOptions(idx + 1).Controls.OfType(Of RadioButton)()
                    If controlsOfNextGroup.Any(Function(rb) rb.Checked AndAlso Not rb.Enabled) Then
                        For Each nextRadioButton As RadioButton In controlsOfNextGroup
                            If nextRadioButton.Enabled Then
                                nextRadioButton.Checked = True
                                UpdateOrderCode(grbOptions, _Part, nextRadioButton)
                                Exit For
                            End If
                        Next
                    End If
                End If
        End Select

        ' UpdateOrderCode rebuilds the part from every control in ControlList, so each call writes
        ' the now-corrected selections.
        For Each group In grbOptions
            For Each ctrl In group.Controls.OfType(Of RadioGroup)()
                For Each o In ctrl.Properties.Items
                    UpdateOrderCode(grbOptions, _Part, o)
                Next
            Next
        Next

        ' A last write after all corrections leaves the code matching the final control states.
        Call UpdateOrderCode(grbOptions, _Part, Sender)


        lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)

        ' In a wizard, the options of VSD series are locked again after each change.
        If _WizardData AndAlso Ordercode.Serie.StartsWith("VSD") Then
            MyBase.LockOptionsInWizardMode()
        End If
    End Sub
    ''' <summary>
    ''' VSDfront does nothing here, because its combos commit through cmbOptions_EditValueChanged,
    ''' which SetOptions attaches; VSD35 and VSD50 go through a filter and other series use the base
    ''' behaviour.
    ''' </summary>
    Protected Overrides Sub cmbOptions_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        Select Case _Ordercode.Serie
            Case "VSDfront"
                Return
            Case "VSD35", "VSD50"
                Call cmbOptionsOfVsd35n50_SelectedIndexChanged(Sender, e)
            Case Else
                MyBase.cmbOptions_SelectedIndexChanged(Sender, e)
        End Select
    End Sub

    Protected Sub cmbOptionsOfVsd35n50_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' On the Airflow part of VSD35/VSD50 the base handler is skipped; the Validated handler
        ' already writes the combo token and updates the front.
        If _Part = eOrderCodePart.Airflow Then Return
        MyBase.cmbOptions_SelectedIndexChanged(Sender, e)
    End Sub

    ''' <summary>
    ''' Attached in SetOptions to the VSDfront combos with typeable text; it forwards only when not
    ''' loading.
    ''' </summary>
    Private Sub cmbOptions_EditValueChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        If _Ordercode.Serie = "VSDfront" AndAlso Not _bIsLoading Then
            Call cmbOptionsOfVsdFront_EditValueChanged(Sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Commits a typed VSDfront value as soon as it is a whole number within the combo's allowed
    ''' values; text that is not an integer or not yet in range, such as a partly typed number,
    ''' writes nothing.
    ''' </summary>
    Private Sub cmbOptionsOfVsdFront_EditValueChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        If _bIsLoading Then Return

        Dim cmb As ComboBoxEdit = DirectCast(Sender, ComboBoxEdit)

        Dim value As Integer = 0

        If Integer.TryParse(cmb.Text, value) Then

            Dim lstPossibleValues As New List(Of String)
            For Each lstItem In cmb.Properties.Items
                lstPossibleValues.Add(lstItem.ToString())
            Next

            ' IsInRange gets the combo and its current items, so the value is checked against the
            ' list built by SetComboBoxItemsAndRange.
            If Not IsInRange(value, cmb, lstPossibleValues.ToArray()) Then Return

            Dim frontOrdercode As AirDiffusersOrdercode = CType(_Ordercode, AirDiffusersOrdercode)
            ' Combo 1 sets the active length and combo 2 the X offset; any other combo changes
            ' nothing but still refreshes the label and rebinds.
            Select Case True
                Case Sender.Equals(cmbOptions(1))
                    frontOrdercode.ActiveLength = Convert.ToDouble(Me.cmbOptions(1).Text)
                Case Sender.Equals(cmbOptions(2))
                    frontOrdercode.FrontOffsetX = Convert.ToDouble(Me.cmbOptions(2).Text)
            End Select
            lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)

            Call BindVsdFrontOptionsToDialog()
        End If
    End Sub

    Protected Sub cmbOptionsOfVsdFront_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim frontOrdercode As AirDiffusersOrdercode = CType(_Ordercode, AirDiffusersOrdercode)

        If Not _bIsLoading Then
            Select Case True
                Case Sender.Equals(cmbOptions(1))
                    frontOrdercode.ActiveLength = Convert.ToDouble(Me.cmbOptions(1).Text)
                Case Sender.Equals(cmbOptions(2))
                    frontOrdercode.FrontOffsetX = Convert.ToDouble(Me.cmbOptions(2).Text)
            End Select
        End If
        lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)
        Call BindVsdFrontOptionsToDialog()
    End Sub

    ''' <summary>
    ''' Builds a combo's display items from parallel option, text and restriction arrays. A
    ''' restricted option is listed only when its restriction evaluates true, shown as its
    ''' translated text with the raw value in brackets when the two differ, e.g. value '2' with text
    ''' 'Double' becomes 'Double (2)' after translation. Unrestricted options are listed as raw
    ''' values, filtered by a bracketed range in sRange when one is given.
    ''' </summary>
    Protected Overrides Function GetDataForComboBoxEdit(ByVal aOptions As String(), ByVal aOptionText As String(), ByVal aRestrictions As String(), ByVal oParts As String, ByVal sRange As String) As String()
        ' Sized for every option and shrunk to the n kept entries at the end; aRestrictions needs
        ' at least as many entries as aOptions.
        Dim aReturn(aOptions.GetUpperBound(0)) As String
        Dim bIsValid As Boolean
        Dim n As Integer = 0

        Dim Restriction As String
        Dim Value As String
        For i As Integer = 0 To aOptions.Length - 1
            Restriction = aRestrictions(i).Trim()
            Value = aOptions(i).Trim()

            If Restriction.Length > 0 Then
                ' DLQL evaluates against the part named by oParts; other series convert oParts to
                ' a part and evaluate with Airflow as the extra part argument.
                If Ordercode.Serie = "DLQL" Then
                    bIsValid = Ordercode.EvaluateOrdercode(Restriction, oParts)
                Else
                    bIsValid = Ordercode.EvaluateOrdercode(Restriction, OrdercodeHelper.StringToOrderCodePart(oParts), eOrderCodePart.Airflow)
                End If
                If bIsValid Then
                    ' Option text is optional per entry: a shorter text array or a blank text
                    ' makes the raw value the item.
                    If aOptionText.Length > i AndAlso aOptionText(i).Trim().Length > 0 Then
                        Dim translatedOptionText As String = aOptionText(i).Trim()
                        If Value.Length > 0 AndAlso (Value <> translatedOptionText) Then
                            aReturn(n) = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(translatedOptionText) & " (%1)".Replace("%1", Value)
                        Else
                            aReturn(n) = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(translatedOptionText)
                        End If
                    Else
                        aReturn(n) = Value
                    End If
                    n += 1
                End If
            Else
                ' Only a range written as '[...]' filters; CInt then needs each unrestricted value
                ' to be an integer, and a value outside the range is dropped.
                If Not String.IsNullOrEmpty(sRange) AndAlso sRange.StartsWith("[") AndAlso sRange.EndsWith("]") Then
                    If IsInRange(CInt(Value), sRange) Then
                        aReturn(n) = Value
                        n += 1
                    End If
                Else
                    aReturn(n) = Value
                    n += 1
                End If
            End If
        Next
        ' With nothing kept, n - 1 = -1 and the result is an empty array.
        ReDim Preserve aReturn(0 To n - 1)
        Return aReturn
    End Function

    ''' <summary>
    ''' Loads the dialog from the code: splits the edited part into tokens, sets each control from
    ''' its token by series, then writes the controls back with UpdateOrderCode so the code takes
    ''' over whatever the controls ended up holding. _bIsLoading stays True throughout, so the
    ''' VSDfront handlers ignore these programmatic changes.
    ''' </summary>
    Protected Overrides Sub SetOptions()

        Dim SplitOptions() As String = Nothing
        Dim CurrentOptions() As String

        Dim translateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        _bIsLoading = True

        Select Case _Part
            Case eOrderCodePart.General
                Select Case _Ordercode.Serie
                    Case "VSDfront"
                        ' VSDfront codes use '-', '/' and 'x' as separators, e.g.
                        ' 'VSDfront-M/1000x800x50x20/AB' splits into seven tokens; its binding
                        ' reads the typed object rather than these tokens.
                        SplitOptions = _Ordercode.ToString().Split("-"c, "/"c, "x"c)
                        For Each cmb As ComboBoxEdit In Me.cmbOptions
                            ' Only combos with a typeable text box get the handler; removing
                            ' before adding keeps a single subscription, although SetOptions runs
                            ' after every click.
                            If CType(cmb.Properties, RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.Standard Then
                                RemoveHandler cmb.EditValueChanged, AddressOf cmbOptions_EditValueChanged
                                AddHandler cmb.EditValueChanged, AddressOf cmbOptions_EditValueChanged
                            End If
                        Next
                    Case "TDF", "TDV"
                        ' 'SA-' becomes 'SA_' so the two-piece value stays one token;
                        ' UpdateOrderCode turns '_' back into '-' when writing.
                        SplitOptions = (_Ordercode.Part(_Part).Replace("SA-", "SA_") & "-0-0-0-0-0-0-0").Split("-"c)
                    Case Else
                        ' Seven '-0' pads make the set indices below exist even for short codes,
                        ' e.g. 'ADD-M' splits into 'ADD', 'M' and seven '0' tokens, and a pad
                        ' reads as '0' in the checks.
                        SplitOptions = (_Ordercode.Part(_Part) & "-0-0-0-0-0-0-0").Split("-"c)
                End Select

            Case eOrderCodePart.Airflow
                Select Case _Ordercode.Serie
                    Case "VDW"
                        ' VDW airflow tokens are split on '?' instead of 'x'.
                        SplitOptions = _Ordercode.Part(_Part).Split("?"c)
                    Case Else
                        SplitOptions = _Ordercode.Part(_Part).Split("x"c)
                End Select
            Case Else
                SplitOptions = _Ordercode.Part(_Part).Split("-"c)
        End Select

        ReDim CurrentOptions(SplitOptions.GetUpperBound(0))
        ' CurrentOptions keeps its own copy because SplitOptions is reused for option lists in the
        ' generic branch below.
        Array.Copy(SplitOptions, CurrentOptions, CurrentOptions.GetUpperBound(0) + 1)

        Select Case _Part

            Case eOrderCodePart.General
                Select Case _Ordercode.Serie
                    Case "ADD"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        ' For ADD, the fourth token is either 'L', which selects the first item,
                        ' or one of '0', 'M', 'MN' by index; any other value gives index -1 and no
                        ' selection. The check box takes 'L' from position 3 or 4.
                        If CurrentOptions(3) = "L" Then
                            rbtOptionsGroup2(2).SelectedIndex = 0
                        Else
                            rbtOptionsGroup2(2).SelectedIndex = Array.IndexOf(New String() {"0", "M", "MN"}, CurrentOptions(3))
                        End If

                        chkOptions(0).Checked = CBool(CurrentOptions(3) = "L" Or CurrentOptions(4) = "L")
                    Case "ADLR"
                        ' ADLR: a 'Q' at position 1 shifts the following tokens one place right,
                        ' so both branches read the same fields one index apart. Replace('0', '')
                        ' strips zeros, so a '0' token becomes an empty selection.
                        chkOptions(0).Checked = (CurrentOptions(1) = "Q")
                        If chkOptions(0).Checked Then
                            rbtOptionsGroup2(0).EditValue = CurrentOptions(2)
                            If CurrentOptions(3) <> "L" Then
                                rbtOptionsGroup2(1).EditValue = CurrentOptions(3).Replace("0", "")
                            End If
                        Else
                            rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                            If CurrentOptions(2) <> "L" Then
                                rbtOptionsGroup2(1).EditValue = CurrentOptions(2).Replace("0", "")
                            End If
                        End If
                        chkOptions(1).Checked = CBool(CurrentOptions(2) = "L" Or CurrentOptions(3) = "L" Or CurrentOptions(4) = "L")
                    Case "DCS"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        rbtOptionsGroup2(2).EditValue = CurrentOptions(3)
                    Case "DLQ"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(1)
                        If CurrentOptions(2) <> "L" Then
                            rbtOptionsGroup2(2).EditValue = CurrentOptions(2).Replace("0", "")
                        End If
                        chkOptions(0).Checked = CBool(CurrentOptions(2) = "L" Or CurrentOptions(3) = "L")

                    Case "DLQ-AZ"
                        chkOptions(0).Checked = (CurrentOptions(2) = "M")

                    Case "DLQL-AB"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(2)

                    Case "DLQL"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        rbtOptionsGroup2(2).EditValue = CurrentOptions(3)
                        ' For DLQL, a 'V' at position 3 clears and disables check box 0; otherwise
                        ' an 'M' at position 4 checks it.
                        If CurrentOptions(3) = "V" Then
                            chkOptions(0).EditValue = ""
                            chkOptions(0).Enabled = False
                        Else
                            chkOptions(0).Enabled = True
                            chkOptions(0).Checked = (CurrentOptions(4) = "M")
                        End If
                        chkOptions(1).Checked = CurrentOptions(4) = "L" OrElse CurrentOptions(5) = "L"

                    Case "DQ"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                        ' DQ stores a 1-based number, so '3' selects combo index 2; non-numeric
                        ' text makes CType throw.
                        cmbOptions(0).SelectedIndex = CType(CurrentOptions(1), Integer) - 1
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)

                    Case "FD", "VDW"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).Enabled = Not _WizardData
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        rbtOptionsGroup2(2).EditValue = CurrentOptions(3)
                        ' Position 4 goes to group 3 only when it is 'M' or 'MN'; anything else,
                        ' such as an 'L' for the check box, empties group 3.
                        If CurrentOptions(4).Equals("M") Or CurrentOptions(4).Equals("MN") Then
                            rbtOptionsGroup2(3).EditValue = CurrentOptions(4)
                        Else
                            rbtOptionsGroup2(3).EditValue = ""
                        End If
                        chkOptions(0).Checked = CBool(CurrentOptions(4) = "L" Or CurrentOptions(5) = "L")

                    Case "FDE"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(0).Enabled = Not _WizardData
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        If CurrentOptions(3) <> "L" Then
                            rbtOptionsGroup2(2).EditValue = CurrentOptions(3).Replace("0", "")
                        End If
                        chkOptions(0).Checked = CBool(CurrentOptions(3) = "L" Or CurrentOptions(4) = "L")
                    Case "RFD"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        chkOptions(0).Checked = (CurrentOptions(2) = "D")
                        If CurrentOptions(2) = "D" Then
                            rbtOptionsGroup2(1).EditValue = CurrentOptions(3).Replace("0", "")
                            If CurrentOptions(4) <> "L" Then
                                rbtOptionsGroup2(2).EditValue = CurrentOptions(4).Replace("0", "")
                            End If
                        Else
                            rbtOptionsGroup2(1).EditValue = CurrentOptions(2).Replace("0", "")
                            If CurrentOptions(3) <> "L" Then
                                rbtOptionsGroup2(2).EditValue = CurrentOptions(3).Replace("0", "")
                            End If
                        End If
                        chkOptions(1).Checked = CBool(CurrentOptions(3) = "L" Or CurrentOptions(4) = "L" Or CurrentOptions(5) = "L")

                    Case "TDF", "TDV"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        rbtOptionsGroup2(1).Enabled = Not _WizardData
                        rbtOptionsGroup2(2).EditValue = CurrentOptions(3)
                        ' And binds tighter than Or, so group 3 is emptied when token 4 starts
                        ' with '0', or when it starts with 'L' and token 5 starts with '0', e.g.
                        ' 'L','0' gives '' and 'M','0' gives 'M'; IIf evaluates both results.
                        rbtOptionsGroup2(3).EditValue = IIf(CStr(CurrentOptions(4).First) = "0" Or CStr(CurrentOptions(4).First) = "L" And CStr(CurrentOptions(5).First) = "0", "", CurrentOptions(4))
                        chkOptions(0).Checked = CBool(CurrentOptions(4) = "L" Or CurrentOptions(5) = "L")

                    Case "VD"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        ' VD finds its optional flags by searching the whole General part for
                        ' '-E', '-K' and '-S' rather than by position; a code with both '-K' and
                        ' '-S' shows 'K'.
                        If _Ordercode.Part(eOrderCodePart.General).Contains("-E") Then
                            rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        Else
                            rbtOptionsGroup2(1).EditValue = ""
                        End If
                        If _Ordercode.Part(eOrderCodePart.General).Contains("-K") Then
                            rbtOptionsGroup2(2).EditValue = "K"
                        ElseIf _Ordercode.Part(eOrderCodePart.General).Contains("-S") Then
                            rbtOptionsGroup2(2).EditValue = "S"
                        Else
                            rbtOptionsGroup2(2).EditValue = ""
                        End If

                    Case "VDR"
                        ' VDR: when token 1 is 'H' or 'V', it is the first choice and token 2 the
                        ' second; otherwise the first group is empty and token 1 holds the second
                        ' choice.
                        If Array.IndexOf(New String() {"H", "V"}, CurrentOptions(1)) > -1 Then
                            rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                            rbtOptionsGroup2(1).EditValue = CurrentOptions(2).Replace("0", "")
                        Else
                            rbtOptionsGroup2(0).EditValue = ""
                            rbtOptionsGroup2(1).EditValue = CurrentOptions(1).Replace("0", "")
                        End If
                    Case "VDL"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                        ' VDL: an 'L' at position 3 shifts the rest by one. A 'K' or 'S' token
                        ' fills group 3 and the token after it fills group 4; without one, group 3
                        ' is empty and that same token goes to group 4.
                        chkOptions(0).Checked = (CurrentOptions(3) = "L")
                        If CurrentOptions(3) = "L" Then
                            rbtOptionsGroup2(2).EditValue = CurrentOptions(4)
                            If CurrentOptions(5) = "K" Or CurrentOptions(5) = "S" Then
                                rbtOptionsGroup2(3).EditValue = CurrentOptions(5)
                                rbtOptionsGroup2(4).EditValue = CurrentOptions(6)
                            Else
                                rbtOptionsGroup2(3).EditValue = ""
                                rbtOptionsGroup2(4).EditValue = CurrentOptions(5)
                            End If

                        Else
                            rbtOptionsGroup2(2).EditValue = CurrentOptions(3)
                            If CurrentOptions(4) = "K" Or CurrentOptions(4) = "S" Then
                                rbtOptionsGroup2(3).EditValue = CurrentOptions(4)
                                rbtOptionsGroup2(4).EditValue = CurrentOptions(5)
                            Else
                                rbtOptionsGroup2(3).EditValue = ""
                                rbtOptionsGroup2(4).EditValue = CurrentOptions(4)
                            End If

                        End If

                    Case "VSD35", "VSD50"
                        cmbOptions(0).SelectedIndex = CType(CurrentOptions(1), Integer) - 1
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(2)
                        chkOptions(0).Checked = (CurrentOptions(3) = "M")
                        ' Token 2 equal to 'F' disables check box 0.
                        chkOptions(0).Enabled = (CurrentOptions(2) <> "F")
                        chkOptions(1).Checked = CBool(CurrentOptions(3) = "L" Or CurrentOptions(4) = "L")

                    Case "VSD15"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        chkOptions(0).Checked = (CurrentOptions(2) = "M")
                        ' VSD15 looks for 'M', 'Z0' and 'L' at each position they can take,
                        ' depending on whether the optional tokens before them are present.
                        chkOptions(1).Checked = CBool(CurrentOptions(2) = "Z0" Or CurrentOptions(3) = "Z0")
                        chkOptions(2).Checked = CBool(CurrentOptions(2) = "L" Or CurrentOptions(3) = "L" Or CurrentOptions(4) = "L")

                    Case "VSDfront"
                        BindVsdFrontOptionsToDialog()

                    Case "ASL", "AT", "VAT", "AWT", "SL", "TR", "TRS"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                    Case "AH", "AF"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                    Case "TRS-R"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                    Case "TRS-K"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                    Case "KS"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                    Case "DUK"
                        SetOptionForDUK(Me.rbtOptionsGroup2, CurrentOptions, _ocOptions)

                    Case "XARTO"
                        Me.cmbOptions(0).SelectedItem = CurrentOptions(1)
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(2)
                    Case "AIRNAMIC"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)

                    Case Else
                        ' Series without a branch load generically: for each 'RB' option row,
                        ' every control in the matching group gets a Boolean EditValue (the second
                        ' '=' compares) telling whether token i + 1 equals the option at that
                        ' control's index in the row's list. The loop casts each control of those
                        ' groups to RadioGroup.
                        For i As Integer = 0 To _ocOptions.Length - 1
                            SplitOptions = (If(_ocOptions(i).Options, String.Empty)).Split(";"c)
                            Select Case _ocOptions(i).Control.ToString().Trim()
                                Case "RB"
                                    Dim iItem As Integer = 0
                                    Dim rbtGroup As RadioGroup
                                    For Each rbtGroup In grbOptions(i).Controls
                                        rbtGroup.EditValue = CurrentOptions(i + 1) = SplitOptions(iItem)
                                        iItem += 1
                                    Next
                            End Select
                        Next
                End Select
            Case eOrderCodePart.Airflow
                Select Case _Ordercode.Serie
                    ' These series keep only the size token, in the first combo.
                    Case "ADD", "FD", "RFD", "TDF", "TDV", "VD", "DLQ", "VDL", "DLQL"
                        cmbOptions(0).SelectedItem = CurrentOptions(0)

                    Case "ADLR"
                        ' ADLR airflow has either one token (type) or two (adjustment, then type).
                        Select Case CurrentOptions.GetUpperBound(0)
                            Case 0
                                ' single price/type
                                cmbOptions(0).SelectedItem = CurrentOptions(0)
                            Case 1
                                'single price/type and pos. adjustment
                                rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                                cmbOptions(0).SelectedItem = CurrentOptions(1)
                        End Select

                    Case "DCS"
                        'shut off valve
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                        cmbOptions(0).SelectedItem = CurrentOptions(1)

                    Case "DLK-Fb"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "DLQ-AZ"
                        'shut off valve
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)

                    Case "DUK"
                        ' DUK re-splits the airflow on 'x'; the second combo is used only when
                        ' Query('R') holds.
                        Dim CurrentValue() As String = _Ordercode.Part(eOrderCodePart.Airflow).Split("x"c)
                        cmbOptions(1).Enabled = _Ordercode.Query("R")
                        cmbOptions(0).SelectedItem = CurrentValue(0)
                        If cmbOptions(1).Enabled Then
                            cmbOptions(1).SelectedItem = CurrentValue(1)
                        End If

                    Case "FDE"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(1)

                    Case "VDR"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "VDW"
                        cmbOptions(0).SelectedItem = CurrentOptions(0)
                    Case "VSD15"
                        cmbOptions(0).SelectedItem = CurrentOptions(0)

                    Case "VSD35"
                        ' Setting Text rather than SelectedItem lets the VSD35/VSD50 size show a
                        ' value that is not among the items.
                        cmbOptions(0).Text = CurrentOptions(0)
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)
                    Case "VSD50"
                        cmbOptions(0).Text = CurrentOptions(0)
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        rbtOptionsGroup2(1).EditValue = CurrentOptions(2)

                    Case "ASL", "AT", "SL", "TR"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        cmbOptions(0).SelectedItem = CurrentOptions(0)
                    Case "VAT", "TRS", "TRS-K", "TRS-R"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        cmbOptions(0).SelectedItem = CurrentOptions(0)
                    Case "AH", "AF"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        cmbOptions(0).SelectedItem = CurrentOptions(0)
                    Case "AWT", "KS"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(1)
                        cmbOptions(0).SelectedItem = CurrentOptions(0)
                    Case "XARTO"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case Else
                        ' Generic airflow: every 'CB' row sets the first control of its group from
                        ' the token at the same index.
                        For i As Integer = 0 To _ocOptions.Length - 1
                            Select Case _ocOptions(i).Control.ToString().Trim()
                                Case "CB"
                                    CType(grbOptions(i).Controls(0), ComboBoxEdit).SelectedItem = CurrentOptions(i)
                            End Select
                        Next
                End Select

            Case eOrderCodePart.Pressure
                Select Case _Ordercode.Serie
                    Case "ADLR"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "DLQ"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "VSD15"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "VSD35", "VSD50"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "ASL", "AWT", "TR", "TRS", "TRS-K"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "SL"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "AT", "VAT", "AH"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                End Select

            Case eOrderCodePart.CounterPressure
                Select Case _Ordercode.Serie
                    Case "VDW", "TDV"
                        If _Ordercode.Query("Z") OrElse _Ordercode.Query("A") Then
                        End If
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                        ' If the item for the current value is disabled, the next item is
                        ' selected; the value must be in the list and a next item must exist, or
                        ' the index access throws.
                        Dim itemIndex As Integer = rbtOptionsGroup2(0).Properties.Items.GetItemIndexByValue(CurrentOptions(0))
                        If Not rbtOptionsGroup2(0).Properties.Items(itemIndex).Enabled Then
                            rbtOptionsGroup2(0).SelectedIndex = itemIndex + 1
                        End If
                    Case "VSD35", "VSD50"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "ASL", "AWT"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "TR", "TRS"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "AH"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "AT", "VAT"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                End Select

            Case eOrderCodePart.Accessories
                Select Case _Ordercode.Serie
                    Case "DLQ"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "TR", "TRS"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "DUK"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case "VSD15"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                        Dim itemIndex As Integer = rbtOptionsGroup2(0).Properties.Items.GetItemIndexByValue(CurrentOptions(0))
                        If Not rbtOptionsGroup2(0).Properties.Items(itemIndex).Enabled Then
                            rbtOptionsGroup2(0).SelectedIndex = itemIndex + 1
                        End If
                    Case "AIRNAMIC"
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                    Case Else
                        rbtOptionsGroup2(0).EditValue = CurrentOptions(0)
                End Select

            Case eOrderCodePart.Lid
                rbtOptionsGroup2(0).EditValue = CurrentOptions(0)

            Case eOrderCodePart.ForSealing
                rbtOptionsGroup2(0).EditValue = CurrentOptions(0)

            Case eOrderCodePart.Housing
                ' A housing token '0' is shown as the standard entry with a number in brackets: a
                ' constant suffix when Query('T') holds, otherwise the airflow value minus 2, e.g.
                ' airflow '600' shows '(598)'. UpdateOrderCode maps both texts back to '0'.
                If CurrentOptions(0) = "0" Then
                    If Ordercode.Query("T") Then
                        Me.cmbOptions(0).Text = translateService.Translate("0 Standard") & " (593)"
                    Else
                        Me.cmbOptions(0).Text = translateService.Translate("0 Standard") & " (" & CType(Ordercode.Part(eOrderCodePart.Airflow), Integer) - 2 & ")"
                    End If
                Else
                    Me.cmbOptions(0).Text = CurrentOptions(0)
                End If

            Case eOrderCodePart.ForFunctioning
        End Select
        ' Writing the controls back before loading ends makes the code agree with what the
        ' controls accepted.
        Call UpdateOrderCode(grbOptions, _Part, Nothing)

        lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)
        _bIsLoading = False

    End Sub

    ''' <summary>
    ''' DUK General loader: token 1 goes to the first group. For the second and third groups, the
    ''' first item whose value occurs anywhere among the tokens is selected, so token order does not
    ''' matter; no match, or token 1 equal to 'F', selects item 0.
    ''' </summary>
    Private Sub SetOptionForDUK(ByVal radioGroups As RadioGroup(), ByVal options As String(), ByVal drOptions As OrdercodeOptionsLegacy())
        Me.rbtOptionsGroup2(0).EditValue = options(1)

        Dim firstOption As RadioGroupItem = Nothing
        For Each groupItem As RadioGroupItem In Me.rbtOptionsGroup2(1).Properties.Items
            If options.Contains(groupItem.Value.ToString()) Then
                firstOption = groupItem
                Exit For
            End If
        Next

        If firstOption Is Nothing OrElse options(1).Equals("F") Then
            Me.rbtOptionsGroup2(1).SelectedIndex = 0
        Else
            Me.rbtOptionsGroup2(1).EditValue = firstOption.Value.ToString()
        End If

        Dim secondOption As RadioGroupItem = Nothing
        For Each groupItem As RadioGroupItem In Me.rbtOptionsGroup2(2).Properties.Items
            If options.Contains(groupItem.Value.ToString()) Then
                secondOption = groupItem
                Exit For
            End If
        Next

        If secondOption Is Nothing OrElse options(1).Equals("F") Then
            Me.rbtOptionsGroup2(2).SelectedIndex = 0
        Else
            Me.rbtOptionsGroup2(2).EditValue = secondOption.Value.ToString()
        End If
    End Sub

    ''' <summary>
    ''' On an OK close, checks the series' rules and settles each conflict by asking the user to
    ''' accept a replacement value. Only 'MSB' rows count: a rule applies when its RuleOption
    ''' evaluates true against its RulePart, and conflicts when one of its bad values is found in
    ''' the LookPart. Answering OK rewrites that part; Cancel keeps the form open.
    ''' </summary>
    Protected Overrides Sub frmOptions_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim permissionOption As String
        Dim tZalneroRules() As OrdercodeOptionsLegacy
        Dim sOptions, sRestriction, sRestrictionText, sBadGoodText, sLookPart As String
        Dim eLookPart As eOrderCodePart
        Dim nLookItemPosition As Integer
        Dim bIsOk As Boolean = True
        Dim sBadValue, sBadText, sGoodValue, sGoodText As String
        Dim sValue As String

        Dim translateService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If MyBase.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim permissionOptions(2) As String
            ' Template 0 is for a selection that causes the conflict and template 1 for removing
            ' one; {0} to {6} take the condition, its text, the rule title, the bad and good
            ' values and their texts.
            permissionOptions(0) = translateService.Translate("The current selection '{0}' ({1}) results in a '{2} conflict'. By clicking OK the {2} '{3}' ({5}) will be changed to '{4}' ({6}) to resolve the conflict.")
            permissionOptions(1) = translateService.Translate("Removing the selection '{0}' ({1}) results in a '{2} conflict'. By clicking OK the {2} '{3}' ({5}) will be changed to '{4}' ({6}) to resolve the conflict.")

            ' Rules are fetched by series each time the dialog closes with OK.
            tZalneroRules = Tools.Zalnero.GetRules(_Ordercode.Serie).ToArray()
            Do
                bIsOk = True
                If tZalneroRules IsNot Nothing Then
                    For i As Integer = 0 To tZalneroRules.GetUpperBound(0)
                        Select Case tZalneroRules(i).Control
                            Case "MSB"
                                sOptions = If(tZalneroRules(i).Options, String.Empty)
                                sValue = If(tZalneroRules(i).Titel, String.Empty)
                                permissionOption = If(tZalneroRules(i).RuleOption, String.Empty)
                                sRestrictionText = If(tZalneroRules(i).RuleOptionText, String.Empty)
                                sBadGoodText = If(tZalneroRules(i).RulesBadGoodText, String.Empty)
                                sRestriction = If(tZalneroRules(i).RulePart, String.Empty)

                                sLookPart = If(tZalneroRules(i).LookPart, String.Empty)

                                ' LookPart is either a part name or a part name with a suffix such
                                ' as ':1', meaning token 1 of the 'x'-split airflow; -1 stands for
                                ' the whole part.
                                If sLookPart.Contains(":") Then
                                    eLookPart = OrdercodeHelper.StringToOrderCodePart(sLookPart.Split(":"c)(0))
                                    nLookItemPosition = CInt(sLookPart.Split(":"c)(1))
                                Else
                                    eLookPart = OrdercodeHelper.StringToOrderCodePart(sLookPart)
                                    nLookItemPosition = -1
                                End If

                                If _Ordercode.EvaluateOrdercode(permissionOption, sRestriction) Then
                                    sBadValue = If(tZalneroRules(i).BadValue, String.Empty)
                                    sGoodValue = If(tZalneroRules(i).GoodValue, String.Empty)

                                    ' A '?' value is resolved from the airflow part by
                                    ' GetCharacter, and the result is put into the other value's
                                    ' '?' placeholder.
                                    If sGoodValue = "?" Then
                                        sGoodValue = GetCharacter(Ordercode.Part(eOrderCodePart.Airflow), sBadValue, sGoodValue.Chars(0))
                                        sBadValue = sBadValue.Replace("?", sGoodValue)
                                    End If
                                    If sBadValue = "?" Then
                                        sBadValue = GetCharacter(Ordercode.Part(eOrderCodePart.Airflow), sBadValue, sBadValue.Chars(0))
                                        sGoodValue = sGoodValue.Replace("?", sBadValue)
                                    End If
                                    ' A good value starting with 'GetFirstValidValue' is replaced
                                    ' by the first option that passes its restriction, searched on
                                    ' a clone so the real code does not change during the search.
                                    If sGoodValue.StartsWith("GetFirstValidValue") Then
                                        sGoodValue = GetFirstValidValue(eLookPart, nLookItemPosition, CType(_Ordercode.CloneDataContract(), Tools.OrderCode.Ordercode))
                                    End If

                                    ' For DLQ, when the bad and good values are equal, the bad
                                    ' value is cleared for ADLQ with 'E6-C-0' and for DLQ with a
                                    ' RAL ForFunctioning.
                                    If sBadValue = sGoodValue AndAlso _Ordercode.Serie = "DLQ" Then
                                        If _Ordercode.Query("DLQ") And _Ordercode.Part(eOrderCodePart.ForFunctioning).IndexOf("RAL") > -1 Then
                                            sBadValue = ""
                                        End If
                                        If _Ordercode.Query("ADLQ") And _Ordercode.Part(eOrderCodePart.ForFunctioning) = "E6-C-0" Then
                                            sBadValue = ""
                                        End If
                                    End If

                                    Dim bHasConflict As Boolean = False


                                    Dim arrValues As String() = sBadValue.Split(";"c)
                                    For j As Integer = 0 To arrValues.GetUpperBound(0)
                                        ' In RegEx mode each bad value is a pattern matched
                                        ' against the look part.
                                        If sOptions = "RegEx" Then
                                            If CType(_Ordercode, Tools.OrderCode.Ordercode).Regex(arrValues(j).ToString(), eLookPart) Then
                                                ' For the pattern '^\d+$' the good value is a format
                                                ' string filled with the current value and a paired
                                                ' size, e.g. part '160' gives {0} = '160' and {1} =
                                                ' '315'; an unlisted value leaves f at 0. For
                                                ' '\d+x\d+' only the first 'x' token is filled in.
                                                If sBadValue = "^\d+$" Then
                                                    sBadValue = _Ordercode.Part(eLookPart)
                                                    Dim f As Integer
                                                    Select Case _Ordercode.Part(eLookPart)
                                                        Case "100"
                                                            f = 200
                                                        Case "125"
                                                            f = 250
                                                        Case "160"
                                                            f = 315
                                                        Case "200", "250", "315"
                                                            f = 500
                                                        Case "400"
                                                            f = 630
                                                    End Select
                                                    sGoodValue = String.Format(sGoodValue, sBadValue.Split("x"c)(0), f.ToString())
                                                ElseIf sBadValue = "\d+x\d+" Then
                                                    sBadValue = _Ordercode.Part(eLookPart)
                                                    sGoodValue = String.Format(sGoodValue, sBadValue.Split("x"c)(0))
                                                End If
                                                bHasConflict = True
                                            End If
                                        Else
                                            ' With a position, only an Airflow look part is
                                            ' compared, the token at that position against the
                                            ' whole bad value.
                                            If nLookItemPosition > -1 Then
                                                If eLookPart = eOrderCodePart.Airflow Then
                                                    bHasConflict = (_Ordercode.Part(eOrderCodePart.Airflow).Split("x"c)(nLookItemPosition) = sBadValue)
                                                End If
                                            Else
                                                ' Without a position, the first listed bad value
                                                ' that Query finds in the look part becomes the
                                                ' reported bad value.
                                                If _Ordercode.Query(arrValues(j).ToString(), eLookPart) Then
                                                    sBadValue = arrValues(j).ToString()
                                                    bHasConflict = True
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Next
                                    If bHasConflict Then
                                        If sBadGoodText.Length > 0 Then
                                            sBadText = sBadGoodText.Split(";"c).GetValue(0).ToString()
                                            sGoodText = sBadGoodText.Split(";"c).GetValue(1).ToString()
                                        Else
                                            sBadText = ""
                                            sGoodText = ""
                                        End If

                                        Dim sRestriction1 As String = permissionOption
                                        ' A condition starting with '(' is not shown in the
                                        ' message; its slot is left empty.
                                        If System.Text.RegularExpressions.Regex.IsMatch(permissionOption, "^\(", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace) Then
                                            sRestriction1 = ""
                                        End If
                                        If eLookPart = eOrderCodePart.Housing Then
                                            sBadValue = Ordercode.Part(eOrderCodePart.Housing)
                                        End If

                                        ' A leading '!' selects the 'removing' template, and the
                                        ' '!' is stripped before translation.
                                        If permissionOption(0) = "!"c Then
                                            permissionOptions(2) = String.Format(permissionOptions(1), translateService.Translate(sRestriction1.TrimStart("!"c)), translateService.Translate(sRestrictionText), translateService.Translate(sValue), sBadValue, sGoodValue, translateService.Translate(sBadText), translateService.Translate(sGoodText))
                                        Else
                                            permissionOptions(2) = String.Format(permissionOptions(0), translateService.Translate(sRestriction1), translateService.Translate(sRestrictionText), translateService.Translate(sValue), sBadValue, sGoodValue, translateService.Translate(sBadText), translateService.Translate(sGoodText))
                                        End If

                                        ' Switches 'results in a' to 'results in an' when any 'a'
                                        ' followed by a space and a vowel occurs; the search
                                        ' covers the whole message, not only that phrase.
                                        If permissionOptions(2).IndexOf("a a") > -1 OrElse permissionOptions(2).IndexOf("a e") > -1 _
                                            OrElse permissionOptions(2).IndexOf("a i") > -1 OrElse permissionOptions(2).IndexOf("a o") > -1 OrElse permissionOptions(2).IndexOf("a u") > -1 Then
                                            permissionOptions(2) = permissionOptions(2).Replace(translateService.Translate("results in a"), translateService.Translate("results in an"))
                                        End If
                                        ' Empty placeholders leave '()' and "'' " behind, e.g. an
                                        ' empty bad text turns "({5})" into '()'; these and the
                                        ' double spaces they cause are removed.
                                        permissionOptions(2) = permissionOptions(2).Replace("()", "").Replace("'' ", "").Replace("  ", " ")
                                        Select Case DevExpress.XtraEditors.XtraMessageBox.Show(permissionOptions(2), translateService.Translate(sValue), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                            Case System.Windows.Forms.DialogResult.OK
                                                Select Case eLookPart
                                                    Case eOrderCodePart.General
                                                        ' General: the first '-' token equal to the bad
                                                        ' value is replaced; the bad value must be a whole
                                                        ' token, or IndexOf returns -1 and the assignment
                                                        ' throws.
                                                        arrValues = _Ordercode.Part(eLookPart).Split("-"c)
                                                        Dim replaceIndex As Integer = Array.IndexOf(arrValues, sBadValue)
                                                        Dim arrReturnvalues(arrValues.GetUpperBound(0)) As String
                                                        Array.Copy(arrValues, arrReturnvalues, arrReturnvalues.GetUpperBound(0) + 1)
                                                        arrReturnvalues(replaceIndex) = sGoodValue

                                                        _Ordercode.Part(eOrderCodePart.General) = [String].Join("-", arrReturnvalues)

                                                        Select Case _Ordercode.Serie
                                                            Case "DUK"
                                                                ' DUK codes drop trailing '-' left by empty tokens.
                                                                _Ordercode.Part(eOrderCodePart.General) = _Ordercode.Part(eOrderCodePart.General).TrimEnd("-"c)
                                                            Case "DLQ"
                                                                If _Ordercode.Query("ADLQ") Then
                                                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "E6-C-0"
                                                                End If
                                                                If _Ordercode.Query("DLQ") Then
                                                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9010"
                                                                End If
                                                        End Select
                                                    Case eOrderCodePart.Airflow
                                                        Select Case _Ordercode.Serie
                                                            Case "VDW", "ADLR", "DUK"
                                                                _Ordercode.Part(eLookPart) = sGoodValue
                                                            Case Else
                                                                ' Other series: with a position, that token is
                                                                ' replaced, e.g. '600x400' at position 1 with good
                                                                ' '500' gives '600x500'; without one, the first
                                                                ' token equal to the bad value is replaced.
                                                                arrValues = _Ordercode.Part(eLookPart).Split("x"c)
                                                                Dim arrReturnvalues(arrValues.GetUpperBound(0)) As String
                                                                Array.Copy(arrValues, arrReturnvalues, arrReturnvalues.GetUpperBound(0) + 1)
                                                                If nLookItemPosition > -1 Then
                                                                    arrReturnvalues(nLookItemPosition) = sGoodValue
                                                                Else
                                                                    Dim replaceIndex As Integer = Array.IndexOf(arrValues, sBadValue)
                                                                    arrReturnvalues(replaceIndex) = sGoodValue
                                                                End If
                                                                _Ordercode.Part(eOrderCodePart.Airflow) = [String].Join("x", arrReturnvalues)
                                                        End Select
                                                    Case eOrderCodePart.Accessories
                                                        Select Case _Ordercode.Serie
                                                            Case "VSD15"
                                                                ' For accessories only ForFunctioning is set here;
                                                                ' VSD15 also leaves the rule loop, so later rules
                                                                ' are not checked in this pass.
                                                                If _Ordercode.Query("Z0") Then
                                                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "E6-C-0"
                                                                End If
                                                                If _Ordercode.Query("!Z0") Then
                                                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9005"
                                                                End If
                                                                Exit For
                                                            Case "DLQ"
                                                                If _Ordercode.Query("ADLQ") Then
                                                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "E6-C-0"
                                                                End If
                                                                If _Ordercode.Query("DLQ") Then
                                                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9010"
                                                                End If
                                                        End Select
                                                    Case Else
                                                        ' Any other part is replaced whole by the good
                                                        ' value.
                                                        _Ordercode.Part(eLookPart) = sGoodValue
                                                End Select
                                                lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.Short)
                                                Exit Select
                                            Case System.Windows.Forms.DialogResult.Cancel
                                                ' Cancel keeps the dialog open; the rule loop goes
                                                ' on, so later rules may still prompt.
                                                e.Cancel = True
                                            Case Else ' do nothing just go through loop
                                        End Select
                                    End If
                                End If
                        End Select
                    Next
                End If
            Loop Until bIsOk
        End If

    End Sub

    ''' <summary>
    ''' Finds the first option of an option row that satisfies its own restriction: each option is
    ''' written into the given code at the position and the restriction with the same index is
    ''' evaluated. Returns that option, or an empty string when none passes or the row does not
    ''' exist. It changes the passed code and leaves it holding the last tried option, so callers
    ''' pass a clone.
    ''' </summary>
    Protected Function GetFirstValidValue(ByVal tryForOptionPart As eOrderCodePart, ByVal tryForOptionPosition As Integer, ByVal tryInOrdercode As Tools.OrderCode.Ordercode) As String
        Dim translatedOptionValues As String = String.Empty

        Dim splitPart As Char = "-"c
        ' Airflow and Housing tokens are 'x'-separated; all other parts are '-'-separated.
        If tryForOptionPart = eOrderCodePart.Airflow Then
            splitPart = "x"c
        End If
        If tryForOptionPart = eOrderCodePart.Housing Then
            splitPart = "x"c
        End If

        ' ElementAtOrDefault yields Nothing for a position past the last row, which gives an empty
        ' result.
        Dim oOptions As OrdercodeOptionsLegacy = Tools.Zalnero.GetOrdercodeOptions(tryInOrdercode.Serie, CInt(tryForOptionPart)).ElementAtOrDefault(tryForOptionPosition)
        If oOptions IsNot Nothing Then
            Dim oRestrictionPart As String = If(oOptions.RestrictionPart, String.Empty)
            Dim [option] As String() = (If(oOptions.Options, String.Empty)).Split(";"c)
            Dim restriction As String() = (If(oOptions.Restriction, String.Empty)).Split(";"c)
            Dim arrValues As String() = tryInOrdercode.Part(tryForOptionPart).Split(splitPart)
            For j As Integer = 0 To [option].GetUpperBound(0)
                ' The position must exist in the split part, and the restriction list needs an
                ' entry for each option.
                arrValues(tryForOptionPosition) = [option](j)
                tryInOrdercode.Part(tryForOptionPart) = String.Join(CStr(splitPart), arrValues)

                If tryInOrdercode.EvaluateOrdercode(restriction(j), oRestrictionPart) Then
                    translatedOptionValues = [option](j)
                    Exit For
                End If
            Next
        End If
        Return translatedOptionValues
    End Function

    ''' <summary>
    ''' Empty override: a click on help runs no code in this form.
    ''' </summary>
    Protected Overrides Sub pbtHelp_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Rebuilds the part nPart from the controls. It walks ControlList in order, keeps each group's
    ''' value in one slot of oOption and joins the slots by part and series. Slot 0 starts as the
    ''' series name, and within a group a later control overwrites an earlier one; an empty result
    ''' leaves the part unchanged.
    ''' </summary>
    Protected Overrides Sub UpdateOrderCode(ByVal g() As DevExpress.XtraEditors.GroupControl, ByVal nPart As eOrderCodePart, ByVal sender As Object)
        ' Upper bound of the passed group array, used as the slot for the generic CounterPressure
        ' case.
        Dim iGroup As Integer = g.GetUpperBound(0)

        Dim iOption As Integer
        ' Ten slots, 0 to 9, one per control group.
        Dim oOption(9) As String
        Dim newespave As String = String.Empty

        oOption(0) = _Ordercode.Serie
        Select Case _Ordercode.Serie
            ' DLQ and DQ write their first group into slot 0 over the series name, so their part
            ' starts with a control value, matching SetOptions reading them from token 0.
            Case "DLQ", "DQ"
                iOption = 0
            Case Else
                iOption = 1
        End Select

        For Each Control As Control In ControlList
            Select Case True
                Case TypeOf (Control) Is CheckEdit
                    ' A check box counts only when enabled and checked, and tags starting 'c:'
                    ' never count; its value is field 0 of 'value;restriction'.
                    If (CType(Control, CheckEdit).Enabled AndAlso CType(Control, CheckEdit).Checked) And Not Control.Tag.ToString().StartsWith("c:") Then
                        oOption(iOption) = Control.Tag.ToString().Split(";"c).GetValue(0).ToString()
                    End If
                Case TypeOf (Control) Is RadioGroup
                    ' A radio group counts when it is enabled, or when its whole group box is
                    ' disabled, so locked groups keep their value in the code.
                    If CType(Control, RadioGroup).Enabled Or Not CType(Control.Parent, GroupControl).Enabled Then
                        oOption(iOption) = CStr(CType(Control, RadioGroup).EditValue)
                    End If
                Case TypeOf (Control) Is ComboBoxEdit
                    If CType(Control, ComboBoxEdit).SelectedItem IsNot Nothing Then
                        If CType(Control, ComboBoxEdit).SelectedItem IsNot Nothing Then
                            oOption(iOption) = CType(Control, ComboBoxEdit).SelectedItem.ToString()
                        End If
                    Else
                        ' With no item selected, an Airflow combo keeps the existing token at its
                        ' index in ControlList (SelectedText if that index is out of range); other
                        ' parts use the typed text.
                        oOption(iOption) = CType(Control, ComboBoxEdit).SelectedText
                        If nPart = eOrderCodePart.Airflow Then
                            Dim values As String() = _Ordercode.Part(eOrderCodePart.Airflow).Split("x"c)
                            Dim idx As Integer = ControlList.IndexOf(Control)
                            If idx > -1 AndAlso idx < values.Length Then
                                oOption(iOption) = values(idx)
                            Else
                                oOption(iOption) = CType(Control, ComboBoxEdit).SelectedText
                            End If
                        Else
                            oOption(iOption) = CType(Control, ComboBoxEdit).Text
                        End If
                    End If
            End Select

            ' The slot advances when the next control in tab order has another parent, i.e. at
            ' each group boundary; a PictureBox never advances it.
            If Not Control.Parent Is GetNextControl(Control, True).Parent AndAlso Not TypeOf (Control) Is PictureBox Then
                iOption += 1
            End If
        Next Control
        Select Case nPart

            Case eOrderCodePart.General
                Select Case _Ordercode.Serie
                    Case "VSDfront"
                        ' VSDfront is rebuilt as series, adjustment, four 'x'-separated sizes and
                        ' the cover-sheet value, e.g. slots 'M', 'AB', '1000', '800', '50', '20'
                        ' give 'VSDfront-M/1000x800x50x20/AB'.
                        newespave = oOption(0)
                        ' A missing adjustment defaults to 'B'.
                        newespave &= "-" & If(oOption(1) Is Nothing, "B", oOption(1))
                        ' The cover sheet's group is the second one, and its slot closes the code.
                        newespave &= "/" & oOption(3)
                        newespave &= "x" & oOption(4)
                        newespave &= "x" & oOption(5)
                        newespave &= "x" & oOption(6)
                        newespave &= "/" & oOption(2)
                    Case Else
                        ' Other series join the non-empty slots with '-', e.g. 'FD', 'M', Nothing,
                        ' 'L' gives 'FD-M-L', so empty choices drop out of the code.
                        newespave = String.Join("-", oOption.Where(Function(p) Not p Is Nothing AndAlso p.Length > 0))
                End Select

            Case eOrderCodePart.Airflow
                Select Case _Ordercode.Serie
                    Case "ADLR"
                        ' ADLR: one slot gives the type alone and two give adjustment then type,
                        ' the order SetOptions reads.
                        If oOption(2) Is Nothing Then
                            ' single option
                            newespave = oOption(1)
                        Else
                            newespave = oOption(2) & "x" & oOption(1) ' single option + adjust
                        End If
                    Case "VSD35", "VSD50"
                        ' Slots 1 to 3 joined with 'x'; a Nothing slot joins as empty, e.g. '600',
                        ' 'H', Nothing gives '600xHx'.
                        newespave = String.Join("x", oOption, 1, 3)
                    Case Else
                        Select Case True
                            ' Slot 1 starts the value and later non-empty slots are appended with
                            ' 'x'; slot 0 is used only when slot 1 is Nothing.
                            Case oOption(1) IsNot Nothing
                                newespave = oOption(1)
                                For i As Integer = 2 To oOption.GetUpperBound(0)
                                    If oOption(i) IsNot Nothing AndAlso oOption(i).Length > 0 Then
                                        newespave &= "x" & oOption(i)
                                    End If
                                Next
                            Case oOption(0) IsNot Nothing
                                newespave = oOption(0)
                        End Select
                End Select
            Case eOrderCodePart.Pressure
                Select Case _Ordercode.Serie
                    Case "DLQ"
                        newespave = oOption(0)
                    Case Else
                        newespave = oOption(1)
                End Select
            Case eOrderCodePart.CounterPressure
                Select Case _Ordercode.Serie
                    Case "DLQ"
                        newespave = oOption(0)
                    Case "VSD35", "VSD50", "VDW", "TDV", "VAT", "ASL", "AT", "AH", "TR", "TRS"
                        newespave = oOption(1)
                    Case Else
                        ' Series not listed take the slot numbered by the group array's upper
                        ' bound.
                        newespave = oOption(iGroup)
                End Select
            Case eOrderCodePart.Accessories
                Select Case _Ordercode.Serie
                    Case "DLQ"
                        newespave = oOption(0)
                    Case Else
                        newespave = oOption(1)
                End Select
                ' Certain accessory values also set ForFunctioning to a series default, before the
                ' accessory value itself is written below; e.g. 'P1' keeps an existing RAL value
                ' and sets 'RAL 9010' only when none is present.
                Select Case newespave
                    Case "0"
                        Select Case _Ordercode.Serie
                            Case "ASL", "VSD35", "VSD50", "AT", "VAT", "AH", "AF", "AWT", "VD"
                                _Ordercode.Part(eOrderCodePart.ForFunctioning) = "E6-C-0"
                            Case "VSD15"
                                If _Ordercode.Query("Z0") Then
                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "E6-C-0"
                                Else
                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9005"
                                End If
                            Case "DLQ"
                                If _Ordercode.Query("ADLQ") Then
                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "E6-C-0"
                                End If
                                If _Ordercode.Query("DLQ") Then
                                    _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9010"
                                End If
                            Case "DUK"
                                _Ordercode.Part(eOrderCodePart.ForFunctioning) = "Unfinished"
                            Case Else
                                _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9010"
                        End Select
                    Case "P0"
                        Select Case _Ordercode.Serie
                            Case "DUK"
                                _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9010"
                            Case Else
                                _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9016"
                        End Select
                    Case "P1"
                        If _Ordercode.Part(eOrderCodePart.ForFunctioning).IndexOf("RAL") = -1 Then
                            _Ordercode.Part(eOrderCodePart.ForFunctioning) = "RAL 9010"
                        End If
                    Case "S7"
                        Select Case _Ordercode.Serie
                            Case "TR", "TRS"
                                _Ordercode.Part(eOrderCodePart.ForFunctioning) = "Galvanised"
                        End Select
                End Select
            Case eOrderCodePart.Housing
                ' The standard texts shown by SetOptions map back to '0'; otherwise a typed number
                ' is written only if it lies in the combo's range, and anything else leaves the
                ' housing part unchanged. CInt needs numeric text in slot 1.
                If Ordercode.Query("T") AndAlso Me.cmbOptions(0).Text.Contains("593") Then
                    newespave = "0"
                ElseIf Ordercode.Query("P") AndAlso Me.cmbOptions(0).Text.Contains(CStr(CInt(Ordercode.Part(eOrderCodePart.Airflow)) - 2)) Then
                    newespave = "0"
                Else
                    If IsInRange(CInt(oOption(1)), Me.cmbOptions(0).Tag.ToString) Then
                        newespave = oOption(1)
                    End If
                End If

            Case eOrderCodePart.Lid, eOrderCodePart.ForSealing
                newespave = oOption(1)

            Case eOrderCodePart.ForFunctioning
        End Select
        If _Ordercode.Serie = "VSDfront" Then
            If Not newespave Is Nothing AndAlso newespave.Length > 0 Then
                ' VSDfront replaces the whole code object, parsed from the new string, so a
                ' reference to the earlier object no longer follows _Ordercode, and the typed
                ' property re-casts on its next read.
                _Ordercode = New Data.AirDiffusersOrdercode(newespave)
            End If
        Else
            If Not newespave Is Nothing AndAlso newespave.Length > 0 Then
                ' '_' turns back into '-', undoing the 'SA_' substitution made in SetOptions.
                _Ordercode.Part(nPart) = newespave.Replace("_", "-")
            End If
        End If
    End Sub
End Class
