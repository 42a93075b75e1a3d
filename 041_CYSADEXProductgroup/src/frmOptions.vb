' Builds an order-code options dialog at runtime from OrdercodeOptionsLegacy rows. Setting
' dtOptions stores the rows, runs InitForm to create one panel and group per non-separator row,
' and fills each group with radio groups, check edits, combo boxes, a details view or a picture,
' chosen by the row's Control code; it then calls the derived SetOptions. Ordercode must be
' assigned first, because building reads _Ordercode for the header label, the option texts and the
' restriction checks. Options, texts and restrictions are parallel ";"-separated lists. For the
' size part, numeric combo boxes check typed values against "[a…b;c]" ranges, and a change in
' either of the first two combo boxes refilters the other.
Imports System.ComponentModel

Imports CommonServiceLocator

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Mask

Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Extensions

Imports CYSADEX.Data.Models

Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports Tools.Extensions

Public MustInherit Class frmOptions

      ''' <summary>
      ''' Compares two lists element by element with Equals, called on the first list's element. Two
      ''' Nothing lists count as equal, exactly one Nothing or different counts as unequal. The
      ''' comparison is used to rebuild a combo box's items only when a freshly filtered string
      ''' array differs from what the box already holds.
      ''' </summary>
      Protected Shared Function ArraysAreEqual(a1 As IList, a2 As IList) As Boolean
          If a1 Is Nothing AndAlso a2 Is Nothing Then Return True
          ' AndAlso binds tighter than OrElse, so this is true exactly when one list is Nothing
          ' and the other is not.
          If Not a1 Is Nothing AndAlso a2 Is Nothing OrElse Not a2 Is Nothing AndAlso a1 Is Nothing Then Return False
          If a1.Count <> a2.Count Then Return False
          Dim iterator1 = a1.GetEnumerator()
          Dim iterator2 = a2.GetEnumerator()

          ' Each flag becomes True once its enumerator has run past the last element. The loop
          ' compares pairs while both still have an element, and the final line returns True only
          ' when both ran out together.
          Dim notAtEnd1 = Not iterator1.MoveNext()
          Dim notAtEnd2 = Not iterator2.MoveNext()

          While (Not notAtEnd1 AndAlso Not notAtEnd2)
              If Not iterator1.Current.Equals(iterator2.Current) Then
                  Return False
              End If
              notAtEnd1 = Not iterator1.MoveNext()
              notAtEnd2 = Not iterator2.MoveNext()
          End While

          Return notAtEnd1 = notAtEnd2
      End Function

#Region "Declarations"
#Region "fields"
  ''' <summary>
  ''' Collects every editor the Init* methods create, in creation order. InitForm replaces it with a
  ''' new list before building and walks it afterwards to set Enabled.
  ''' </summary>
  Protected ControlList As ArrayList

  ''' <summary>
  ''' Stored through the write-only DeleteWizardData property for derived classes; it takes a
  ''' control and returns a Boolean.
  ''' </summary>
  Protected _DeleteWizardData As DeleteWizardDataFunction
  Public Delegate Function DeleteWizardDataFunction(c As Control) As Boolean

  Protected _Ordercode As IOrdercodeBase = Nothing
  ''' <summary>
  ''' With Init = True the setter does not keep the passed object; it stores the result of
  ''' Value.CreateNewOrderCode("", 0) instead. Value must not be Nothing, since its members are
  ''' called in either branch.
  ''' </summary>
  Public Overridable Property Ordercode(Optional ByVal Init As Boolean = False) As IOrdercodeBase
    Get
      Return _Ordercode
    End Get
    Set(ByVal Value As IOrdercodeBase)
      If Init = True Then
        _Ordercode = Value.CreateNewOrderCode("", 0)
      Else
        _Ordercode = Value
      End If
      ' Every assignment appends to the caption set in the constructor, so one assignment gives
      ' for example "Accessories for " plus DisplaySerie, and a second assignment appends the
      ' series again.
      Me.Text = Me.Text & " " & _Ordercode.DisplaySerie
    End Set
  End Property

  Public WriteOnly Property DeleteWizardData As DeleteWizardDataFunction
    Set(ByVal Value As DeleteWizardDataFunction)
      _DeleteWizardData = Value
    End Set
  End Property

  Protected _PreviousOrdercode As IOrdercodeBase = Nothing
  ''' <summary>
  ''' The order-code part this dialog edits. It picks the form width and caption, the option text
  ''' suffix in SetOptionsExtension, the wizard index and the branch taken in cmbOptions_Validated.
  ''' </summary>
  Protected _Part As eOrderCodePart
  ''' <summary>
  ''' When True and the series starts with "VSD", InitForm calls LockOptionsInWizardMode.
  ''' </summary>
  Protected _WizardData As Boolean

  Public WriteOnly Property IsWizardItem As Boolean
    Set(ByVal Value As Boolean)
      _WizardData = Value
    End Set
  End Property

  ''' <summary>
  ''' One row per option group or separator ("-"). Rows 0 and 1 are also read directly by
  ''' cmbOptions_SelectedIndexChanged as the sources for cmbOptions(0) and cmbOptions(1).
  ''' </summary>
  Protected _ocOptions() As Data.Models.OrdercodeOptionsLegacy

  Public WriteOnly Property dtOptions As Data.Models.OrdercodeOptionsLegacy()
    Set(ByVal Value As Data.Models.OrdercodeOptionsLegacy())
      ' The order matters: the rows must be stored before InitForm reads them, and SetOptions runs
      ' only after all controls exist.
      _ocOptions = Value
      Me.InitForm()
      ' ist es ein window item?
      Dim c As Control() = Me.Controls.Find("chkOptions0", True)
      ' The first check edit's Tag is "option;restriction", so this tests whether its option value
      ' starts with "LD". Its Parent is the group control and Parent.Parent is the panel holding
      ' that group, so the whole panel is hidden.
      If Not c Is Nothing AndAlso c.Count = 1 AndAlso c.First().Tag.ToString().StartsWith("LD") Then
        c.First().Parent.Parent.Visible = False
      End If

      Me.SetOptions()
    End Set
  End Property

  Protected _sOrdercode As String
  Protected _HelpProvider As HelpProvider
  ''' <summary>
  ''' The control arrays below are sized in InitForm's counting pass and filled in its creation
  ''' pass. The running indexes are shared across rows of the same kind, not restarted per group.
  ''' </summary>
  Protected chkOptions() As CheckEdit
  Protected cmbOptions() As ComboBoxEdit
  Protected rftOptions() As RichTextBox
  Protected grbOptions() As GroupControl

  ''' <summary>
  ''' Declared WithEvents so the Handles clause on grbOrdercode_DoubleClick binds to whichever
  ''' GroupControl InitForm assigns here.
  ''' </summary>
  Protected WithEvents grbOrdercode As GroupControl

  Protected LblRange() As LabelControl
  Protected lblOrdercode As LabelControl
  Protected pbtCancel As SimpleButton
  Protected pbtLock As SimpleButton
  Protected pbtOK As SimpleButton
  Protected pnlOptions() As PanelControl
  Protected rbtOptionsGroup As RadioGroup
  Protected rbtOptionsGroup2() As RadioGroup

  Protected RadioGroupItem() As DevExpress.XtraEditors.Controls.RadioGroupItem

  ' Control for Images
  Protected picOptions() As PictureBox
#End Region

  Protected devXPanel As PanelControl

  Protected OptionsBag As Dictionary(Of Object, String) ' hält die Optionswerte für die erweiterte Auswertung der Controls vor. Key=Tag=Headertext Options=Daten
  ''' <summary>
  ''' Receives the OptionFlags of the last CB1 or CBT row seen in InitForm's counting pass. It is
  ''' reset to empty at the start of each build.
  ''' </summary>
  Protected ShowDescription As String

#Region "Property"
      Protected _SchemaImage As System.Drawing.Image
      Public Property SchemaImage As System.Drawing.Image
          Get
              Return _SchemaImage
          End Get
          Set(value As System.Drawing.Image)
              _SchemaImage = value
          End Set
      End Property
#End Region
#End Region

  ''' <summary>
  ''' InitForm attaches this handler to every radio group's and combo box's SelectedIndexChanged and
  ''' to every check edit's CheckStateChanged. Combo boxes therefore run both this handler and
  ''' cmbOptions_SelectedIndexChanged.
  ''' </summary>
  Protected MustOverride Sub ControlOptions_click(ByVal Sender As Object, ByVal e As System.EventArgs)
  Protected MustOverride Sub SetOptions()
  ''' <summary>
  ''' Called first in cmbOptions_SelectedIndexChanged, before the size part is read back from
  ''' _Ordercode.
  ''' </summary>
  Protected MustOverride Sub UpdateOrderCode(ByVal g() As GroupControl, ByVal nPart As eOrderCodePart, ByVal sender As Object)
  ''' <summary>
  ''' Wired to FormClosing in the constructor, so it also runs when pbtOK_Click sets DialogResult.
  ''' </summary>
  Protected MustOverride Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
  Protected MustOverride Sub pbtHelp_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)

  Public Sub New(nPart As Tools.Interchange.eOrderCodePart)
    ' The translator is resolved from the service locator for each use; the constructor uses it
    ' only for the caption.
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    ' devXPanel fills the form and becomes the parent of every control InitForm creates, so form
    ' padding and docking apply to one container.
    devXPanel = New PanelControl With {.Parent = Me, .Dock = DockStyle.Fill}
    devXPanel.BringToFront()
    devXPanel.BorderStyle = BorderStyles.NoBorder
    devXPanel.Padding = New Padding(3)
    devXPanel.Name = "devXPanel"

    _Part = nPart
    ' The starting width depends on the part; parts not listed get 400.
    Select Case _Part
      Case eOrderCodePart.cSerie
        Me.Width = 440
      Case eOrderCodePart.cSize
        Me.Width = 350
      Case eOrderCodePart.cAttachments
        Me.Width = 400
      Case eOrderCodePart.cAccessories
        Me.Width = 500
      Case eOrderCodePart.cSurface
        Me.Width = 400
      Case eOrderCodePart.cOptions
        Me.Width = 550
      Case 31
        Me.Width = 440
      Case Else
        Me.Width = 400
    End Select

    ' A starting height only: InitForm recomputes Height from the OK button's position once the
    ' content is laid out.
    Me.Height = 400
    Me.WindowState = FormWindowState.Normal
    Me.FormBorderStyle = FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.ControlBox = True
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = FormStartPosition.CenterParent
    Me.CenterToParent()
    Me.Name = "frmOptions"

    ' Parts without a case keep the form's existing Text. The Ordercode setter later appends the
    ' series to whatever text is here.
    Select Case nPart
      Case eOrderCodePart.cSerie : Me.Text = Translator.Translate("Order Code Options for")
      Case eOrderCodePart.cSize : Me.Text = Translator.Translate("Order Code Sizes for")
      Case eOrderCodePart.cAttachments : Me.Text = Translator.Translate("Attachments for")
      Case eOrderCodePart.cAccessories : Me.Text = Translator.Translate("Accessories for")
      Case eOrderCodePart.cSurface : Me.Text = Translator.Translate("Surface options for")
      Case eOrderCodePart.cBox : Me.Text = Translator.Translate("Installation block options for")
      Case eOrderCodePart.cLeuchte : Me.Text = Translator.Translate("Light fitting options for")
      Case eOrderCodePart.cHeatExchangerConnection : Me.Text = Translator.Translate("Heat exchanger connection options for")
      Case eOrderCodePart.cOutlet : Me.Text = Translator.Translate("Air discharge options for")
      Case eOrderCodePart.cLouvre : Me.Text = Translator.Translate("Air control blades options for")
    End Select

    AddHandler Me.FormClosing, AddressOf frmOptions_FormClosing
  End Sub

#Region "Common Functions"
  ''' <summary>
  ''' Returns the character of Source that sits at the first "?" of Mask. Example: Source "AB7",
  ''' Mask "AB?" stops the loop at i = 2 and returns "7"; a one-character Source is returned
  ''' directly.
  ''' </summary>
  Protected Function GetCharacter(ByVal Source As String, ByVal Mask As String, ByVal sChar As Char) As Char
    Dim Character As Char
    Dim i As Integer

    Select Case True
      Case Source.Length = 1
        Character = Source.Chars(0)
      ' If Mask has no "?", the For loop finishes with i = Mask.Length, which equals
      ' Source.Length, so nothing is assigned. That case, and any other length mismatch, returns
      ' the default Char (Chr(0)).
      Case Source.Length = Mask.Length
        For i = 0 To Mask.Length - 1
          If Mask.Chars(i) = "?"c Then
            Exit For
          End If
        Next
        If i < Source.Length Then Character = Source.Chars(i)
    End Select

    Return Character
  End Function

  Public Sub LockOptionsInWizardMode()
    ' Only the concrete Tools.OrderCode.Ordercode type offers IndexFromPart and
    ' UnlockOCOptionForWizardObject. If the cast gives Nothing, no group is hidden or changed.
    Dim wizardOrderCode As Tools.OrderCode.Ordercode = TryCast(Me.Ordercode(False), Tools.OrderCode.Ordercode)
    If Not wizardOrderCode Is Nothing Then
      Dim index As Integer = wizardOrderCode.IndexFromPart(Me._Part)
      For opt As Integer = 0 To Me.grbOptions.Length - 1
        ' GetOptionRow skips separator rows exactly as InitForm does when numbering groups, so
        ' group opt and the row it gets line up.
        Dim optionsRow = GetOptionRow(opt)
        Dim hand = wizardOrderCode.UnlockOCOptionForWizardObject(index, optionsRow)
        ' Groups the order code does not unlock are hidden rather than disabled.
        Me.grbOptions(opt).Visible = hand
        ' Only at wizard index 0: if the group's Controls(0) is a RadioGroup, its last item is
        ' disabled when its description contains "(F)". Controls(0) is the child brought to front
        ' last.
        If hand AndAlso Me.grbOptions(opt).Controls.Count > 0 AndAlso index = 0 Then
          Dim rbGrp = TryCast(Me.grbOptions(opt).Controls(0), RadioGroup)
          If Not rbGrp Is Nothing Then
            Dim lastItem = rbGrp.Properties.Items(rbGrp.Properties.Items.Count - 1)
            If lastItem.Description.Contains("(F)") Then
              lastItem.Enabled = False
            End If
          End If
        End If
      Next
    Else
      System.Diagnostics.Debugger.Break()
    End If
  End Sub

  Private Function GetOptionRow(ByVal i As Integer) As Data.Models.OrdercodeOptionsLegacy
    ' Returns the i-th row that is not a "-" separator, or Nothing when i is past the last such
    ' row.
    Return _ocOptions.Where(Function(r) r.Control.ToString().Trim() <> "-").ElementAtOrDefault(i)
  End Function
#End Region

#Region "Control Preparation"
  ''' <summary>
  ''' Writes the allowed values into the range label and then adjusts the edit mask to match. The
  ''' combo box Tag must not be Nothing, because Tag.ToString is called; callers check this before
  ''' calling.
  ''' </summary>
  Protected Sub AdjustRangeLabel(ByVal OptionsComboBox As ComboBoxEdit, ByVal RangeLabel As LabelControl, ByVal sArray As String())
    Dim Range As String = String.Empty
    Dim RangeText As String = String.Empty

    If Not OptionsComboBox Is Nothing Then
      Range = OptionsComboBox.Tag.ToString()
      If Not RangeLabel Is Nothing Then
        ' A bracketed Tag is expanded through CalculateRangeAndQuerySubItems, and its ";" entries
        ' are listed. A calculated result of "100…500;600" becomes "(100…500, 600)".
        If Not String.IsNullOrEmpty(Range) AndAlso Range.StartsWith("[") AndAlso Range.EndsWith("]") Then
          Range = _Ordercode.CalculateRangeAndQuerySubItems(Range.Substring(1, Range.Length - 2), 0)
          Dim sAllRange As String() = Range.Split(";"c)
          For Each sSingleRange As String In sAllRange
            RangeText = RangeText & sSingleRange & ", "
          Next

          ' Removing from the last ", " drops the separator left after the final entry.
          If RangeText.EndsWith(", ") Then RangeText = RangeText.Remove(RangeText.LastIndexOf(", "))
          RangeText = String.Format("({0})", RangeText)
        Else
          ' Without a bracketed Tag, the label shows the first and last item, for example items
          ' 200, 300 and 400 give "(200…400)". An empty list clears the label.
          If Not sArray Is Nothing AndAlso sArray.Length > 0 Then
            RangeText = String.Format("({0}…{1})", sArray(0), sArray(sArray.GetUpperBound(0)))
          Else
            RangeText = String.Empty
          End If
        End If

        ' The label is assigned only when its text differs, which avoids needless relayout of the
        ' auto-sized label.
        If String.Compare(RangeText, RangeLabel.Text) <> 0 Then
          RangeLabel.Text = RangeText
        End If

        AdjustEditMask(OptionsComboBox, RangeLabel, sArray)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Sizes the numeric mask to the digit count of the largest allowed value. The range is expanded
  ''' the same way as in AdjustRangeLabel, and every single value and both ends of each "a…b" entry
  ''' are collected.
  ''' </summary>
  Protected Sub AdjustEditMask(ByVal OptionsComboBox As ComboBoxEdit, ByVal RangeLabel As LabelControl, ByVal sArray As String())
    Dim EditMask As String = String.Empty
    Dim Range As String = String.Empty
    Dim RangeList As List(Of Int32) = Nothing
    Dim NumberChars As Int32 = 0

    If Not RangeLabel Is Nothing Then
      Range = OptionsComboBox.Tag.ToString()
      If Not String.IsNullOrEmpty(Range) AndAlso Range.StartsWith("[") AndAlso Range.EndsWith("]") Then
        Range = _Ordercode.CalculateRangeAndQuerySubItems(Range.Substring(1, Range.Length - 2), 0)

        ' Ermitteln des höchste Werts und Festlegen der Anzahl von Nullen
        RangeList = New List(Of Int32)
        Dim sAllRange As String() = Range.Split(New String() {";"}, StringSplitOptions.None)
        For Each sSingleRange As String In sAllRange
          If Not sSingleRange.Contains("…") Then
            ' CInt throws on a non-numeric entry, so the expanded range must contain only integers
            ' and "…".
            RangeList.Add(CInt(sSingleRange))
          Else
            Dim sHelper As String() = sSingleRange.Split(New String() {"…"}, StringSplitOptions.None)
            For Each sNewRange As String In sHelper
              RangeList.Add(CInt(sNewRange))
            Next
          End If
        Next

        Dim MaxVal As Int32 = RangeList.Max()
        NumberChars = MaxVal.ToString().Length
      Else
        If Not sArray Is Nothing AndAlso sArray.Length > 0 Then
          ' Without a range, the digit count comes from the last item's length, for example "1250"
          ' gives 4.
          NumberChars = sArray(sArray.GetUpperBound(0)).Length
        End If
      End If

      ' Pads "0" on the left with "#" up to the digit count: 3 digits give "##0", 4 give "###0". A
      ' count of 0 leaves "0".
      EditMask = "0".PadLeft(NumberChars, "#"c)
      With OptionsComboBox.Properties.Mask
        ' The mask is changed only for Numeric mask types and only when it differs. Text-only
        ' combo boxes keep their mask.
        If .MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric AndAlso String.Compare(EditMask, .EditMask) <> 0 Then .EditMask = EditMask
      End With
    End If
  End Sub

  Protected Overridable Sub InitRadioButtonControl(grbParent As Control, nrb As Integer, j As Integer)
    ' Appends an empty item. SetRadioButtonData fills it afterwards through index j, so this must
    ' run first for each j.
    rbtOptionsGroup2(nrb).Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem())
  End Sub

Protected Overridable Sub SetRadioButtonData(aOptions As String(), aOptionText As String(), aRestrictions As String(), sRestrictionsPart As String, sOpt As String, nrb As Integer, j As Integer)
  Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

  Dim radioGroupItem = rbtOptionsGroup2(nrb).Properties.Items(j)

  ' The suffix template gets the option code, then cleanups apply. With " (-%1)": option "A"
  ' becomes " (-A)", then " (A)"; option "-DLQ" becomes " (--DLQ)", then " (-DLQ)", then " (DLQ)";
  ' an empty option becomes " (-)", then " ()", then " ".
  radioGroupItem.Description = Translator.Translate(aOptionText(j)) & sOpt.Replace("%1", aOptions(j)).Replace("(-", "(").Replace("(-)", "").Replace("()", "").Replace("-DLQ", "DLQ").Replace("-ADLQ", "ADLQ")
  ' The item's Value is the raw option code, independent of the displayed description.
  radioGroupItem.Value = aOptions(j)

  ' enable irot the orderpart
  radioGroupItem.Enabled = _Ordercode.EvaluateOrdercode(aRestrictions(j), sRestrictionsPart)

      ' The bag is created lazily. Each key is the RadioGroupItem object itself, and each value
      ' packs option, restriction and restriction part as "option;restriction;part".
      If OptionsBag Is Nothing Then OptionsBag = New Dictionary(Of Object, String)
      OptionsBag.Add(rbtOptionsGroup2(nrb).Properties.Items(j), $"{aOptions(j)};{aRestrictions(j)};{sRestrictionsPart}")
  End Sub

  Protected Overridable Sub SetRadioButtonData(aOptions As String(), aOptionText As String(), aRestrictions As String(), sOpt As String, nrb As Integer, j As Integer)
  End Sub

  Protected Overridable Sub InitCheckBoxControl(grbParent As Control, ncb As Integer, j As Integer)
    ' The check edit is stored by its running index ncb, which is shared across all CHK rows, and
    ' added to ControlList for the later enable pass.
    chkOptions(ncb) = New DevExpress.XtraEditors.CheckEdit()
    ControlList.Add(chkOptions(ncb))
    With chkOptions(ncb)
      .Parent = grbParent
      ' The first check edit of a group starts at the top of the group's client area, and each
      ' later one sits directly below chkOptions(ncb - 1). This works because ncb runs
      ' consecutively within one row.
      If j = 0 Then .Top = .Parent.DisplayRectangle.Top
      If j > 0 Then .Top = chkOptions(ncb - 1).Bottom
      .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
      ' The group grows after each check edit so that it just fits the last one plus a margin.
      .Parent.Height = chkOptions(ncb).Bottom + CompatibilityConstants.cTop
      ' The name "chkOptions0" is what the dtOptions setter searches for.
      .Name = "chkOptions" & ncb
    End With
  End Sub

  Protected Overridable Sub SetCheckBoxData(aOptions() As String, aOptionText() As String, aRestrictions() As String, sOpt As String, ncb As Integer, j As Integer)
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    With chkOptions(ncb)
      .Text = Translator.Translate(aOptionText(j)) & sOpt.Replace("%1", aOptions(j))
      ' The Replace calls act on the suffix only, not on the translated text. "c:" options drop
      ' the whole "(-%1)" placeholder. Other options fill %1 and then lose every "-", so " (-%1)"
      ' with "B2" gives " (B2)", and " (%1)" with "A-1" gives " (A1)".
      If aOptions(j).StartsWith("c:") Then
        .Text = Translator.Translate(aOptionText(j)) & sOpt.Replace("(-%1)", String.Empty)
      Else
        .Text = Translator.Translate(aOptionText(j)) & sOpt.Replace("%1", aOptions(j)).Replace("-", "")
      End If

      ' The "option;restriction" Tag is split on ";" by InitForm's enable pass and tested with
      ' StartsWith("LD") by dtOptions.
      .Tag = String.Format("{0};{1}", aOptions(j), aRestrictions(j))
      ' The width follows the measured caption width, rounded up, plus a fixed 22 pixels.
      .Width = .MeasureString().Width.GetCeiling() + 22
    End With
  End Sub

  ''' <summary>
  ''' A list-only combo box (HideTextEditor) that spans nearly the form width, for CB and CBT rows.
  ''' Its SelectedIndexChanged drives the size coupling in cmbOptions_SelectedIndexChanged.
  ''' </summary>
  Protected Overridable Sub InitComboBoxTextControl(grbParent As Control, ncm As Integer)
    cmbOptions(ncm) = New ComboBoxEdit()
    ControlList.Add(cmbOptions(ncm))
    With cmbOptions(ncm)
      .Parent = grbParent
      .Dock = DockStyle.Left
      .BringToFront()
      .Width = Me.Width - 36
      .Top = .Parent.DisplayRectangle.Top
      .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
      .Parent.Height = .Bottom + CompatibilityConstants.cTop
      .Name = "cmbOptions" & ncm
      .Properties.DropDownRows = 16
      .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
      .Properties.LookAndFeel.UseDefaultLookAndFeel = True
    End With
    AddHandler cmbOptions(ncm).SelectedIndexChanged, AddressOf cmbOptions_SelectedIndexChanged
  End Sub

  ''' <summary>
  ''' Returns the display items for a CB or CBT row. Entries whose restriction evaluates false are
  ''' dropped, and entries without a restriction are kept.
  ''' </summary>
  Protected Overridable Function GetDataForComboBoxText(aOptions As String(), aOptionText As String(), aRestrictions As String(), oParts As String, nOptions As Integer) As String()
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    ' The result array is allocated for every option and trimmed by ReDim Preserve at the end. If
    ' nothing is kept, ReDim to -1 yields an empty array, not Nothing.
    Dim sItems As String() = New String(aOptions.GetUpperBound(0)) {}
    Dim iItemsAllocated As Integer = 0

    Dim sRestriction As String = String.Empty
    For i As Integer = 0 To aOptions.GetUpperBound(0)

      ' aRestrictions must have at least as many entries as aOptions; InitForm pads an empty
      ' restriction list to one blank per option.
      sRestriction = aRestrictions(i).Trim()

      If sRestriction.Length > 0 Then
        If Ordercode(False).EvaluateOrdercode(sRestriction, oParts) Then
          If _ocOptions(nOptions).Control.ToString().Trim() = "CBT" Then
            ' For CBT rows, an entry whose option is empty or equal to its text shows only the
            ' translated text. Otherwise it shows "text (option)", so options "A;B" with texts
            ' "Alpha;Beta" give "Alpha (A)" and "Beta (B)".
            If String.IsNullOrEmpty(aOptions(i)) OrElse aOptions(i) = aOptionText(i) Then
              sItems(iItemsAllocated) = Translator.Translate(aOptionText(i))
            Else
              sItems(iItemsAllocated) = (Translator.Translate(aOptionText(i)) & " (%1)").Replace("%1", aOptions(i))
            End If
          Else
            ' Non-CBT rows show the raw option codes.
            sItems(iItemsAllocated) = aOptions(i)
          End If

          iItemsAllocated += 1
        End If
      Else
        If _ocOptions(nOptions).Control.ToString().Trim() = "CBT" Then
          If String.IsNullOrEmpty(aOptions(i)) OrElse aOptions(i) = aOptionText(i) Then
            sItems(iItemsAllocated) = Translator.Translate(aOptionText(i))
          Else
            sItems(iItemsAllocated) = (Translator.Translate(aOptionText(i)) & " (%1)").Replace("%1", aOptions(i))
          End If
        Else
          sItems(iItemsAllocated) = aOptions(i)
        End If

        iItemsAllocated += 1
      End If
    Next

    ReDim Preserve sItems(iItemsAllocated - 1)
    Return sItems
  End Function

  Protected Overridable Sub SetComboBoxTextData(aOptions() As String, aOptionText() As String, aRestrictions() As String, oParts As String, ncm As Integer, nOptions As Integer)
    Dim sItems As String() = GetDataForComboBoxText(aOptions, aOptionText, aRestrictions, oParts, nOptions)

    cmbOptions(ncm).Properties.Items.AddRange(sItems)
    ' The Tag keeps only the first option and restriction in "option;restriction" form; no range
    ' label is set up for these boxes.
    cmbOptions(ncm).Tag = String.Format("{0};{1}", aOptions(0), aRestrictions(0))
  End Sub

  ''' <summary>
  ''' An editable numeric combo box for CBX rows, with a range label beside it. Validating and
  ''' Validated check typed values and write them into the size part.
  ''' </summary>
  Protected Overridable Sub InitComboBoxEditControls(grbParent As Control, ncm As Integer)
    cmbOptions(ncm) = New ComboBoxEdit()
    ControlList.Add(cmbOptions(ncm))
    With cmbOptions(ncm)
      .Parent = grbParent
      .Dock = DockStyle.Left
      .BringToFront()
      .Width = 100
      .Top = .Parent.DisplayRectangle.Top
      .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
      .Parent.Height = .Bottom + CompatibilityConstants.cTop
      .Name = "cmbOptions" & ncm
      .Properties.DropDownRows = 16
      .Properties.LookAndFeel.UseDefaultLookAndFeel = True
      ' A Numeric mask type is what lets AdjustEditMask replace the mask later. The default
      ' TextEditStyle stays Standard, which the three-argument IsInRange reads as a continuous
      ' first-to-last range.
      .Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
      .Properties.AutoComplete = False
    End With
    AddHandler cmbOptions(ncm).SelectedIndexChanged, AddressOf cmbOptions_SelectedIndexChanged
    AddHandler cmbOptions(ncm).Validating, AddressOf cmbOptions_Validating
    AddHandler cmbOptions(ncm).Validated, AddressOf cmbOptions_Validated

    ' LblRange shares the combo box index ncm, so the label for cmbOptions(n) is LblRange(n).
    LblRange(ncm) = New LabelControl()
    With LblRange(ncm)
      .Parent = grbParent
      .Dock = DockStyle.Left
      .BringToFront()
      .AutoSize = True
      .Padding = New Padding(3, 3, 0, 0)
    End With
  End Sub

  Protected Overridable Function GetDataForComboBoxEdit(aOptions() As String, aOptionText() As String, aRestrictions() As String, oParts As String, sRange As String) As String()
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim sItems As String() = New String(aOptions.GetUpperBound(0)) {}
    Dim iItemsAllocated As Integer = 0

    Dim sRestriction As String = String.Empty
    For iItems = 0 To aOptions.GetUpperBound(0)

      sRestriction = aRestrictions(iItems).Trim()

      If sRestriction.Length > 0 Then
        ' Restricted entries are evaluated with the restriction part converted to a part enum and
        ' with cSize as a further argument. This differs from the string overload used by the
        ' other GetData* functions.
        If Ordercode(False).EvaluateOrdercode(sRestriction, OrdercodeHelper.StringToOrderCodePart(oParts), eOrderCodePart.cSize) Then
          ' A label with text is shown only when there is more than one text and this entry's text
          ' is not empty; otherwise the raw option is used.
          If aOptionText.GetUpperBound(0) > 0 AndAlso aOptionText(iItems).Length > 0 Then
            sItems(iItemsAllocated) = Translator.Translate(aOptionText(iItems)) & " (%1)".Replace("%1", aOptions(iItems))
          Else
            sItems(iItemsAllocated) = aOptions(iItems)
          End If

          iItemsAllocated += 1
        End If
      Else
        ' Unrestricted entries are kept only if they lie in the bracketed range. Example: if the
        ' range expands to "200…600", options 100 and 300 keep only 300. Options must then be
        ' integers, because CInt is applied.
        If Not String.IsNullOrEmpty(sRange) AndAlso sRange.StartsWith("[") AndAlso sRange.EndsWith("]") Then
          If IsInRange(CInt(aOptions(iItems)), sRange) Then
            sItems(iItemsAllocated) = aOptions(iItems)
            iItemsAllocated += 1
          End If
        Else
          sItems(iItemsAllocated) = aOptions(iItems)
          iItemsAllocated += 1
        End If
      End If

    Next

    ReDim Preserve sItems(iItemsAllocated - 1)
    Return sItems
  End Function

  Protected Overridable Sub SetComboBoxEditData(aOptions() As String, aOptionText() As String, aRestrictions() As String, oParts As String, ncm As Integer, nOptions As Integer)
    ' Anzahl Nullen für die Editmaske im leeren Maskeneditor berechnen
    Dim Range As String = (_ocOptions(nOptions).Range & String.Empty).Replace("...", "…")

    Dim sItems As String() = GetDataForComboBoxEdit(aOptions, aOptionText, aRestrictions, oParts, Range)

    ' A bracketed range becomes the Tag, so AdjustRangeLabel, AdjustEditMask and IsInRange read
    ' the range from there. Otherwise the Tag holds "option;restriction", and the label falls back
    ' to the first and last item.
    If Not String.IsNullOrEmpty(Range) AndAlso Range.StartsWith("[") AndAlso Range.EndsWith("]") Then
      cmbOptions(ncm).Tag = Range
    Else
      cmbOptions(ncm).Tag = String.Format("{0};{1}", aOptions(0), aRestrictions(0))
    End If

    cmbOptions(ncm).Properties.Items.AddRange(sItems)

    If Not cmbOptions(ncm).Tag Is Nothing Then
      Me.AdjustRangeLabel(CType(cmbOptions(ncm), ComboBoxEdit), CType(LblRange(ncm), LabelControl), sItems)
    End If
  End Sub

  Protected Overridable Sub InitComboBoxDetailsControls(grbParent As Control, ncm As Integer)
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

    ' The details layout makes the form 60 pixels taller and the group 180 pixels taller than the
    ' combo box, to make room for the text view below it.
    Me.Height = Me.Height + 2 * 30
    cmbOptions(ncm) = New ComboBoxEdit()
    ControlList.Add(cmbOptions(ncm))
    With cmbOptions(ncm)
      .Parent = grbParent
      .Dock = DockStyle.Top
      .BringToFront()
      .Parent.Padding = New Padding(2 * 2)
      .Parent.Height = .Bottom + CompatibilityConstants.cTop + 6 * 30
      .Name = "cmbOptions" & ncm
      .Properties.DropDownRows = 16
      .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
      .Properties.LookAndFeel.UseDefaultLookAndFeel = True
    End With

    Dim pnlHelper As New Panel
    With pnlHelper
      .Parent = grbParent
      .Dock = DockStyle.Fill
      .BringToFront()
    End With

    ' Kreieren von Panel, Richtext und Label
    Dim grb As New GroupControl
    With grb
      .ShowCaption = False
      .Parent = pnlHelper
      .Dock = DockStyle.Fill
      .BringToFront()
      .Padding = New Padding(2 * 2)
      .Text = Translator.Translate("Details")
    End With

    ' The details view is stored at index 0 whatever ncm is, so a second CB1 or CBT row would
    ' overwrite rftOptions(0). Its initial text is the literal "rftOptions(0)".
    rftOptions(0) = New RichTextBox
    With rftOptions(0)
      .Parent = grb
      .Dock = DockStyle.Fill
      .BringToFront()
      .Text = "rftOptions(0)"
      .ReadOnly = True
      .BorderStyle = BorderStyle.None
      ' Background and text colors come from the skin manager, so the read-only box matches the
      ' themed controls around it.
      .BackColor = CysadexSkinManager.ControlColor()
      .ForeColor = CysadexSkinManager.ControlTextColor()
      .BorderStyle = BorderStyle.None
      .ScrollBars = RichTextBoxScrollBars.Vertical
    End With
  End Sub

  ''' <summary>
  ''' Like GetDataForComboBoxText, but every kept entry shows the untranslated "text (option)".
  ''' </summary>
  Protected Overridable Function GetDataForComboBoxDetails(aOptions() As String, aOptionText() As String, aRestrictions() As String, oParts As String) As String()
    Dim sItems As String() = New String(aOptions.GetUpperBound(0)) {}
    Dim iItemsAllocated As Integer = 0

    Dim sRestriction As String = String.Empty
    For i As Integer = 0 To aOptions.GetUpperBound(0)

      sRestriction = aRestrictions(i).Trim()

      If sRestriction.Length > 0 Then
        If Ordercode(False).EvaluateOrdercode(sRestriction, oParts) Then

          sItems(iItemsAllocated) = (aOptionText(i) & " (%1)").Replace("%1", aOptions(i))

          iItemsAllocated += 1
        End If
      Else

        sItems(iItemsAllocated) = (aOptionText(i) & " (%1)").Replace("%1", aOptions(i))

        iItemsAllocated += 1
      End If

    Next

    ReDim Preserve sItems(iItemsAllocated - 1)
    Return sItems
  End Function

  Protected Overridable Sub SetComboBoxDetailsData(aOptions() As String, aOptionText() As String, aRestrictions() As String, oParts As String, ncm As Integer)
    Dim sItems As String() = GetDataForComboBoxDetails(aOptions, aOptionText, aRestrictions, oParts)

    ' bei FK EU + WK
    Dim serie = Ordercode(False).Serie
    ' For the series "FK-EU" and "FKS-EU", when the order code text contains "-W", every item
    ' containing "BAE72A-S" is shown with "BAE95A-S" instead. Only the displayed item text
    ' changes.
    If serie = "FK-EU" OrElse serie = "FKS-EU" Then
      If Ordercode(False).ToString.Contains("-W") Then
        For i As Integer = 0 To sItems.GetUpperBound(0)
          If sItems(i).Contains("BAE72A-S") Then
            sItems(i) = sItems(i).Replace("BAE72A-S", "BAE95A-S")
          End If
        Next
      End If
    End If

    ' As in SetComboBoxTextData, the Tag holds just the first option and restriction.
    cmbOptions(ncm).Tag = String.Format("{0};{1}", aOptions(0), aRestrictions(0))
    cmbOptions(ncm).Properties.Items.AddRange(sItems)
  End Sub

  Protected Overridable Sub InitPictureBoxControls(grbParent As Control, npic As Integer)
    picOptions(npic) = New PictureBox()
    ControlList.Add(picOptions(npic))
    With picOptions(npic)
      .Parent = grbParent
      .Dock = DockStyle.Top
      .BringToFront()
      .Width = 200
      .Height = 170
      ' AutoSize lets the loaded image set the box size. The group height below uses the initial
      ' 170 pixels, because no image is set yet at this point.
      .SizeMode = PictureBoxSizeMode.AutoSize
      .Parent.Height = 2 * CompatibilityConstants.cTop + .Height
      .Name = "picOptions" & npic
    End With
  End Sub

  Protected Overridable Sub SetPictureBoxData(aOptions() As String, aOptionText() As String, aRestrictions() As String, oParts As String, npic As Integer)
  Dim appStartupPathDir = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath
  ' The first option is a file name relative to Data\Application under the startup folder; the
  ' other options are not used.
  Dim filename As String = appStartupPathDir.FullName & "\Data\Application\" & aOptions(0)
      picOptions(npic).Tag = String.Format("{0};{1}", aOptions(0), aRestrictions(0))
  ' A missing file leaves the box without an image and raises no error.
  If System.IO.File.Exists(filename) Then
    ' A Bitmap built from a file keeps the file open while the Bitmap lives, so it is disposed
    ' together with the picture box.
    Dim img As System.Drawing.Image = New System.Drawing.Bitmap(filename)
    picOptions(npic).Image = img
    AddHandler picOptions(npic).Disposed, Sub(s, ev) img.Dispose()
  End If
  End Sub

  ''' <summary>
  ''' Returns the suffix template that follows each option text: " (-%1)" for the series part,
  ''' nothing for the size part, " (%1)" otherwise. %1 is later replaced by the option code.
  ''' </summary>
  Protected Overridable Function SetOptionsExtension() As String
    Select Case True
      Case _Part = eOrderCodePart.cSerie : Return " (-%1)"
      Case _Part = eOrderCodePart.cSize : Return ""
      Case Else : Return " (%1)"
    End Select
  End Function

#End Region

  ''' <summary>
  ''' Generisches Fenster Wizard-Modus aufbauen
  ''' </summary>
  ''' <remarks></remarks>
  Public Overridable Sub InitForm()
    ' InitForm makes two passes over the rows. The first pass counts controls and sizes the
    ' arrays. The second builds the order-code header, one panel and group per non-separator row,
    ' and the editors for each row. Afterwards it runs the wizard lock, sets Enabled, stacks the
    ' panels, wires events, adds OK and Cancel, fits the height, calls AdjustForm and runs the
    ' wizard lock again.
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim sOptions As String()
    Dim sRestrictions As String()
    Dim sRestrictionsPart As String
    Dim sOpt As String
    Dim iGroup As Integer = 0
    Dim iOptions As Integer
    Dim iOptionsIndexIsGroup As Integer
    Dim iOptionsIndexIsCheck As Integer
    Dim iOptionsIndexIsRadioButton As Integer
    Dim iOptionsIndexIsComboBox As Integer
    Dim iOptionsIndexIsRichtextbox As Integer   ' für Details
    Dim iOptionsIndexIsImage As Integer
    Dim nchk As Integer
    Dim nrbgr As Integer
    Dim ncm As Integer
    Dim npic As Integer
    Dim iGrbOptions As Integer = 0

    Dim Translated As String()

    sOpt = SetOptionsExtension()

    ShowDescription = String.Empty

    Translated = New String() {}

    Select Case _Part
        ' bei den verschiedenen Teilen des Produktes unterschiedliche Optionen
    End Select

    ' The counters start at -1 for "none of this kind" and end as upper bounds. Example: rows RB
    ' "a;b", "-", CHK "x;y;z", CBX "1;2" leave the group counter at 2 (three groups), the check
    ' counter at 3 (three check edits) and the combo counter at 0 (one combo box).
    iOptionsIndexIsGroup = -1
    iOptionsIndexIsRadioButton = -1
    iOptionsIndexIsCheck = -1
    iOptionsIndexIsComboBox = -1
    iOptionsIndexIsRichtextbox = -1
    iOptionsIndexIsImage = -1

    ' Anzahl der Controls ermitteln
    For i As Integer = 0 To _ocOptions.GetUpperBound(0)
      sOptions = (_ocOptions(i).Options & String.Empty).Split(";"c)
      iOptionsIndexIsGroup += 1

      Select Case _ocOptions(i).Control.ToString().Trim()
        Case "-"
          ' A separator row gets no group, so the increment above is taken back.
          iOptionsIndexIsGroup -= 1
        Case "RB"
          If iOptionsIndexIsRadioButton = -1 Then iOptionsIndexIsRadioButton = 0
          iOptionsIndexIsRadioButton += sOptions.GetUpperBound(0) + 1
          ' iGroup counts RB rows and starts at 0, unlike the other counters.
          iGroup += 1
        Case "CHK"
          If iOptionsIndexIsCheck = -1 Then iOptionsIndexIsCheck = 0
          iOptionsIndexIsCheck += sOptions.GetUpperBound(0) + 1
        Case "CB"
          iOptionsIndexIsComboBox += 1
        Case "CBX"
          iOptionsIndexIsComboBox += 1
        Case "CB1", "CBT"
          iOptionsIndexIsComboBox += 1
          iOptionsIndexIsRichtextbox += 1
          ' When several CB1 or CBT rows exist, the last one's flags win.
          ShowDescription = If(_ocOptions(i).OptionFlags, String.Empty)
        Case "PIC"
          iOptionsIndexIsImage += 1
      End Select
    Next

    ' nrbgr starts equal to iGroup and drops by one after each RB row. In the creation pass,
    ' iGroup - nrbgr therefore gives 0, 1, 2 … in row order.
    nrbgr = iGroup
    ' With no RB rows this makes an empty array rather than Nothing, so the later For Each simply
    ' does nothing.
    If iGroup >= 0 Then ReDim rbtOptionsGroup2(iGroup - 1)
    If iOptionsIndexIsCheck >= 0 Then ReDim chkOptions(iOptionsIndexIsCheck - 1)
    If iOptionsIndexIsComboBox >= 0 Then
      ReDim cmbOptions(iOptionsIndexIsComboBox)
      ReDim LblRange(iOptionsIndexIsComboBox)
    End If
    If iOptionsIndexIsRichtextbox >= 0 Then ReDim rftOptions(iOptionsIndexIsRichtextbox)
    If iOptionsIndexIsImage >= 0 Then ReDim picOptions(iOptionsIndexIsImage)

    ' grbOrdercode anlegen
    Me.grbOrdercode = New GroupControl()
    With grbOrdercode
      .Parent = devXPanel
      .Dock = DockStyle.Top
      .BringToFront()
      .Text = Translator.Translate("Order code")
      ' The header height is the caption's text height plus the group's chrome plus 4 pixels,
      ' leaving room for the one-line order-code label.
      .Height = TextRenderer.MeasureText(.Text, .Font).Height + (.Height - .DisplayRectangle.Height) + 4
      .Name = "grbOrdercode"
      .Padding = New Padding(3, 3, 3, 3)
    End With

    ' Label Order Code anlegen
    lblOrdercode = New LabelControl()
    With lblOrdercode
      .Parent = grbOrdercode
      .Top = .Parent.DisplayRectangle.Top
      .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
      .Text = _Ordercode.ToString()
      .Width = .Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft
      .BorderStyle = BorderStyles.NoBorder
      .AutoSize = True
      .Name = "lblOrdercode"
    End With

    ' add Lockbutton
    pbtLock = New SimpleButton() With {.Parent = devXPanel, .Width = 5, .Height = 5, .Top = CompatibilityConstants.cTop}
    pbtLock.Left = pbtLock.Parent.DisplayRectangle.Width - CompatibilityConstants.cLeft - pbtLock.Width
    pbtLock.Name = "pbtLock"
    pbtLock.Visible = False

    ' GroupControl anlegen
    ReDim grbOptions(iOptionsIndexIsGroup)
    ReDim pnlOptions(iOptionsIndexIsGroup)
    iGrbOptions = 0
    For iOptions = 0 To iOptionsIndexIsGroup
      While _ocOptions(iGrbOptions).Control.ToString().Trim() = "-"
        iGrbOptions += 1
      End While

      pnlOptions(iOptions) = New PanelControl()
      With pnlOptions(iOptions)
        .Parent = devXPanel
        .Dock = DockStyle.Top
        .BringToFront()
        ' A starting height only. Each group's final height is set while its editors are created,
        ' and each panel is resized to it near the end.
        .Height = 100
        .Name = "pnlOptions" & iOptions
        .BorderStyle = BorderStyles.NoBorder
        .Padding = New Padding(0, 2 * 3, 0, 0)
      End With

      grbOptions(iOptions) = New GroupControl()
      With grbOptions(iOptions)
        .Parent = pnlOptions(iOptions)
        .Dock = DockStyle.Top
        .BringToFront()
        .Height = .Parent.Height
        .Text = Translator.Translate(If(_ocOptions(iGrbOptions).Titel, String.Empty))
        ' The group's Tag carries the row's restriction part. The enable pass reads it as
        ' ctrl.Parent.Tag for check edits and radio groups.
        .Tag = If(_ocOptions(iGrbOptions).RestrictionPart, String.Empty)
        .Name = "grbOptions" & iOptions
        .Padding = New Padding(2 * 3, 3, 3, 3)
      End With
      iGrbOptions += 1
    Next

    ' ControlList is replaced before any editor is created, so a rebuild does not keep controls
    ' from an earlier build.
    ControlList = New ArrayList()

    ' alle datensätze abarbeiten
    iGrbOptions = 0
    For i As Integer = 0 To _ocOptions.GetUpperBound(0)
      If _ocOptions(i).Control.ToString().Trim() = "-" Then Continue For

      sOptions = (_ocOptions(i).Options & String.Empty).Split(";"c)
      ' The option texts come from the order code for this row and part; they may still need
      ' fixing up below.
      Translated = Ordercode(False).GetOptionsText(_ocOptions, i, _Part)

      ' RAL-Text anpassen
      If _Part = eOrderCodePart.cSurface Then
        ' Surface texts containing "%Glosslevel%" are translated first. The word after "RAL" is
        ' looked up as "RAL " plus that word, and the placeholder is replaced by the gloss level
        ' and "%". Any exception during the lookup is swallowed, leaving the translated text with
        ' the placeholder.
        For iPart As Integer = 0 To Translated.GetUpperBound(0)
          If Translated(iPart).Contains("%Glosslevel%") Then ' Wenn der Text "%Glosslevel%" enthält
            Translated(iPart) = Translator.Translate(Translated(iPart))
            Dim iRalNumber() = Translated(iPart).Split(" "c)
            Try
              Dim rc As Data.Models.RALLegacy = Tools.Zalnero.GetLegacy_RAL("RAL " & iRalNumber(Array.IndexOf(iRalNumber, "RAL") + 1))
              Translated(iPart) = Translated(iPart).Replace("%Glosslevel%", rc.GlossLevel.ToString() & "%")
            Catch ex As Exception
            End Try
          End If
        Next
      End If

      ' If the texts do not match the options one to one, the option codes themselves are used as
      ' texts.
      If Translated.Length <> sOptions.Length Then
        ReDim Translated(sOptions.GetUpperBound(0))
        Array.Copy(sOptions, Translated, sOptions.Length)
      End If
      sRestrictions = (_ocOptions(i).Restriction & String.Empty).Split(";"c)
      sRestrictionsPart = _ocOptions(i).RestrictionPart & String.Empty

      ' Example: three options with no restriction become New String(";"c, 2) = ";;", which splits
      ' into three empty strings, one per option.
      If sRestrictions.Length = 1 AndAlso sRestrictions(0).Length = 0 Then
        ' kein restrict, aber es wird trotzdem die Id benötigt
        sRestrictions = New String(";"c, sOptions.GetUpperBound(0)).Split(";"c)
      End If

      Select Case _ocOptions(i).Control.ToString().Trim()
        Case "RB" ' RadioButton (Wahlknopf)
          rbtOptionsGroup2(iGroup - nrbgr) = New RadioGroup()
          With rbtOptionsGroup2(iGroup - nrbgr)
            ' BeginInit and EndInit bracket the item additions so the radio group lays out once
            ' with all its items.
            .Properties.BeginInit()
            .Parent = grbOptions(iGrbOptions)
            .Dock = DockStyle.Fill      'zu Anfang oben 14.03.2022
            .BringToFront()
            .BorderStyle = BorderStyles.NoBorder
            .BackColor = System.Drawing.Color.Transparent
            .Padding = New Padding(0, 0, 0, 0)
          End With

          ' for meastexting
          For nrb As Integer = 0 To sOptions.GetUpperBound(0)
            ' Each option is appended as an empty item and then filled, so index nrb exists when
            ' SetRadioButtonData reads it.
            InitRadioButtonControl(grbOptions(iGrbOptions), iGroup - nrbgr, nrb)
            SetRadioButtonData(sOptions, Translated, sRestrictions, sRestrictionsPart, sOpt, iGroup - nrbgr, nrb)
          Next

          ControlList.Add(rbtOptionsGroup2(iGroup - nrbgr))

          With rbtOptionsGroup2(iGroup - nrbgr)
            ' The group's Tag is the plain restriction part with no ";" field, unless the part
            ' string itself contains ";". The enable pass then leaves the group enabled, and
            ' per-item Enabled values come from SetRadioButtonData.
            .Tag = sRestrictionsPart
            .Properties.EndInit()
          End With
          'changed to fit into orderbox
          grbOptions(iGrbOptions).Height = 44 + rbtOptionsGroup2(iGroup - nrbgr).Properties.Items.Count * 20
          nrbgr -= 1

        Case "CHK" ' Check (Kontrollkästchen)
          For nItem As Integer = 0 To sOptions.GetUpperBound(0)
            ' nchk keeps running across CHK rows, which is what InitCheckBoxControl relies on when
            ' it places box ncb below box ncb - 1.
            InitCheckBoxControl(grbOptions(iGrbOptions), nchk, nItem)
            SetCheckBoxData(sOptions, Translated, sRestrictions, sOpt, nchk, nItem)
            nchk += 1
          Next

        Case "CB", "CBT" ' ComboBox
          ' ncm is shared by CB, CBT, CBX and CB1 rows, so cmbOptions follows the order of all
          ' combo rows. cmbOptions_SelectedIndexChanged pairs cmbOptions(0) and (1) with rows 0
          ' and 1.
          InitComboBoxTextControl(grbOptions(iGrbOptions), ncm)
          SetComboBoxTextData(sOptions, Translated, sRestrictions, sRestrictionsPart, ncm, i)
          ncm += 1

        Case "CBX" ' ComboBox mit Editfeld (Steuerelementtyp=10)
          InitComboBoxEditControls(grbOptions(iGrbOptions), ncm)
          SetComboBoxEditData(sOptions, Translated, sRestrictions, sRestrictionsPart, ncm, i)
          ncm += 1

        Case "CB1" ' ComboBox mit Detailanzeige
          InitComboBoxDetailsControls(grbOptions(iGrbOptions), ncm)
          SetComboBoxDetailsData(sOptions, Translated, sRestrictions, sRestrictionsPart, ncm)
          ncm += 1

        Case "PIC" 'PictureBox mit Bild
          InitPictureBoxControls(grbOptions(iGrbOptions), npic)
          SetPictureBoxData(sOptions, Translated, sRestrictions, sRestrictionsPart, npic)
          npic += 1
      End Select
      ' Advances once per non-separator row, mirroring how the groups were created.
      iGrbOptions += 1
    Next

    ' Wenn Wizard-Modus dann nach der Position im Aufbau die Felder sperren / optisch verstecken
    If _WizardData AndAlso Ordercode(False).Serie.StartsWith("VSD") Then
      LockOptionsInWizardMode()
    End If

    ' Enabled ermöglichen dort oben haben wir bereits das Bild mit enable gewählt.
    For Each ctrl As Control In ControlList
      ' Controls, die immer enabled sind
      Dim switchOn As Boolean = True
      ' Select Case on a variable that is True runs the first Case whose expression is True.
      ' Example: a check edit tagged "A;X" in a group tagged with a part gets Enabled =
      ' EvaluateOrdercode("X", part), and "A;" stays enabled. In a group with an empty Tag,
      ' Enabled is not touched.
      Select Case switchOn
        ' Of the controls in ControlList, only RadioGroup and CheckEdit are among these types. For matching
        ' controls, the second ";" field of the control's Tag is evaluated against the parent's
        ' Tag. An empty field enables the control.
        Case TypeOf ctrl Is RadioButton, TypeOf ctrl Is CheckBox, TypeOf ctrl Is RadioGroup, TypeOf ctrl Is CheckEdit
          sRestrictionsPart = If(ctrl.Parent.Tag Is Nothing, String.Empty, ctrl.Parent.Tag.ToString())
          If sRestrictionsPart.Length <> 0 Then
            Dim parts = ctrl.Tag.ToString().Split(";"c)
            If parts.Count > 1 Then
              Dim enableRestriction As String = parts(1).Trim()
              ctrl.Enabled = enableRestriction.Length = 0 OrElse (enableRestriction.Length > 0 AndAlso _Ordercode.EvaluateOrdercode(enableRestriction, sRestrictionsPart))
            End If
          End If
        Case Else
          ' steuerelemente, die eine option aufnehmen und.oder prüfen 
      End Select
    Next

    ' Ende des obigen Abschnittes

    For ngrb As Integer = 0 To grbOptions.GetUpperBound(0)
      ' Each panel is made 6 pixels taller than its group, and from the second panel on its Top is
      ' placed at the previous panel's Bottom.
      pnlOptions(ngrb).Height = grbOptions(ngrb).Height + 3 * 2
      If ngrb > 0 Then
        pnlOptions(ngrb).Top = pnlOptions(ngrb - 1).Bottom
      End If
    Next

    ' Events Anmelden
    If Not RadioGroupItem Is Nothing Then
      AddHandler rbtOptionsGroup.SelectedIndexChanged, AddressOf ControlOptions_click
    End If

    If Not rbtOptionsGroup2 Is Nothing Then
      ' Every radio group, check edit and combo box reports changes to the derived
      ' ControlOptions_click.
      For Each rb As RadioGroup In rbtOptionsGroup2
        AddHandler rb.SelectedIndexChanged, AddressOf ControlOptions_click
      Next
    End If

    If Not chkOptions Is Nothing Then
      For Each cb As CheckEdit In chkOptions
        AddHandler cb.CheckStateChanged, AddressOf ControlOptions_click
      Next
    End If

    If Not cmbOptions Is Nothing Then
      For Each cmb As ComboBoxEdit In cmbOptions
        AddHandler cmb.SelectedIndexChanged, AddressOf ControlOptions_click
      Next
    End If

    ' Cancel is right-aligned below the last panel, and OK sits to its left at the same height.
    pbtCancel = New SimpleButton() With {.Parent = devXPanel, .Width = 90}
    With pbtCancel
      .Left = Me.DisplayRectangle.Right - pbtCancel.Width - CompatibilityConstants.cLeft
      .Top = pnlOptions(pnlOptions.GetUpperBound(0)).Bottom + CompatibilityConstants.cTop
      .Height = 30
      .Text = Translator.Translate("Cancel")
      .Name = "pbtCancel"
    End With

    pbtOK = New SimpleButton() With {.Parent = devXPanel, .Width = 90}
    With pbtOK
      .Left = pbtCancel.Left - CompatibilityConstants.cLeft - pbtOK.Width
      .Top = pbtCancel.Top
      .Height = 30
      .Text = Translator.Translate("OK")
      .Name = "pbtOK"
    End With

    ' Eventhandler einrichten
    AddHandler pbtOK.Click, AddressOf pbtOK_Click
    ' Both buttons share pbtOK_Click, which tells them apart by sender identity.
    AddHandler pbtCancel.Click, AddressOf pbtOK_Click

    ' Escape triggers Cancel and Enter triggers OK.
    Me.CancelButton = pbtCancel
    Me.AcceptButton = pbtOK

    ' The new height is the window chrome plus the client content down to the OK button plus a
    ' margin. Example: a 400-pixel form with a 361-pixel client area and OK at Bottom 300 becomes
    ' 39 + 300 + cTop.
    Me.Height = Me.Height - Me.DisplayRectangle.Height + pbtOK.Bottom + CompatibilityConstants.cTop


    ' A hook for derived forms that runs after the standard layout is complete and before the
    ' final wizard lock.
    AdjustForm()

    ' Wenn Wizard-Modus dann nach der Position im Aufbau die Felder sperren / optisch verstecken
    If _WizardData AndAlso Ordercode(False).Serie.StartsWith("VSD") Then
      LockOptionsInWizardMode()
    End If
  End Sub

  Protected Overridable Sub AdjustForm()

  End Sub

  ''' <summary>
  ''' Range must be bracketed, or ArgumentException is thrown. The inner text is expanded through
  ''' CalculateRangeAndQuerySubItems and split on ";": single values must match exactly, and "a…b"
  ''' entries include both ends. Example: "150…400;500" accepts 300 and 500 and rejects 450.
  ''' Non-numeric entries make CInt throw.
  ''' </summary>
  Protected Function IsInRange(ByVal NewValue As Integer, ByVal Range As String) As Boolean
    Dim Result As Boolean = False
    Dim Borders As String() = Nothing

    If Not String.IsNullOrEmpty(Range) AndAlso Range.StartsWith("[") AndAlso Range.EndsWith("]") Then
      Range = _Ordercode.CalculateRangeAndQuerySubItems(Range.Substring(1, Range.Length - 2), 0)
      Dim sAllRange As String() = Range.Split(New String() {";"}, StringSplitOptions.None)
      For Each sSingleRange As String In sAllRange
        If Not sSingleRange.Contains("…") Then
          If NewValue = CInt(sSingleRange) Then
            Result = True
            Exit For
          End If
        Else
          Borders = sSingleRange.Split(New String() {"…"}, StringSplitOptions.None)
          If NewValue >= CInt(Borders(0)) AndAlso NewValue <= CInt(Borders(1)) Then
            Result = True
            Exit For
          End If
        End If
      Next
    Else
      Throw New ArgumentException("Argument is no Range.", "Range")
    End If

    Return Result
  End Function

  ''' <summary>
  ''' Checks a value against the combo box's range. A bracketed Tag is used as it stands. Otherwise
  ''' a Standard box allows anything from the first to the last value, and other styles allow only
  ''' the listed values. Example with values 200, 250 and 300: Standard accepts 225; HideTextEditor
  ''' gives "[200;250;300]" and rejects it.
  ''' </summary>
  Protected Function IsInRange(ByVal NewValue As Integer, ByVal Box As ComboBoxEdit, ByVal Values As String()) As Boolean
    Dim Result As Boolean = False
    Dim Range As String = String.Empty
    Dim WithoutRange As Boolean = False

    If Not Box.Tag Is Nothing Then
      Range = Box.Tag.ToString()
      ' WithoutRange is True when the Tag already holds a bracketed range, and then that range is
      ' used as is.
      WithoutRange = Range.StartsWith("[") AndAlso Range.EndsWith("]")
    End If

    If Not WithoutRange Then
      If Box.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard Then
        Range = String.Format("[{0}…{1}]", Values(0), Values.Last())
      Else
        ' Neuer Wert ist leider (noch) kein Teil der Werte des Cmb
        ' => Bereich des Cmb durch seine aktuellen Einträge gelten
        Range = "[" & String.Join(";", Values) & "]"
        ' The inner text between the brackets is taken; if it is blank, because there are no
        ' values, Range is cleared and the result stays False.
        If String.IsNullOrEmpty(Range.Substring(1, Range.LastIndexOf("]"c) - 1).Trim()) Then Range = String.Empty
      End If
    End If

    If Not String.IsNullOrEmpty(Range) Then Result = Me.IsInRange(NewValue, Range)

    Return Result
  End Function

  ''' <summary>
  ''' Reads the range label "(von…bis)" and returns True when the two ends differ: "(200…600)" gives
  ''' True and "(200…200)" gives False. A missing label, a label without "…", or one listing several
  ''' entries such as "(100…500, 600)" fails to parse and gives False.
  ''' </summary>
  Protected Function HasRealRange(ByVal TargetIndex As Integer) As Boolean
    Dim Result As Boolean = False

    If Not LblRange(TargetIndex) Is Nothing Then
      Try
        ' Pruefen ob 'von' und 'bis' identisch sind.
        Dim s As String = LblRange(TargetIndex).Text
        Dim von As String = s.Split("…"c)(0).Trim("("c)
        Dim bis As String = s.Split("…"c)(1).Trim(")"c)
        Result = CInt(von) <> CInt(bis)
      Catch ex As Exception
      End Try
    End If

    Return Result
  End Function

  Protected Overridable Sub cmbOptions_Validating(ByVal sender As System.Object, ByVal e As CancelEventArgs)
    Dim cmbBox As ComboBoxEdit = CType(sender, ComboBoxEdit)
    Dim SetNewValue As Integer = 0
    Dim Values As List(Of String) = Nothing

    ' Cancelling by default keeps focus in the box when the text is not an integer. Otherwise the
    ' value is checked against the box's current items or its bracketed Tag.
    e.Cancel = True

    If Integer.TryParse(cmbBox.Text, SetNewValue) Then
      Values = New List(Of String)
      For Each Value As Object In cmbBox.Properties.Items
        Values.Add(Value.ToString())
      Next
      e.Cancel = Not IsInRange(SetNewValue, cmbBox, Values.ToArray())
    End If
  End Sub

  Protected Overridable Sub cmbOptions_Validated(ByVal sender As System.Object, ByVal e As EventArgs)
    ' Only the size part reacts; the other listed parts do nothing.
    Select Case _Part
      Case eOrderCodePart.cSerie
      Case eOrderCodePart.cSize
        ' The size part is "x"-separated, and the sender's position in cmbOptions selects the
        ' dimension to replace. Example: "600x300" with 400 typed into cmbOptions(1) becomes
        ' "600x400".
        Dim aOptions As String() = _Ordercode.Part(eOrderCodePart.cSize).Split("x"c)

        aOptions(Array.IndexOf(cmbOptions, CType(sender, ComboBoxEdit))) = CType(sender, ComboBoxEdit).Text

        _Ordercode.Part(eOrderCodePart.cSize) = String.Join("x", aOptions)

        lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.cHideRestrictions, False, eProductGroupType.Undefined)

        ' Update, es können nicht alle Größen für alle Serien und andere Optionen angeboten werden.

        cmbOptions_SelectedIndexChanged(sender, System.EventArgs.Empty)
      Case eOrderCodePart.cAttachments
      Case eOrderCodePart.cAccessories
    End Select
  End Sub

  Private Function validateAllControls() As Boolean
    validateAllControls = True
    For Each c In cmbOptions
      ' do not handle the "validate" for updating the ordercode as this would lead to warning being shown resulting in a neend to press the key twice to validate changing values
      RemoveHandler c.Validated, AddressOf Me.cmbOptions_Validated
      ' DoValidate raises Validating, so a value outside the range fails here. The loop stops at
      ' the first box that fails, and the function returns False.
      validateAllControls = c.DoValidate()
      AddHandler c.Validated, AddressOf Me.cmbOptions_Validated

      If Not validateAllControls Then
        Exit For
      End If
    Next
  End Function

  Protected Overridable Sub cmbOptions_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
    Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
    ' The derived UpdateOrderCode must write the new selection into _Ordercode first, because the
    ' size part is read back right after.
    UpdateOrderCode(grbOptions, _Part, Sender)

    ' The size part must contain at least two "x"-separated values here, because indexes 0 and 1
    ' are read below.
    Dim aOptions As String() = _Ordercode.Part(eOrderCodePart.cSize).Split("x"c)

    ' Update, es können nicht alle Größen für alle Serien und andere Möglichkeiten per Einschränkungen angeboten werden.
    Select Case True
      ' The sender is compared by identity. Only the first two combo boxes refilter each other;
      ' any other box just refreshes the label at the end.
      Case CType(Sender, ComboBoxEdit) Is cmbOptions(0)
        If cmbOptions.Length > 1 AndAlso cmbOptions(1).Enabled Then

          Dim sRestrictions = (_ocOptions(1).Restriction & String.Empty).Split(";"c)
          Dim sOptions As String() = (_ocOptions(1).Options & String.Empty).Split(";"c)
          ' The default restriction part is the enum member's name, for example "cSerie", used
          ' when row 1 has none.
          Dim sRestrictionsPart As String = eOrderCodePart.cSerie.ToString()
          If Not _ocOptions(1).RestrictionPart Is Nothing Then sRestrictionsPart = _ocOptions(1).RestrictionPart

          ' für alle optionen, 
          Dim sItems As String() = New String(sOptions.GetUpperBound(0)) {}
          Dim iItemsAllocated As Integer = 0

          Dim sRestriction As String = String.Empty
          For i As Integer = 0 To sOptions.GetUpperBound(0)
            ' Per-entry restrictions are used only when their count matches the options; otherwise
            ' every option is kept.
            If sRestrictions.Length = sOptions.Length Then
              sRestriction = sRestrictions.GetValue(i).ToString().Trim()
            Else
              sRestriction = ""
            End If

            If sRestriction.Length > 0 Then
              If Ordercode(False).EvaluateOrdercode(sRestriction, sRestrictionsPart) Then
                sItems(iItemsAllocated) = sOptions.GetValue(i).ToString()
                iItemsAllocated += 1
              End If
            Else
              sItems(iItemsAllocated) = sOptions.GetValue(i).ToString()
              iItemsAllocated += 1
            End If
          Next

          ReDim Preserve sItems(iItemsAllocated - 1)
          Dim nResult As Boolean = validateAllControls()
          ' Both operands are evaluated. The list is rebuilt only when it differs and every combo
          ' box passes validation.
          If Not ArraysAreEqual(sItems, cmbOptions(1).Properties.Items) And nResult Then  ' repaint list only if there are any differences
            cmbOptions(1).Properties.Items.BeginUpdate()
            cmbOptions(1).Properties.Items.Clear()
            cmbOptions(1).Properties.Items.AddRange(sItems)

            ' If the current second dimension falls outside the new list, it is reset to the first
            ' allowed value and written back to the size part and the box text.
            If Not IsInRange(CInt(aOptions(1)), cmbOptions(1), sItems) Then
              aOptions(1) = sItems(0)
              _Ordercode.Part(eOrderCodePart.cSize) = String.Join("x", aOptions)
              cmbOptions(1).Text = aOptions(1)
            End If

            cmbOptions(1).Properties.Items.EndUpdate()

            If Not cmbOptions(1).Tag Is Nothing Then
              ' The range label and edit mask follow the rebuilt list.
              Me.AdjustRangeLabel(CType(cmbOptions(1), ComboBoxEdit), CType(LblRange(1), LabelControl), sItems)
            End If

            Dim Message, Text As String
            ' The notification text depends on the product type.
            Select Case Ordercode(False).ProductType
              Case eProductGroupType.NozzleTubeDiffuser
                Message = "Because of the selected size the number of avaliable pipe diameters has been chanced."
              Case Else
                Message = "Because of the selected width the number of avaliable heigths has been chanced."
            End Select

            Text = Translator.Translate(Message)

            ' The notice has a "don't show again" option, and the dialog is skipped once that is
            ' set.
            Using MessageHelper As New MessageBoxWithCheckbox(Text, settingsService.GetSettings(Of SettingsGlobalData)(Nothing).ProgramTitel)
              If Not MessageHelper.DontShowAgain Then
                MessageHelper.ShowDialog()
              End If
            End Using
          End If
        End If

      ' The reverse direction filters row 0's options into cmbOptions(0). Unlike the first branch,
      ' it does not validate all boxes first.
      Case CType(Sender, ComboBoxEdit) Is cmbOptions(1)
        Dim sRestrictions As String() = (_ocOptions(0).Restriction & String.Empty).Split(";"c)
        Dim sOptions As String() = (_ocOptions(0).Options & String.Empty).Split(";"c)
        Dim sRestrictionsPart As String = eOrderCodePart.cSerie.ToString()
        If Not _ocOptions(0).RestrictionPart Is Nothing Then sRestrictionsPart = _ocOptions(0).RestrictionPart

        ' für alle optionen, 
        Dim sItems As String() = New String(sOptions.GetUpperBound(0)) {}
        Dim iItemsAllocated As Integer = 0

        Dim sRestriction As String = String.Empty
        For i As Integer = 0 To sOptions.GetUpperBound(0)
          If sRestrictions.Length = sOptions.Length Then
            sRestriction = sRestrictions.GetValue(i).ToString().Trim()
          Else
            sRestriction = ""
          End If

          If sRestriction.Length > 0 Then
            If Ordercode(False).EvaluateOrdercode(sRestriction, sRestrictionsPart) Then
              sItems(iItemsAllocated) = sOptions.GetValue(i).ToString()
              iItemsAllocated += 1
            End If
          Else
            sItems(iItemsAllocated) = sOptions.GetValue(i).ToString()
            iItemsAllocated += 1
          End If
        Next

        ReDim Preserve sItems(iItemsAllocated - 1)

        If Not ArraysAreEqual(sItems, cmbOptions(0).Properties.Items) Then  ' repaint list only if there are any differences
          cmbOptions(0).Properties.Items.BeginUpdate()
          cmbOptions(0).Properties.Items.Clear()
          cmbOptions(0).Properties.Items.AddRange(sItems)

          ' An out-of-range first dimension is reset to the first allowed value. Otherwise the
          ' current value is reselected in the rebuilt list, which Clear has emptied of its
          ' selection.
          If Not IsInRange(CInt(aOptions(0)), cmbOptions(0), sItems) Then
            aOptions(0) = sItems(0)
            _Ordercode.Part(eOrderCodePart.cSize) = String.Join("x", aOptions)
            cmbOptions(0).Text = aOptions(0)
          Else
            cmbOptions(0).SelectedItem = aOptions(0)
          End If

          cmbOptions(0).Properties.Items.EndUpdate()

          If Not cmbOptions(0).Tag Is Nothing Then
            Me.AdjustRangeLabel(CType(cmbOptions(0), ComboBoxEdit), CType(LblRange(0), LabelControl), sItems)
          End If

          Dim Message, Text As String
          Message = Translator.Translate("Because of the selected {0} the number of avaliable {1} has been chanced.")
          Text = String.Format(Message, Translator.Translate("heigth1"), Translator.Translate("widths"))
          Using MessageHelper As New MessageBoxWithCheckbox(Text, settingsService.GetSettings(Of SettingsGlobalData)(Nothing).ProgramTitel)
            If Not MessageHelper.DontShowAgain Then
              MessageHelper.ShowDialog()
            End If
          End Using
        End If

        ' The second dimension is then taken from cmbOptions(1)'s selected item, so this branch
        ' needs a selected item there.
        aOptions(1) = cmbOptions(1).SelectedItem.ToString()
        _Ordercode.Part(eOrderCodePart.cSize) = String.Join("x", aOptions)
    End Select

    ' The label shows the order code with standard restrictions, whereas cmbOptions_Validated
    ' formats it with restrictions hidden.
    lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.cShowStandardRestrictions, False, eProductGroupType.Undefined)
  End Sub

  ''' <summary>
  ''' Setting DialogResult on a modally shown form closes it, which raises FormClosing and so runs
  ''' the derived frmOptions_FormClosing.
  ''' </summary>
  Protected Sub pbtOK_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
    Select Case True
      Case CType(Sender, SimpleButton) Is pbtOK
        DialogResult = Windows.Forms.DialogResult.OK
      Case CType(Sender, SimpleButton) Is pbtCancel
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Select
  End Sub

  Private Sub grbOrdercode_DoubleClick(sender As Object, e As EventArgs) Handles grbOrdercode.DoubleClick
  End Sub

End Class
