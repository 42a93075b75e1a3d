' Builds the option-editing dialog for the order code parts passed to Init, creating one editor
' per option (or one panel per checkbox group) from each option's control info. Init rebuilds
' everything in order: it clears the scrolling main panel, recreates the order code header and the
' OK/Cancel buttons, stacks the option panels top to bottom, appends a hidden message box and
' sizes the form. Each editor writes the user's choice back through SetCurrent. The order code's
' Changed event reaches OnOrdercodeChanged, which refreshes the mapped editors in place or runs
' Init again. Cancel, and closing through the close box, restore the state captured when Ordercode
' was assigned.
Imports CYSADEX.Core.Forms.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.Drawing
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Model.ControlDefinition
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Extensions
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils

Partial Public Class frmOptionStandard

#Region "Felder"
	Protected _HelpProvider As HelpProvider
	Protected ShowDescription As String
	''' <summary>
	''' Computed in RestoreForm from the current form width through the overridable
	''' GetDefaultColumnWidth.
	''' </summary>
	Protected DefaultColumnWidth As Integer
	''' <summary>
	''' Height of the read-only rich text box below an info combo or info list; the group box
	''' heights are derived from it, e.g. 200 + 60 = 260 for an info combo.
	''' </summary>
	Protected DefaultInfoBoxHeight As Integer = 200
	''' <summary>
	''' Grid height of list editors; together with the info box it gives a group box height of 200 +
	''' 200 + 40 = 440 for a list with info box.
	''' </summary>
	Protected DefaultListBoxHeight As Integer = 200

	''' <summary>
	''' Maps "partKey.optionKey" to the editor built for that option. SelectNewControl fills it,
	''' Init clears it, and QueryPopup and OnOrdercodeChanged look editors up by the same key
	''' format; Dictionary.Add throws on a duplicate key, so each option can get only one editor per
	''' build.
	''' </summary>
	Protected _dictMapping As New Collections.Generic.Dictionary(Of String, System.Windows.Forms.Control)

#End Region

	''' <summary>
	'''  Doublebuffer um Flackern zu vermeiden
	''' </summary>
	Protected Overrides ReadOnly Property CreateParams() As CreateParams
		Get
			Dim cp = MyBase.CreateParams
			' The extended-style bit is OR-ed into the base parameters rather than assigned, so
			' the styles the base class already set are kept.
			cp.ExStyle = cp.ExStyle Or &H2000000
			Return cp
		End Get
	End Property

	Public Sub New()

		' Dieser Aufruf ist für den Windows Form Designer erforderlich.
		InitializeComponent()

		' Applies the fixed size and border right after the designer setup, so the form has its
		' final frame even before Init is called.
		RestoreForm()
	End Sub

	''' <summary>
	''' Runs again at the start of every Init, so each rebuild starts from a 550 x 400 form that
	''' CalculateSize then adjusts; the width has to be set before GetDefaultColumnWidth reads it.
	''' </summary>
	Protected Overridable Sub RestoreForm()

		Me.Width = 550
		Me.Height = 400
		Me.WindowState = FormWindowState.Normal
		Me.FormBorderStyle = FormBorderStyle.Fixed3D
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ControlBox = True
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		' Centers using the 550 x 400 size; the later height changes in CalculateSize and
		' AdjustControlPosition do not recenter the form.
		Me.CenterToParent()
		Me.Name = "frmOptions"
		Me.DefaultColumnWidth = Me.GetDefaultColumnWidth
	End Sub


	Protected _Ordercode As IOrderCode
	''' <summary>
	''' State snapshot taken when Ordercode is assigned; the Cancel button and a close-box close
	''' hand it back to the order code service.
	''' </summary>
	Protected _OrdercodeStateInit As Model.IState.IOrdercodeState

	''' <summary>
	''' Der Ordercode der in dieser Form bearbeitet werden soll.
	''' </summary>
	''' <remarks>Der Ordercode darf nicht im Status Frozen sein!</remarks>
	Public Property Ordercode() As IOrderCode
		Get
			Return _Ordercode
		End Get
		Set(ByVal Value As IOrderCode)
			_Ordercode = Value
			' The snapshot is taken at the moment of assignment, so Ordercode must be set before
			' Init and before any edit. Init also needs it to be non-null, because the header
			' label and the Changed subscription read it.
			_OrdercodeStateInit = ServiceLocator.Current.GetInstance(Of IOCService).GetState(_Ordercode, Nothing)
		End Set
	End Property

	Protected _ControlDict As IDictionary(Of String, Windows.Forms.Control) = New Dictionary(Of String, Windows.Forms.Control)

	''' <summary>
	''' Der Delegate bestimmt die Signature der zugehörige ImageCallback Methode.
	''' </summary>
	''' <param name="oco">Die OrderCodeOption, zu der die Bilder abgefragt werden.</param>
	''' <returns>Eine Liste der anzuzeigenden Bilder.</returns>
	Public Delegate Function ImageCallbackDelegate(ByVal oco As IOrderCodeOption) As GalleryButton.GalleryItems

	''' <summary>
	''' Supplies gallery images per option; InitGalleryButtonControl and InitGalleryPanelControl
	''' call it, and without it they fall back to an empty item list.
	''' </summary>
	Private _ImageCallback As ImageCallbackDelegate

	Public Property ImageCallback() As ImageCallbackDelegate
		Get
			Return _ImageCallback
		End Get
		Set(ByVal value As ImageCallbackDelegate)
			_ImageCallback = value
		End Set
	End Property
	Protected Overridable Function GetDefaultColumnWidth() As Integer
		' The left and right margins and four more pixels are taken from the form width;
		' overriding classes can supply another column width.
		Return (Me.Width - (CompatibilityConstants.cLeft * 2)) - 4
	End Function

	''' <summary>
	''' Builds the panels for one part and advances the caller's running values: top receives the Y
	''' where the next panel starts and anzahl the number of panels kept so far, both across all
	''' parts of one Init.
	''' </summary>
	Protected Overridable Sub CreateOrderCodePartOptionsControl(ByVal part As IOrderCodePart, ByRef top As Integer, ByRef anzahl As Integer, ByVal parent As Windows.Forms.Control, Optional ByVal initialSelection As IOrderCodePart = Nothing, Optional ByVal showAllOptions As Boolean = False)

		' Keeps the enabled options, every option when showAllOptions is set, and any option with
		' a checkbox group id regardless of its state. The key is the group id, or the option's
		' own key when there is none, so ungrouped options become one-member groups. Groups are
		' ordered by the Index of their first member.
		Dim radioButtonOptions = From opts In part.GetOptions() Where showAllOptions = True OrElse opts.AccessState = AccessState.Enabled OrElse Not String.IsNullOrWhiteSpace(opts.CheckboxGroupId) Group opts By key = If(opts.CheckboxGroupId, opts.Key) Into Group Order By Group.First().Index

		For Each opts In radioButtonOptions

			Dim opt As IOrderCodeOption
			Dim con As IControlInfo
			Dim pnl As DoubleBufferedPanel


			If opts.Group.Count = 1 Then

				opt = opts.Group.First
				con = opt.GetUIControlInfo
				' An option without control info still gets an editor, a combo box with a
				' placeholder title, instead of being skipped.
				If con Is Nothing Then
					con = New ControlInfo
					con.Title = "ControlInfo nicht definiert."
					con.ControlType = "CB"
				End If
				' Options with no control type, and list types whose info carries no Definition,
				' get no panel at all, because SelectNewControl could build no editor for them.
				If (String.IsNullOrWhiteSpace(con.ControlType) OrElse con.ControlType = "LBI" OrElse con.ControlType = "LB") AndAlso con.Definition Is Nothing Then Continue For
				' anzahl is passed by value, so only this method advances the counter; the callee
				' uses it just to name the panel.
				pnl = CreateNewControl(con, opt, (anzahl), top, parent, False)

			Else

				' A group with several members is drawn only when its first member is a checkbox
				' type; any other multi-member group is skipped as a whole.
				con = opts.Group.First.GetUIControlInfo
				If con Is Nothing OrElse Not con.ControlType = "CHK" Then Continue For
				'Controls hinzufügen 
				pnl = CreateNewControl(opts.Group, (anzahl), top, parent)

			End If

			' Inside a GroupControl parent the panels hug its left edge, and the first one is
			' pushed 24 pixels down so it starts below the group caption.
			If TypeOf parent Is GroupControl Then
				pnl.Left = 2
				If (anzahl = 0) Then
					pnl.Top += 24
				End If
			End If

			' Only the first panel built for the requested part is stored, and only while nothing
			' is stored yet; the Shown handler focuses a child of it.
			If part.Equals(initialSelection) AndAlso _initialSelection Is Nothing Then
				_initialSelection = pnl
			End If

			' The panel is sized to its first child, the group box. A panel whose group box got
			' no input control is disposed and not counted, and top is not advanced for it.
			If pnl.Controls(0).Controls.Count > 0 Then
				If TypeOf parent Is GroupControl Then
					' In a GroupControl the panel ends at its group box and the next panel follows
					' 4 pixels lower. Otherwise the panel gets 4 extra pixels and the next one
					' starts CTOP below: a group box ending at 60 in a panel at top 0 gives height
					' 64 and next top 64 + CTOP.
					pnl.Height = pnl.Controls(0).Bottom
					top = pnl.Bottom + 4
				Else
					pnl.Height = pnl.Controls(0).Bottom + 4
					top = pnl.Bottom + CTOP
				End If
				' Only kept panels are counted, so the "first panel" offset and the numbered panel
				' names skip disposed ones.
				anzahl += 1
			Else
				pnl.Dispose()
			End If
		Next

	End Sub

	Protected _initialSelection As DoubleBufferedPanel = Nothing

	''' <summary>
	''' Lays out all parts in pnlMain starting at Y 0, then puts the hidden message box at the final
	''' Y. The returned height excludes that box; ShowMessagePanel adds its height later through
	''' AdjustControlPosition.
	''' </summary>
	Protected Overridable Function CreateOrderCodePartsControls(ByVal partList As IEnumerable(Of IOrderCodePart), Optional ByVal initialSelection As IOrderCodePart = Nothing, Optional ShowAllOptions As Boolean = False) As Integer
		'Erstellt Controls für die Orderpart wenn es noch nicht vorhanden ist

		Dim top As Integer = 0
		Dim anzahl As Integer = 0
		For Each part As IOrderCodePart In partList
			CreateOrderCodePartOptionsControl(part, top, anzahl, pnlMain, initialSelection, ShowAllOptions)
		Next part

		CreateMessagePanel(top)

		Return top
	End Function

	''' <summary>
	''' Kept so OnOrdercodeChanged can rebuild the form with the same parts.
	''' </summary>
	Protected _initPartList As IEnumerable(Of IOrderCodePart)

	''' <summary>
	''' Creates pnlMain once and afterwards only empties it. The controls of the previous build are
	''' disposed now, and the current ones are detached and parked in _nextTimeDispose. A rebuild
	''' can start from inside an editor's own change event through OnOrdercodeChanged, so that
	''' editor stays alive until the build after.
	''' </summary>
	Protected Overridable Sub CreateMainPanel()
		If (pnlMain Is Nothing) Then
			pnlMain = New XtraScrollableControl
			With pnlMain
				.Parent = Me
				.Dock = DockStyle.Fill
				.Name = "pnlMain"
			End With
		End If

		' Kept hidden while rebuilding; Init shows it again as its last step, so the half-built
		' layout is never drawn.
		pnlMain.Hide()
		_nextTimeDispose.ForEach(Sub(c) c.Dispose)
		_nextTimeDispose.Clear()
		' Index 0 is removed repeatedly because the collection shrinks with each removal.
		While pnlMain.Controls.Count > 0
			Dim c = pnlMain.Controls(0)
			pnlMain.Controls.RemoveAt(0)
			_nextTimeDispose.Add(c)
		End While
	End Sub

	''' <summary>
	''' Height minus DisplayRectangle.Height is the frame overhead (caption and borders), and the
	''' content heights are added to it. With Height 400, a client height of 361, header 50, options
	''' 300 and buttons 46, the form becomes 39 + 396 + CTOP.
	''' </summary>
	Protected Overridable Sub CalculateSize(ByVal orderCodeHeight As Integer, ByVal controlsHeight As Integer, ByVal standardButtonsHeight As Integer)
		'Anpassung der Höhe des Forms
		Me.Height = Me.Height - Me.DisplayRectangle.Height + (orderCodeHeight + controlsHeight + standardButtonsHeight + CTOP)
		' The form is capped at the screen's working area. It is then widened by the scroll bar
		' width, so the scroll bar that pnlMain shows does not cover the editors.
		If Me.Height > Windows.Forms.Screen.GetWorkingArea(Me).Height Then
			'Falls das Form größer als der Screen ist, dann wird die 
			'Breite angepasst um den Scollbar aufzunehmen
			Me.Height = Windows.Forms.Screen.GetWorkingArea(Me).Height
			Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth
		Else
			'Falls bereits mal die Breite angepasst wurde, dann wieder zurücksetzen
			Me.Width = 550
		End If
	End Sub

	''' <summary>
	''' Hook for derived forms to place extra controls; the base returns the option area height
	''' unchanged, and Init sizes the form with the returned value.
	''' </summary>
	Protected Overridable Function SetControlPostions(ByVal controlsHeight As Integer) As Integer
		Return controlsHeight
	End Function


	''' <summary>
	''' Initialisiert die Form.
	''' </summary>
	''' <param name="partList">Die Parts, die im Form bearbeitet werden sollen.</param>
	''' <param name="initialSelection">Wenn mehrere Parts mit OptionsToShow.Active ausgewählt werden, kann hier das anfänglich selektierte Part gewählt werden.</param>
	''' <param name="ShowAllOptions">Zeigt alle Signaturen an auch die mit Access.Hide. Diese werden disabled.</param>
	Public Sub Init(ByVal partList As IEnumerable(Of IOrderCodePart), Optional ByVal initialSelection As IOrderCodePart = Nothing, Optional ByVal ShowAllOptions As Boolean = False)

		' Order matters: the old Changed handler is detached, the form is reset and rebuilt, the
		' form is sized from the measured heights, and only then is the handler attached again and
		' the panel shown. Calling Init again fully replaces the previous build.
		_showAllOptions = ShowAllOptions
		_initPartList = partList
		' Cleared so the rebuilt editors can register their keys again without duplicate-key
		' failures.
		_dictMapping.Clear()
		' The same delegate instance is reused for every Init, so RemoveHandler finds it and the
		' form never holds two subscriptions.
		If Not _ocEventHandler Is Nothing Then RemoveHandler _Ordercode.Changed, _ocEventHandler

		Me.RestoreForm()

		CreateMainPanel()

		CreateStandardControls()

		' The buttons are built before the options, so their panel height is known when
		' CalculateSize runs.
		pnlButtons = CreateStandardButtons(0)

		' Despite its name, this value holds the height of the option area in pnlMain, not the
		' header.
		Dim headerHeight As Integer = CreateOrderCodePartsControls(partList, initialSelection, ShowAllOptions)

		' With these set, Escape clicks Cancel (which restores the state) and Enter clicks OK.
		Me.CancelButton = Me.pbtCancel
		Me.AcceptButton = Me.pbtOK

		headerHeight = SetControlPostions(headerHeight)

		' grbOrdercode fills pnlOrderCode, so its Bottom is the header height.
		Me.CalculateSize(grbOrdercode.Bottom, headerHeight, pnlButtons.Height)

		If _ocEventHandler Is Nothing Then _ocEventHandler = New IOrderCode.ChangedEventHandler(AddressOf OnOrdercodeChanged)
		AddHandler _Ordercode.Changed, _ocEventHandler
		Me.SetFormText(partList)
		pnlMain.Show()
	End Sub

	''' <summary>
	''' Created once and kept for the form's lifetime so Init can detach exactly the delegate it
	''' attached.
	''' </summary>
	Protected _ocEventHandler As IOrderCode.ChangedEventHandler


	''' <summary>
	''' Shifts every panel and group box that starts at or below fromTop by adjustBy, leaving the
	''' message box in place, and grows or shrinks the form by the same amount. Only exact
	''' DoubleBufferedPanel and GroupControl types are moved, not derived types.
	''' </summary>
	Protected Overridable Sub AdjustControlPosition(ByVal fromTop As Integer, ByVal adjustBy As Integer)

		For Each mCon As Control In pnlMain.Controls

			If (mCon.GetType Is GetType(DoubleBufferedPanel)) Then
				Dim mPnl As DoubleBufferedPanel = DirectCast(mCon, DoubleBufferedPanel)
				If (mPnl.Top >= fromTop) Then
					mPnl.Top += adjustBy
				End If
			End If

			If (mCon.GetType Is GetType(GroupControl)) Then
				Dim mGrp As GroupControl = DirectCast(mCon, GroupControl)
				If (mGrp.Top >= fromTop And Not mGrp.Name.Equals(Me.grbMessage.Name)) Then
					mGrp.Top += adjustBy
				End If
			End If
		Next

		' Only an upper limit applies: the form never exceeds the screen's working area, and
		' pnlMain scrolls the rest.
		Me.Height += adjustBy
		If Me.Height > Windows.Forms.Screen.GetWorkingArea(Me).Height Then
			Me.Height = Windows.Forms.Screen.GetWorkingArea(Me).Height
		End If
	End Sub

	''' <summary>
	''' Undoes ShowMessagePanel's shift with a negative amount; acting only when the box is visible
	''' keeps show and hide shifts paired.
	''' </summary>
	Private Sub HideMessagePanel()
		If Me.grbMessage.Visible = True Then
			AdjustControlPosition(Me.grbMessage.Top, -Me.grbMessage.Height - CTOP)
			Me.grbMessage.Visible = False
		End If
	End Sub


	''' <summary>
	''' Shows the message inline in the box below the options. Clearing _warningAsDialog means the
	''' next warnings also go to this box until OnOrdercodeChanged sets the flag again.
	''' </summary>
	Private Sub ShowMessagePanel(ByVal message As String)
		_warningAsDialog = False
		Me.lblMessage.Text = message

		' The box has a fixed height, so a message longer than five lines gets scroll bars.
		If lblMessage.Lines.Count > 5 Then
			Me.lblMessage.ScrollBars = ScrollBars.Both
		End If

		' The layout is shifted only when visibility actually changes, so a second message does
		' not add a second gap.
		If Me.grbMessage.Visible = False Then
			AdjustControlPosition(Me.grbMessage.Top, Me.grbMessage.Height + CTOP)
			Me.grbMessage.Visible = True
		End If
	End Sub

	''' <summary>
	''' Builds one panel and one group box for a checkbox group, titled from the first member. Each
	''' member then gets its own editor in that box, and checkboxes stack below the lowest existing
	''' child.
	''' </summary>
	Protected Overridable Function CreateNewControl(ByVal opts As IEnumerable(Of IOrderCodeOption), ByVal anzahl As Integer, ByVal top As Integer, ByVal parent As Windows.Forms.Control) As DoubleBufferedPanel

		Dim pnl As DoubleBufferedPanel = Me.CreatePanel(top, parent)
		Dim grbBox As GroupControl = Me.CreateGrpOption(opts.First.Title, opts.First, pnl)

		For Each opt As IOrderCodeOption In opts
			Dim con As IControlInfo = opt.GetUIControlInfo

			'Controlbereich
			Me.SelectNewControl(pnl, opt, anzahl, con, grbBox)
		Next

		Return pnl
	End Function

	''' <summary>
	''' Builds the panel and group box for a single option; changeFromRbToCb is passed on to the
	''' combo box builder.
	''' </summary>
	Protected Overridable Function CreateNewControl(ByVal con As IControlInfo, ByVal opt As IOrderCodeOption, ByVal anzahl As Integer, ByVal top As Integer, ByVal parent As Windows.Forms.Control, Optional changeFromRbToCb As Boolean = False) As DoubleBufferedPanel

		Dim pnl As DoubleBufferedPanel = Me.CreatePanel(top, parent)
		Dim grbBox As GroupControl = Me.CreateGrpOption(con.Title, opt, pnl)

		Me.SelectNewControl(pnl, opt, anzahl, con, grbBox, changeFromRbToCb)

		Return pnl
	End Function

	''' <summary>
	''' Dispatches on the control type code. An unknown code, or a list without Definition, creates
	''' nothing and registers nothing; the group box then stays empty and the caller disposes the
	''' panel. For "RB" the returned control is the group box itself, so UpdateControl later takes
	''' its GroupControl branch.
	''' </summary>
	Private Sub SelectNewControl(ByVal pnl As DoubleBufferedPanel, ByVal opt As IOrderCodeOption, ByVal anzahl As Integer, ByVal con As IControlInfo, ByVal grpBox As GroupControl, Optional changeFromRbToCb As Boolean = False)
		Dim ctrl As Windows.Forms.Control
		ctrl = Nothing
		'Specify Control
		pnl.Name = pnl.Name & "-" & (anzahl + 1).ToString
		Select Case con.ControlType
			Case "RB"
				ctrl = Me.InitRadioButtonControls(grpBox, opt)
			Case "CHK"
				ctrl = Me.InitCheckBoxControl(grpBox, opt)
			Case "CB"
				ctrl = Me.InitComboBoxTextControl(grpBox, opt, changeFromRbToCb)
			Case "CBX"
				ctrl = Me.InitComboBoxEditableControl(grpBox, opt)
			Case "CBI"
				ctrl = Me.InitComboBoxInfoControl(grpBox, opt)
			Case "RCP"
				ctrl = Me.InitRALColorPickerControl(grpBox, opt)
			Case "GAB"
				ctrl = Me.InitGalleryButtonControl(grpBox, opt)
			Case "GAL", "GAP"
				ctrl = Me.InitGalleryPanelControl(grpBox, opt)
			Case "DC"
				ctrl = Me.InitDictionaryComboControl(grpBox, opt)
			Case "FTC"
				ctrl = Me.InitFreeTextControl(grpBox, opt)
			Case "LBI"
				If opt.GetUIControlInfo.Definition Is Nothing Then Exit Select
				ctrl = Me.InitListBoxInfoControl(grpBox, opt)
			Case "LB"
				If opt.GetUIControlInfo.Definition Is Nothing Then Exit Select
				ctrl = Me.InitListBoxControl(grpBox, opt)
			Case "NCS"
				ctrl = Me.InitNCSColorPickerControl(grpBox, opt)
		End Select

		If (ctrl IsNot Nothing) Then
			' LockUi overrides the Enabled value the builder derived from the access states.
			If (opt.LockUi) Then ctrl.Enabled = False
		End If
		' The key has the same "partKey.optionKey" form that GetKey and QueryPopup build, so those
		' lookups find this editor.
		If ctrl IsNot Nothing Then _dictMapping.Add(opt.Parent.Key & "." & opt.Key, ctrl)
	End Sub

	''' <summary>
	''' The header panel is created once. On later calls its old children are disposed at once,
	''' since header controls raise no events that could trigger a rebuild.
	''' </summary>
	Protected Sub CreateStandardControls()
		Dim scrollBar As Int32 = 0
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		If (pnlOrderCode Is Nothing) Then
			pnlOrderCode = New Panel
			With pnlOrderCode
				.Parent = Me
				.Dock = DockStyle.Top
				.Padding = New Padding(CTOP)
				' scrollBar is 0 here, so the width is the parent's client width minus both
				' margins.
				.Width = .Parent.DisplayRectangle.Width - (CLEFT * 2) - scrollBar
			End With
		Else
			While pnlOrderCode.Controls.Count > 0
				' Performance
				'Wird vom Control entfernt
				Dim lcOC As Windows.Forms.Control = pnlOrderCode.Controls(0)
				pnlOrderCode.Controls.RemoveAt(0)
				lcOC.Dispose()
			End While
		End If

		' A new group box and label are created on every call, replacing the disposed ones.
		grbOrdercode = New GroupControl

		With Me.grbOrdercode
			.Parent = pnlOrderCode
			.Dock = DockStyle.Fill
			.Text = ts.Translate("Order code")
			.Padding = New Padding(CTOP)
			.Name = "grbOrdercode"
		End With

		lblOrdercode = New LabelControl
		With Me.lblOrdercode
			.Parent = grbOrdercode
			.Dock = DockStyle.Top
			' OnOrdercodeChanged updates this label after each change of the order code.
			.Text = _Ordercode.CurrentPresentation
			.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
			.AutoSize = True
			.Name = "lblOrdercode"
		End With

		' Label bottom plus the group box's client offset, minus the box's own Y: with the label
		' ending at 20, client Y 25 and the box at 0, the header is 45 high.
		pnlOrderCode.Height = (lblOrdercode.Bottom + grbOrdercode.DisplayRectangle.Y) - grbOrdercode.Bounds.Y
	End Sub

	''' <summary>
	''' Buttons der Form
	''' </summary>
	Protected Function CreateStandardButtons(ByVal top As Integer) As Panel

		' The panel is created once and docked at the bottom. Cancel sits at the right edge and OK
		' one margin to its left, both anchored to the right. CausesValidation is False on both,
		' so a click is not blocked by the focused editor's validation, and OK validates on its
		' own.
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim rect As Rectangle
		If (pnlButtons Is Nothing) Then
			pnlButtons = New Panel
			With pnlButtons
				.Parent = Me
				.Dock = DockStyle.Bottom
				.Padding = New Padding(CTOP)
				rect = .Parent.DisplayRectangle
				.Width = rect.Width - (CLEFT * 2)
			End With
		End If

		' The buttons of the previous Init are detached and disposed at the next rebuild, like
		' the option editors, since their click handler may still be running.
		While pnlButtons.Controls.Count > 0
			Dim oldButton = pnlButtons.Controls(0)
			pnlButtons.Controls.RemoveAt(0)
			_nextTimeDispose.Add(oldButton)
		End While

		pbtCancel = New SimpleButton
		With Me.pbtCancel
			.CausesValidation = False
			.Parent = pnlButtons
			.Width = 90
			rect = .Parent.DisplayRectangle
			.Left = rect.Right - .Width - CLEFT
			.Top = CTOP
			.Height = 30
			' Bitte immer auf die richtige Werteübergabe achten, weil sonst die deutschen Werte abgespeichert und 
			' unübersetzt in die Ordercodes übertragen werden. 1.180-CH wäre ein Beispiel.
			.Text = ts.Translate("Cancel")
			.Anchor = AnchorStyles.Top Or AnchorStyles.Right
			.Name = "pbtCancel"
		End With

		pbtOK = New SimpleButton
		With Me.pbtOK
			.CausesValidation = False
			.Parent = pnlButtons
			.Width = 90
			.Left = pbtCancel.Left - CLEFT - .Width
			.Top = pbtCancel.Top
			.Height = 30
			' Bitte immer auf die richtige Werteübergabe achten, weil sonst die deutschen Werte abgespeichert und 
			' unübersetzt in die Ordercodes übertragen werden. 1.180-CH wäre ein Beispiel.
			.Text = ts.Translate("OK")
			.Name = "pbtOK"
			.Anchor = AnchorStyles.Top Or AnchorStyles.Right
		End With

		' Button height 30 plus CTOP above and below.
		pnlButtons.Height = pbtCancel.Height + (CTOP * 2)

		' Handlers are attached to the fresh buttons only; the old buttons with their handlers sit
		' in _nextTimeDispose.
		AddHandler pbtOK.Click, AddressOf pbtOK_Click
		AddHandler pbtCancel.Click, AddressOf pbtCancel_Click

		Return pnlButtons

	End Function

	''' <summary>
	''' Placed at the Y where the option panels end and left hidden. No height is set, so the
	''' GroupControl default height is the amount Show and Hide shift the layout by.
	''' </summary>
	Protected Sub CreateMessagePanel(ByVal top As Integer)
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		grbMessage = New GroupControl
		With grbMessage
			.Parent = pnlMain
			.Top = top
			.Left = CLEFT
			.Text = ts.Translate("Messages")
			.Width = .Parent.DisplayRectangle.Width - (CLEFT * 2)
			.Padding = New Padding(CTOP)
			.Name = "grbMessage"
			.Visible = False
			.Anchor = (AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
		End With

		' A read-only multiline TextBox instead of a label, so long messages can scroll and be
		' selected.
		lblMessage = New System.Windows.Forms.TextBox

		Me.lblMessage.Parent = Me.grbMessage
		Me.lblMessage.Dock = DockStyle.Fill
		Me.lblMessage.Text = ""
		Me.lblMessage.ScrollBars = ScrollBars.None
		Me.lblMessage.ReadOnly = True
		Me.lblMessage.BackColor = grbMessage.BackColor
		Me.lblMessage.BorderStyle = BorderStyle.None
		Me.lblMessage.AcceptsReturn = True
		Me.lblMessage.Multiline = True

		Dim imgMessage As New PictureBox
		imgMessage.Parent = Me.grbMessage
		imgMessage.Dock = DockStyle.Left
		' The warning icon is docked left and the text box fills the rest.
		imgMessage.Image = My.Resources.Warning
	End Sub

	''' <summary>
	''' Erzeugt das Panel für die das Laden der ControlInfo
	''' </summary>
	''' <param name="top">Y-Koordinate für die ControlInfo</param>
	''' <param name="parent">Elternelement des Panels</param>
	Protected Function CreatePanel(ByVal top As Integer, ByVal parent As Windows.Forms.Control) As DoubleBufferedPanel
		Dim pnlControls As New DoubleBufferedPanel
		Dim newWidth As Integer

		newWidth = Me.DefaultColumnWidth
		' The panel width ends up as the parent's client width minus 2, so panels fit inside
		' pnlMain or inside an enclosing group box.
		newWidth = parent.DisplayRectangle.Width - 2

		With pnlControls
			.Parent = parent
			.Top = top
			.Left = 0
			.Width = newWidth
			.Name = "pnlOptions"
			.Padding = New Padding(0)
			.Margin = New Padding(0)
		End With

		Return pnlControls
	End Function

	''' <summary>
	''' Starts every option box 60 pixels high. The editor builders then resize it, and the box's
	''' Tag carries the option for the radio and update handlers.
	''' </summary>
	Private Function CreateGrpOption(ByVal titel As String, ByVal opt As IOrderCodeOption, pnl As DoubleBufferedPanel) As GroupControl
		Dim grpBox As New GroupControl
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		With grpBox
			.Parent = pnl
			.Top = 0
			.Left = CLEFT
			.Height = 60
			.Width = .Parent.DisplayRectangle.Width - (CLEFT * 2)

			' The caption is the translated title of the option passed in.
			.Text = ts.Translate(opt.Title)
			.Tag = opt
			.Name = "grbOptions"
			.Anchor = (AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
		End With

		Return grpBox
	End Function

	Protected Function InitCheckBoxControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		Dim chk As New DevExpress.XtraEditors.CheckEdit
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		' The first checkbox starts at 4 * CTOP below the caption. Each further one starts at the
		' lowest Bottom of the existing children, and the box grows to the last one's Bottom +
		' CTOP.
		Dim top As Integer = If(grbParent.Controls.Count <> 0, (From c As Control In grbParent.Controls Select c.Bottom).Max, CTOP * 4)

		With chk
			.Parent = grbParent
			.Top = top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Parent.Height = .Bottom + CTOP
			.Name = "chkOptions"
			.Tag = opt
			' Checked when the presentation is neither empty nor "0".
			.Checked = If(opt.CurrentPresentation <> "" AndAlso opt.CurrentPresentation <> "0", True, False)
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)

			' When the first signature is the "off" one (empty or "0"), the text is the last
			' signature's title with its presentation in brackets, e.g. "Heated (H)". Otherwise it
			' is the first signature's title.
			If opt.GetSignatures.Item(0).Presentation = "" OrElse opt.GetSignatures.Item(0).Presentation = "0" Then
				.Text = ts.Translate(opt.GetSignatures.Item(opt.GetSignatures.Count - 1).Title) + " (" + ts.Translate(opt.GetSignatures.Item(opt.GetSignatures.Count - 1).Presentation) + ")"
			Else
				.Text = ts.Translate(opt.GetSignatures.Item(0).Title)
			End If

			' in this case we want to display the checkbox disabled
			If opt.CurrentSignature.State = AccessStateSignature.Disabled Then
				.Enabled = False
			End If

			' Width is the measured text rounded up plus 22 pixels, so the check glyph fits beside
			' the caption.
			.Width = .MeasureString.Width().GetCeiling + 22
		End With

		AddHandler chk.CheckStateChanged, AddressOf OnCheckStateChanged

		Return chk
	End Function

	''' <summary>
	''' A rebuild can happen while a combo is still under the mouse, so a popup may be requested on
	''' a detached editor that is waiting for disposal. That popup is cancelled and the replacement
	''' editor registered under the same key opens its popup instead.
	''' </summary>
	Private Sub QueryPopup(ByVal sender As Object, ByVal args As System.ComponentModel.CancelEventArgs)
		Dim cmp As Control = sender
		args.Cancel =
			cmp.Parent.IsDisposed OrElse
			_nextTimeDispose.Contains(cmp) OrElse
			_nextTimeDispose.Contains(cmp.Parent) OrElse
			_nextTimeDispose.Contains(cmp.Parent.Parent)
		If args.Cancel Then
			Dim c As Control = Nothing
			If cmp.GetType = GetType(EditableNumberCombo) Then
				Dim mycmp As EditableNumberCombo = cmp
				' The replacement is found through the option's "partKey.optionKey" key and is
				' used only if it has the same control type.
				If _dictMapping.TryGetValue(mycmp.OCOption.Parent.Key & "." & mycmp.OCOption.Key, c) Then
					If c.GetType = GetType(EditableNumberCombo) Then
						mycmp = c
						mycmp.ShowPopup()
					End If
				End If
			ElseIf cmp.GetType = GetType(LookUpEdit) Then
				Dim opt As IOrderCodeOption = CType(cmp, LookUpEdit).Tag
				If _dictMapping.TryGetValue(opt.Parent.Key & "." & opt.Key, c) Then
					If c.GetType = GetType(LookUpEdit) Then CType(c, LookUpEdit).ShowPopup()
				End If
			End If
		End If
	End Sub


#Region "Init ControlTypes"

	''' <summary>
	''' Erzeugt für die übergebenen Optionen ein LookUpEdit.
	''' </summary>
	''' <param name="opt">Die darzustellende Orderoption.</param>
	''' <param name="grbParent">Das Parentobject.</param>
	Protected Function InitComboBoxTextControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption, Optional changeFromRbToCb As Boolean = False) As Windows.Forms.Control

		' A list-only combo docked left in a padded group box. Its Tag holds the option for
		' cmbOptions_SelectedIndexChanged, and the box height becomes the combo's Bottom + CTOP.
		Dim cmb As New LookUpEdit

		With cmb
			.Parent = grbParent
			.Parent.Padding = New Padding(CLEFT)
			.Dock = DockStyle.Left
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.BringToFront()
			.Width = grbParent.Width - (CLEFT * 2)
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Parent.Height = .Bottom + CTOP
			.Name = "cmbOptions"
			' The text editor is hidden, so the user can only choose from the list and cannot
			' type.
			.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False
			.Properties.DropDownRows = 20
			.Properties.ShowHeader = False
			.Tag = opt

			AddHandler .QueryPopUp, AddressOf QueryPopup

		End With


		' Items and the initial value are set before EditValueChanged is subscribed, so filling
		' the combo does not call SetCurrent.
		CreateCmbBoxEditItems(cmb, opt, changeFromRbToCb)

		AddHandler cmb.EditValueChanged, AddressOf cmbOptions_SelectedIndexChanged

		Return cmb

	End Function


	''' <summary>
	''' Erzeugt für die übergebenen Optionen ein LookUpEdit mit eingebetteter RichTextBox 
	''' </summary>
	''' <param name="opt">Die darzustellende Orderoption.</param>
	''' <param name="grbParent">Das Parentobject.</param>
	''' <returns>Ein initialisiertes LookUpEdit mit eingebetteter RichTextBox für Info-Text.</returns>
	Protected Function InitComboBoxInfoControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		' The combo's Tag holds the rich text box and that box's Tag holds the option;
		' cmbInfo_SelectedIndexChanged and UpdateComboBoxInfo follow this chain.
		Dim cmb As New LookUpEdit
		Dim txt As New RichEditControl

		With cmb

			.Parent = grbParent

			.Parent.Padding = New Padding(CLEFT)
			.Dock = DockStyle.Top
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.BringToFront()
			.Width = grbParent.Width - (CLEFT * 2)
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Name = "cmbOptions"
			.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False
			.Properties.DropDownRows = 20
			.Properties.ShowHeader = False
			.Tag = txt

		End With

		With txt

			.Parent = grbParent
			.Dock = DockStyle.Bottom
			.BringToFront()
			.Width = grbParent.Width - (CLEFT * 2)
			.Height = Me.DefaultInfoBoxHeight
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Name = "cmbInfo"

			' Deaktiviert Textauswahl im GroupControl 
			.Views.SimpleView.Padding = New DevExpress.Portable.PortablePadding(1, 0, 1, 0)
			.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
			.ActiveView.BackColor = .Parent.BackColor


			.Options.HorizontalRuler.ShowLeftIndent = False
			.Options.HorizontalRuler.ShowRightIndent = False
			.Options.HorizontalRuler.ShowTabs = False
			.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
			.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
			.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled

			.ReadOnly = True
			.Tag = opt

		End With

		' The group box is sized for combo plus info box: 200 + 60 = 260 pixels.
		grbParent.Height = DefaultInfoBoxHeight + 60
		CreateCmbBoxEditItems(cmb, opt)
		' Called once directly to show the initial signature's description; this also writes the
		' current signature back to the option.
		cmbInfo_SelectedIndexChanged(cmb, Nothing)

		AddHandler cmb.EditValueChanged, AddressOf cmbInfo_SelectedIndexChanged

		Return cmb
	End Function

	Protected Function InitComboBoxEditableControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		' Typed values are allowed; cbxOptions_ValueChanged maps them to a signature, creating a
		' dynamic one if needed.
		Dim cmb As New EditableNumberCombo

		With cmb
			.Parent = grbParent
			.Parent.Padding = New Padding(CLEFT)
			.Dock = DockStyle.Left
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.BringToFront()
			.Width = grbParent.Width / 2
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Parent.Height = .Bottom + CLEFT
			.Name = "cmbOptions"
			.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False
			.Properties.DropDownRows = 20
			.OCOption = opt
			AddHandler .QueryPopUp, AddressOf QueryPopup

			' Initialize runs after OCOption is set, since the combo takes its values from that
			' option.
			.Initialize()
		End With

		AddHandler cmb.ValueChanged, AddressOf cbxOptions_ValueChanged

		Return cmb
	End Function

	Protected Function InitFreeTextControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		Dim ftc As New FreeTextControl

		With ftc
			.Parent = grbParent
			.Parent.Padding = New Padding(CLEFT)
			.Dock = DockStyle.Left
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.BringToFront()
			.Width = grbParent.Width / 2
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Parent.Height = .Bottom + CLEFT
			.Name = "FreeTextControl"
			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False
			' The control reads its option on Initialize; ftcOptions_ValueChanged turns entered
			' text into a signature.
			.OCOption = opt

			.Initialize()
		End With

		AddHandler ftc.ValueChanged, AddressOf ftcOptions_ValueChanged

		Return ftc
	End Function


	''' <summary>
	''' Erzeugt für die übergebene OrderCodeOption ein RALColorPicker-Control.
	''' </summary>
	''' <param name="opt">Die OrdercodeOption, zu der das RALColorPicker-Control erzeugt werden soll.</param>
	''' <param name="grbParent">Das Parentobject.</param>
	''' <returns>Ein RALColorPicker</returns>
	Protected Function InitRALColorPickerControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		Dim rcp As New RALColorPicker

		' A provisional height; the box is reduced to the picker's Bottom + CTOP further down.
		grbParent.Height = 180

		With rcp
			.Parent = grbParent
			.Dock = DockStyle.Left
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.BringToFront()
			.Width = grbParent.Width - (CLEFT * 2)
			.Height = 80
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Parent.Height = .Bottom + CTOP
			.Name = "cmbOptions"

			.OCOption = opt

			.InitColors()
		End With

		AddHandler rcp.ColorChanged, AddressOf rcp_ColorChanged

		Return rcp
	End Function

	Private Function InitNCSColorPickerControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		Dim ncs As New NCSColorPicker

		' A provisional height; the box is reduced to the picker's Bottom + CTOP further down.
		grbParent.Height = 45

		With ncs
			.Parent = grbParent
			.Dock = DockStyle.Left
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.BringToFront()
			.Width = grbParent.Width - (CLEFT * 2)
			.Height = 40
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Parent.Height = .Bottom + CTOP
			.Name = "cmbOptions"

			.OCOption = opt

			.InitColors()
		End With

		AddHandler ncs.ColorChanged, AddressOf ncs_ColorChanged

		Return ncs
	End Function

	Protected Function InitGalleryButtonControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		Dim gbc As New GalleryButton
		Dim images As GalleryButton.GalleryItems

		' The callback supplies the images; without it the button gets an empty list and shows the
		' placeholder size.
		If ImageCallback IsNot Nothing Then
			images = ImageCallback(opt)
		Else
			' When the entry assembly has this particular name, a missing callback is an error
			' instead of a silent empty gallery.
			If Reflection.Assembly.GetEntryAssembly.GetName.Name.Equals("zalnero_3T") Then
				Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
			End If
			images = New GalleryButton.GalleryItems()
		End If

		grbParent.Height = 180

		With gbc
			.Parent = grbParent
			.BringToFront()
			' The button is sized from the first image, or from the placeholder resource when
			' there are none, plus 32 by 40 pixels of frame.
			If images.Count = 0 Then
				.Width = My.Resources.MissingImage.Width + 32
				.Height = My.Resources.MissingImage.Height + 40
			Else
				.Width = images.First.Image.Width + 32
				.Height = images.First.Image.Height + 40
			End If
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Parent.Height = .Bottom + CTOP
			.Dock = DockStyle.Left
			.Name = "cmbOptions"

			.Init(images, opt)

		End With

		AddHandler gbc.SelectedItemChanged, AddressOf gal_SelectedItemChanged

		Return gbc
	End Function

	Protected Function InitGalleryPanelControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		Dim gbc As New GalleryPanel
		Dim images As GalleryButton.GalleryItems

		If ImageCallback IsNot Nothing Then
			images = ImageCallback(opt)
		Else
			If Reflection.Assembly.GetEntryAssembly.GetName.Name.Equals("zalnero_3T") Then
				Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
			End If
			images = New GalleryButton.GalleryItems()
		End If

		grbParent.Height = 180

		With gbc
			.Parent = grbParent
			.BringToFront()
			If images.Count = 0 Then
				.ButtonSize = New Size(My.Resources.MissingImage.Width + 32, My.Resources.MissingImage.Height + 40)
			Else
				' With images the button frame is 28 pixels wider than the image, with the
				' placeholder 32.
				.ButtonSize = New Size(images.First.Image.Width + 28, images.First.Image.Height + 40)
			End If
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Dock = DockStyle.Top
			.Name = "cmbOptions"

			.Init(images, opt)

			' The box height is taken after Init, once the panel has laid out its buttons.
			.Parent.Height = .Bottom + CTOP
		End With

		AddHandler gbc.SelectedItemChanged, AddressOf gap_SelectedItemChanged

		Return gbc
	End Function

	Protected Function InitDictionaryComboControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		Dim cd As New DictionaryCombo

		With cd
			.Parent = grbParent
			.Parent.Padding = New Padding(CTOP)
			.BringToFront()
			.Dock = DockStyle.Top
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.Parent.Height = .Bottom + CTOP
			.Name = "cmbDictionary"

			' Init receives the option here; UpdateControl later calls Init without an argument to
			' refresh the control.
			.Init(opt)

		End With

		AddHandler cd.ValueChanged, AddressOf cd_valueChanged

		Return cd
	End Function

	''' <summary>
	'''Initialisiert eine ListBoxInfo
	''' </summary>
	''' <param name="opt">Die darzustellende Orderoption</param>
	Protected Function InitListBoxInfoControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control

		' The grid is built first with its Tag set to the option; that Tag is then replaced by the
		' rich text box, whose Tag holds the option.
		Dim grd As DevExpress.XtraGrid.GridControl = Me.InitListBoxControl(grbParent, opt)
		Dim txt As New RichEditControl

		grd.Tag = txt

		With txt

			.Parent = grbParent
			.Dock = DockStyle.Bottom
			.BringToFront()
			.Width = grbParent.Width - (CLEFT * 2)
			.Height = Me.DefaultInfoBoxHeight
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Name = "cmbInfo"

			' Deaktiviert Textauswahl im GroupControl 
			.Views.SimpleView.Padding = New DevExpress.Portable.PortablePadding(1, 0, 1, 0)
			.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
			.ActiveView.BackColor = .Parent.BackColor

			.Options.HorizontalRuler.ShowLeftIndent = False
			.Options.HorizontalRuler.ShowRightIndent = False
			.Options.HorizontalRuler.ShowTabs = False
			.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
			.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
			.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled

			.ReadOnly = True
			.Tag = opt

		End With

		' Room for grid and info box: 200 + 200 + 40 = 440 pixels.
		grbParent.Height = DefaultInfoBoxHeight + DefaultListBoxHeight + 40

		' Repeated here because the call inside InitListBoxControl ran while the Tag was still the
		' option, so no description was shown then.
		grdView_FocusedRowChanged(grd.MainView, Nothing)

		Return grd
	End Function

	''' <summary>
	'''Initialisiert eine ListBox
	''' </summary>
	''' <param name="opt">Die darzustellende Orderoption</param>
	Protected Function InitListBoxControl(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control

		' A read-only grid with one row per enabled signature and one unbound text column per
		' column definition. Sorting, grouping, filtering and column moves are switched off, so
		' row order follows the signature order.
		Dim grd As New DevExpress.XtraGrid.GridControl
		Dim grv As New DevExpress.XtraGrid.Views.Grid.GridView(grd)
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		With grv
			.Name = "grdView"
			.GridControl = grd

			.OptionsView.GroupFooterShowMode = GroupFooterShowMode.Hidden
			.OptionsView.ShowGroupPanel = False
			.OptionsView.ShowIndicator = False

			.OptionsMenu.EnableColumnMenu = False
			.OptionsMenu.EnableGroupPanelMenu = False
			.OptionsMenu.EnableFooterMenu = False

			.OptionsCustomization.AllowColumnMoving = False
			.OptionsCustomization.AllowFilter = False
			.OptionsCustomization.AllowGroup = False
			.OptionsCustomization.AllowQuickHideColumns = False
			.OptionsCustomization.AllowRowSizing = False
			.OptionsCustomization.AllowSort = False
			.OptionsBehavior.Editable = False
			.OptionsSelection.MultiSelect = False
			.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
			.OptionsSelection.EnableAppearanceFocusedCell = False

			' Each column is named after its definition's title with a translated caption; the
			' definition in its Tag lets the unbound handler pick the title part.
			If (opt.GetUIControlInfo.Definition IsNot Nothing) Then
				For Each col As ControlInfoColumnDefinition In opt.GetUIControlInfo.Definition.ControlInfoListBox.ControlInfoColumnSetList.ControlInfoColumnDefinition
					Dim gridColumn As GridColumn = .Columns.AddVisible(col.Title, ts.Translate(col.Title))
					gridColumn.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
					gridColumn.Tag = col
					' Unbound columns get their values from grdView_CustomUnboundColumnData, so no
					' row property has to match the column name.
					gridColumn.UnboundType = DevExpress.Data.UnboundColumnType.String
				Next
			End If
		End With

		grv.OptionsView.ColumnAutoWidth = True
		grv.BestFitColumns()

		With grd

			.Parent = grbParent
			.Parent.Padding = New Padding(CLEFT)
			.Dock = DockStyle.Top

			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
			.BringToFront()
			.Width = grbParent.Width - (CLEFT * 2)
			.Height = DefaultListBoxHeight
			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CLEFT
			.Name = "grdOptions"

			.MainView = grv
			.Tag = opt

		End With

		' Uses the info box height for the plain list; InitListBoxInfoControl sets its own larger
		' height afterwards.
		grbParent.Height = DefaultInfoBoxHeight + 40

		' Subscribed before the rows are bound, so the first paint already has column values.
		AddHandler grv.CustomUnboundColumnData, AddressOf grdView_CustomUnboundColumnData

		CreateListBoxItems(grd, opt)
		grdView_FocusedRowChanged(grv, Nothing)

		' FocusedRowChanged is subscribed after the initial focus is set; the direct call before
		' it writes the initially focused signature back to the option.
		AddHandler grv.FocusedRowChanged, AddressOf grdView_FocusedRowChanged

		Return grd

	End Function

	''' <summary>
	''' Rows are the SignatureLang wrappers from CreateListBoxItems, so the title being split is the
	''' translated title.
	''' </summary>
	Private Sub grdView_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs)
		Dim grv As GridView = DirectCast(sender, GridView)
		Dim currSig As ISignature = CType(e.Row, ISignature)
		If (currSig IsNot Nothing) Then
			' A title such as "A;B|C" fills three columns. A column's ValueIndex picks its part
			' when it is in range, otherwise its visible position does. A column beyond the last
			' part stays empty.
			Dim titleParts() As String = currSig.Title.Split(";"c, "|"c)
			Dim columnDefinition As ControlInfoColumnDefinition = Nothing
			If (e.Column.Tag IsNot Nothing) Then
				columnDefinition = CType(e.Column.Tag, ControlInfoColumnDefinition)
			End If
			' For "A;B|C", a column at visible position 1 with ValueIndex 2 shows "C", and with
			' ValueIndex 7 it falls back to "B".
			If (titleParts.Length > e.Column.VisibleIndex) Then
				If (columnDefinition IsNot Nothing AndAlso columnDefinition.ValueIndex < titleParts.Length) Then
					e.Value = titleParts(columnDefinition.ValueIndex)
				Else
					e.Value = titleParts(e.Column.VisibleIndex)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Writes the focused row's signature into the option. For the info variant it also renders the
	''' translated description into the text box, with each ";" followed by a line break: "x;y"
	''' becomes "x;&lt;br&gt;y". It clears _warningAsDialog, so warnings caused by a list choice go
	''' to the inline box.
	''' </summary>
	Private Sub grdView_FocusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs)

		_warningAsDialog = False

		Dim grv As GridView = DirectCast(sender, GridView)
		Dim txt As RichEditControl = TryCast(grv.GridControl.Tag, RichEditControl)
		' A plain list keeps the option in the grid's Tag; an info list keeps the text box there
		' and the option one level further.
		Dim opt As IOrderCodeOption = CType(If(txt Is Nothing, grv.GridControl.Tag, txt.Tag), IOrderCodeOption)
		Dim currSig As ISignature = CType(grv.GetFocusedRow, ISignature)
		If currSig IsNot Nothing Then
			' SetCurrent can raise the order code's Changed event, so OnOrdercodeChanged may run,
			' and even rebuild the form, before this handler returns.
			opt.SetCurrent(currSig)
			If txt IsNot Nothing Then 'is just infobox - no grid
				Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

				Dim desc As String = String.Join(";<br>", ts.Translate(currSig.Description).Split(";"c))
				txt.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", desc)
			End If

		End If

	End Sub

	Private Sub CreateListBoxItems(ByVal grdBox As DevExpress.XtraGrid.GridControl, ByVal opt As IOrderCodeOption)

		Dim currSig As ISignature = opt.CurrentSignature
		'get only Signatures with state enabled
		Dim signaturesEnabled = From signature As ISignature In opt.GetSignatures Where signature.State = AccessStateSignature.Enabled Select signature
		' Only enabled signatures become rows; if the current signature is not among them, IndexOf
		' returns -1 and no row is focused.
		Dim sigList As List(Of ISignature) = signaturesEnabled.ToList
		Dim workingList As New List(Of ISignature)

		grdBox.BeginUpdate()
		Try
			Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

			For Each sig As ISignature In sigList
				' Each signature is wrapped for translated display, and the current one is swapped
				' for its wrapper so IndexOf can find it in the list.
				Dim scope As Object = New SignatureLang(sig, AddressOf ts.Translate)
				If sig.Equals(currSig) Then
					currSig = scope
				End If
				workingList.Add(scope)
			Next

			grdBox.DataSource = workingList

			With CType(grdBox.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
				.FocusedRowHandle = workingList.IndexOf(currSig)
				.MakeRowVisible(.FocusedRowHandle)
				' Keeps the focused row away from the edges: for a focus past row 8 the view
				' starts 4 rows above it, or 9 rows before the end when fewer than 9 rows follow.
				' With 30 rows, focus 12 gives top 8, focus 25 gives top 21 and focus 5 gives 0.
				.TopRowIndex = IIf(.FocusedRowHandle > 8, IIf(.RowCount - .FocusedRowHandle < 9, .RowCount - 9, .FocusedRowHandle - 4), 0)
			End With

		Finally
			' EndUpdate is in Finally so the grid is unlocked even when a translation or the
			' binding throws.
			grdBox.EndUpdate()
		End Try
	End Sub
	''' <summary>
	''' Ordnet den Optionen zu der Äpfel und Birnen Liste hinzu
	''' </summary>
	''' <param name="cmbBox">Der DevExpress.XtraEditors.LookUpEdit, zu der die Option zugeordnet werden soll.</param>
	''' <param name="opt">Die Optionen, die dem Combobox zugeordnet werden sollen.</param>
	Private Sub CreateCmbBoxEditItems(ByVal cmbBox As DevExpress.XtraEditors.LookUpEdit, ByVal opt As IOrderCodeOption, Optional changeFromRbToCb As Boolean = False)

		' Binds the enabled signatures, wrapped for translation, to the combo and selects the
		' wrapper of the current signature. When changeFromRbToCb is set, a title that is not
		' empty and differs from the key gets the key appended, e.g. "Red" with key "R" becomes
		' "Red (R)".
		Dim currSig As ISignature = opt.CurrentSignature
		'get only Signatures with state enabled
		Dim signaturesEnabled = From signature As ISignature In opt.GetSignatures Where signature.State = AccessStateSignature.Enabled Select signature
		Dim sigList As List(Of ISignature) = signaturesEnabled.ToList
		Dim workingList As New List(Of ISignature)

		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		For Each sig As ISignature In sigList

			Dim scope As ISignature = New SignatureLang(sig, AddressOf ts.Translate)
			Dim newTitle As String = String.Format("{0} ({1})", scope.Title, scope.SignaturKey)

			If changeFromRbToCb AndAlso Not String.IsNullOrEmpty(scope.Title) AndAlso Not String.IsNullOrEmpty(newTitle) AndAlso Not scope.Title.EndsWith(newTitle) AndAlso
				scope.Title <> scope.SignaturKey Then

				scope.SetSignatureTitle(newTitle)
			End If

			If sig.Equals(currSig) Then
				currSig = scope
			End If
			workingList.Add(scope)
		Next

		With cmbBox
			.Properties.DataSource = workingList
			.Properties.DisplayMember = "Title"
			.Properties.Columns.Clear()
			.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Title"))
			' The wrapper of the current signature is assigned, so the selection matches an item
			' of the data source; if the current signature is not enabled, nothing matches.
			.EditValue = currSig
			' The popup shows at most 10 rows: 4 items give 4 rows and 25 give 10. This overrides
			' the 20 set by the combo builders.
			.Properties.DropDownRows = {10, workingList.Count}.Min
			.Properties.PopupSizeable = False
			.Properties.ShowFooter = False
		End With

	End Sub


	''' <summary>
	''' Erzeugt für die übergebenen OrderCodeOptions ein DevExpress.XtraEditors.RadioButtonGroup.
	''' </summary>
	''' <param name="opt">Die OpdercodeOption, zu der das RadioButtonGroup erzeugt werden soll.</param>
	''' <param name="grbParent">Das Parentobject.</param>
	''' <returns>Ein DevExpress.XtraEditors.RadioButtonGroup</returns>
	Protected Function InitRadioButtonControls(ByVal grbParent As Windows.Forms.Control, ByVal opt As IOrderCodeOption) As Windows.Forms.Control
		' Adds one radio item per signature: enabled ones are selectable, disabled ones are shown
		' greyed out, and hidden ones appear, greyed out, only when all options are shown. The
		' group box is returned, not the RadioGroup, so the mapping and UpdateControl work on the
		' box.
		Dim radios As New DevExpress.XtraEditors.RadioGroup

		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		radios.Properties.Items.BeginUpdate()
		For i = 1 To opt.GetSignatures.Count
			Dim sig As ISignature = opt.GetSignatures.Item(i - 1)

			Dim rbtn As New DevExpress.XtraEditors.Controls.RadioGroupItem
			With rbtn
				.Description = GetDescription(ts, sig)
				' The radio group's value is matched by signature key, and the option is put into
				' both Tags for RadioGroup_SelectedIndexChanged.
				If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
					radios.EditValue = sig
					grbParent.Tag = opt
					radios.Tag = opt
				End If
				.Value = sig

				Select Case sig.State
					Case AccessStateSignature.Enabled
						.Enabled = True
					Case AccessStateSignature.Disabled
						.Enabled = False
				End Select

				Select Case sig.State
					Case AccessStateSignature.Hide
						If _showAllOptions Then
							.Enabled = False
							radios.Properties.Items.Add(rbtn)
						End If
					Case Else
						radios.Properties.Items.Add(rbtn)
				End Select

			End With

		Next

		With radios
			.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
			.BackColor = System.Drawing.Color.Transparent
			.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)


			.Parent = grbParent
			' The box keeps its frame overhead and gets 24 pixels per item: three items give
			' overhead + 72.
			.Parent.Height = .Parent.Height - .Parent.DisplayRectangle.Height + (24 * .Properties.Items.Count)

			.Properties.Items.EndUpdate()

			.Height = 24 * .Properties.Items.Count
			.Width = .Parent.Width
			' The manual bounds are set before docking takes over the layout.
			.Top = .Parent.Height - .Parent.DisplayRectangle.Height
			.Left = 0
			.Dock = DockStyle.Fill
			.Name = "rbtOptions"

		End With

		AddHandler radios.SelectedIndexChanged, AddressOf RadioGroup_SelectedIndexChanged

		Return grbParent

	End Function

	''' <summary>
	''' Builds a radio item's text. With no presentation it is the translated title. With a
	''' presentation equal to the title it is the title once. Otherwise it is the title with two
	''' spaces and the presentation in brackets, e.g. "Steel  (S1)". In every case "/n" becomes a
	''' line break.
	''' </summary>
	Private Function GetDescription(ByVal service As ITranslatingService, ByVal sig As ISignature) As String
		Dim description As String
		If (String.IsNullOrEmpty(sig.Presentation)) Then
			If (String.IsNullOrEmpty(sig.Title)) Then
				description = String.Empty
			Else
				description = service.Translate(sig.Title.Trim().Replace("/n", ControlChars.NewLine))
			End If
		Else
			If sig.Title.Trim() = sig.Presentation.Trim() Then
				description = service.Translate(sig.Title.Trim().Replace("/n", ControlChars.NewLine))
			Else
				description = service.Translate(sig.Title.Trim()).Replace("/n", ControlChars.NewLine) & "  (" & sig.Presentation & ")"
			End If
		End If

		Return description
	End Function
#End Region


	Private Sub pbtHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	End Sub

	''' <summary>
	''' Validate checks the active control; only when it succeeds does DialogResult become OK, which
	''' closes a modal dialog.
	''' </summary>
	Private Sub pbtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If Me.Validate Then Me.DialogResult = Windows.Forms.DialogResult.OK
	End Sub


	''' <summary>
	''' Returns the order code to the state captured when Ordercode was assigned, undoing every
	''' SetCurrent made in this dialog.
	''' </summary>
	Private Sub pbtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		ServiceLocator.Current.GetInstance(Of IOCService).SetState(_Ordercode, _OrdercodeStateInit, Nothing)
	End Sub

	Private Sub frmOptionStandard_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		' Closing through the window's close box or system menu restores the initial order code
		' state as the Cancel button does. Under Mono a modal form's DialogResult is still None
		' here, and becomes Cancel only after the form has closed.
		If Not e.Cancel AndAlso e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult <> Windows.Forms.DialogResult.OK Then
			ServiceLocator.Current.GetInstance(Of IOCService).SetState(_Ordercode, _OrdercodeStateInit, Nothing)
		End If
	End Sub


	''' <summary>
	''' EditValue is the selected SignatureLang wrapper and the Tag is the option; the wrapper is
	''' handed to SetCurrent as is.
	''' </summary>
	Protected Sub cmbOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cmb As LookUpEdit = CType(sender, LookUpEdit)

		CType(CType(cmb, Windows.Forms.Control).Tag, IOrderCodeOption).SetCurrent(CType(cmb.EditValue, ISignature))
	End Sub


	''' <summary>
	''' Follows the combo, text box and option chain, writes the selection to the option and shows
	''' its description. It is also called directly during construction with no event arguments.
	''' </summary>
	Protected Sub cmbInfo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cmb As LookUpEdit = DirectCast(sender, LookUpEdit)
		Dim txt As RichEditControl = DirectCast(DirectCast(cmb, Windows.Forms.Control).Tag, RichEditControl)
		Dim opt As IOrderCodeOption = DirectCast(DirectCast(txt, Windows.Forms.Control).Tag, IOrderCodeOption)
		Dim sig As ISignature = CType(cmb.EditValue, ISignature)

		opt.SetCurrent(sig)
		txt.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", sig.Description)
	End Sub

	Protected Sub cbxOptions_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cmb As EditableNumberCombo = DirectCast(sender, EditableNumberCombo)
		' The typed value is first looked up as a signature key, e.g. "1250" finds the signature
		' keyed "1250" if there is one.
		Dim sig As ISignature = cmb.OCOption.GetSignature(cmb.Value.ToString)

		Dim mySender As EditableNumberCombo = TryCast(sender, EditableNumberCombo)

		' An unknown value, or a visible range input, goes into the option's "DYNAMIC" signature,
		' which is created when missing and then receives the typed value as value and
		' presentation.
		If sig Is Nothing OrElse
			(mySender IsNot Nothing AndAlso mySender.IsRangeVisible) Then
			sig = cmb.OCOption.GetSignature("DYNAMIC")

			If sig Is Nothing Then sig = cmb.OCOption.CreateDynamicSignature()

			' The cast to the concrete Signature gives access to the setters that ISignature does
			' not expose.
			CType(sig, Signature).SetValue(cmb.Value)
			CType(sig, Signature).SetPresentation(cmb.Value())

		End If

		cmb.OCOption.SetCurrent(sig)

	End Sub

	''' <summary>
	''' Same mapping as for the number combo: known text selects that signature, and any other text
	''' is stored in the "DYNAMIC" signature.
	''' </summary>
	Protected Sub ftcOptions_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim ftc As FreeTextControl = DirectCast(sender, FreeTextControl)
		Dim sig As ISignature = ftc.OCOption.GetSignature(ftc.Value)

		If sig Is Nothing Then
			sig = ftc.OCOption.GetSignature("DYNAMIC")

			If sig Is Nothing Then sig = ftc.OCOption.CreateDynamicSignature()

			CType(sig, Signature).SetValue(ftc.Value)
			CType(sig, Signature).SetPresentation(ftc.Value())
		End If

		ftc.OCOption.SetCurrent(sig)

	End Sub

	Private Sub rcp_ColorChanged(ByVal sender As Object, ByVal e As RALColorPicker.ColorChangedEventArgs)
		Dim rcp As RALColorPicker = DirectCast(sender, RALColorPicker)

		' The value is written as "RAL " plus the picked color code, e.g. code X becomes "RAL X".
		rcp.OCOption.SetCurrentSignatureValue(String.Format("RAL {0}", rcp.RALColor), True)

	End Sub

	Private Sub ncs_ColorChanged(ByVal sender As Object, ByVal e As NCSColorPicker.ColorChangedEventArgs)
		Dim rcp As NCSColorPicker = DirectCast(sender, NCSColorPicker)

		' The picked NCS color is written with a single leading space, e.g. X becomes " X".
		rcp.OCOption.SetCurrentSignatureValue(String.Format(" {0}", rcp.NCSColor), True)

	End Sub

	''' <summary>
	''' The selected gallery item's key is handed to SetCurrent, which selects the signature by key.
	''' </summary>
	Private Sub gal_SelectedItemChanged(ByVal sender As Object, ByVal e As GalleryButton.SelectedItemChangedEventArgs)
		Dim gbc As GalleryButton = DirectCast(sender, GalleryButton)

		gbc.OCOption.SetCurrent(gbc.SelectedItem.Key)
	End Sub

	''' <summary>
	''' Same as the gallery button: the selected item's key selects the signature.
	''' </summary>
	Private Sub gap_SelectedItemChanged(ByVal sender As Object, ByVal e As GalleryPanel.SelectedItemChangedEventArgs)
		Dim gbc As GalleryPanel = DirectCast(sender, GalleryPanel)

		gbc.OCOption.SetCurrent(gbc.SelectedItem.Key)
	End Sub

	''' <summary>
	''' The combo's Value is handed to SetCurrent as it is.
	''' </summary>
	Private Sub cd_valueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cd As DictionaryCombo = DirectCast(sender, DictionaryCombo)

		cd.OCOption.SetCurrent(cd.Value)
	End Sub

	Protected Sub RadioGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rb As DevExpress.XtraEditors.RadioGroup = DirectCast(sender, DevExpress.XtraEditors.RadioGroup)
		Dim grb As Windows.Forms.Control = rb.Parent

		' SetCurrent is called only when the chosen key differs from the current one, so
		' re-selecting during updates does not raise a change.
		If (CType(rb.Properties.Items(rb.SelectedIndex).Value, Signature).SignaturKey <> CType(CType(grb.Tag, IOrderCodeOption).CurrentSignature, Signature).SignaturKey) Then
			Dim opt As IOrderCodeOption = CType(grb.Tag, IOrderCodeOption)
			Dim sig As ISignature = CType(rb.Properties.Items(rb.SelectedIndex).Value, Signature)
			opt.SetCurrent(sig)
		End If
	End Sub

	Protected Sub OnCheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim checkBox As CheckEdit = DirectCast(sender, CheckEdit)
		Dim opt As IOrderCodeOption = CType(CType(checkBox, Windows.Forms.Control).Tag, IOrderCodeOption)

		' Toggles by picking the first signature whose key differs from the current one. With keys
		' "" and "X" and "" current, "X" becomes current, and the next click returns to "". The
		' Checked state itself is not read.
		For i = 1 To opt.GetSignatures.Count
			If (opt.GetSignatures.Item(i - 1).SignaturKey <> opt.CurrentSignature.SignaturKey) Then
				opt.SetCurrent(opt.GetSignatures.Item(i - 1))
				Return
			End If
		Next
	End Sub
#Region "Change Ordercode"
	''' <summary>
	''' Uses a modal box when either flag asks for it, unless the user chose to suppress it; in that
	''' case nothing is shown at all. Ticking "do not show again" stores the setting. Otherwise the
	''' text goes to the inline message box.
	''' </summary>
	Private Sub ShowWarningMessages(ByVal message As String)
		If _warningAsDialog OrElse WarningAsDialog Then
			Dim ds = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
			Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
			Dim settingsUnits = settingsService.GetSettings(Of SettingsUnitsData)(Nothing)
			If settingsUnits.OrdercodeChangeConfirmationIgnore = False Then
				Using msg As New MessageBoxWithCheckbox(message, ds.Translate("Warning"), ds.Translate("Do not show this dialog again"), False)
					msg.ShowDialog(Me)
					If msg.DontShowAgain Then
						settingsUnits.OrdercodeChangeConfirmationIgnore = True
						settingsService.Save(Of SettingsUnitsData)(Nothing)
					End If
				End Using
			End If
		Else
			ShowMessagePanel(message)
		End If
	End Sub

	''' <summary>
	''' Runs on every order code change. It updates the header, collects rule messages, and decides
	''' per changed option whether the editor can be refreshed in place or the form must be rebuilt.
	''' It then shows the collected warnings and refills the additional info from the technical
	''' data.
	''' </summary>
	Protected Function OnOrdercodeChanged(ByVal sender As IOrderCode, ByVal changes As List(Of OrdercodeChangeInfo)) As Object
		' The message box is hidden first, so stale warnings disappear and a new one is shown
		' afresh below.
		HideMessagePanel()

		lblOrdercode.Text = _Ordercode.CurrentPresentation

		'Conflicts Handling
		Dim listChangeInfo As New List(Of OrdercodeChangeInfo)

		Dim needInit = False

		For Each changeInfo As OrdercodeChangeInfo In changes
			' Only changes made by a named rule are examined; direct user changes have an empty
			' rule name.
			If changeInfo.RuleName <> String.Empty Then
				Dim infoText As String = changeInfo.InfoText

				If infoText <> String.Empty Then
					listChangeInfo.Add(changeInfo)
				End If

				For Each sv As SegmentView In changeInfo.ChangedSegmentViews
					'FIX für 3-38072
					'check if the current OCOption or OCPart(Parent) is already on the form
					Dim mapKey As String = GetKey(sv)

					If Not String.IsNullOrWhiteSpace(mapKey) Then
						Dim con As Control = Nothing
						' GetKey returns a non-empty key only for options with a parent, so this
						' conversion is applied to options only.
						Dim ocOption As IOrderCodeOption = sv
						Dim exists As Boolean = _dictMapping.TryGetValue(mapKey, con)
						If exists = True Then
							' A rebuild is needed when the editor's box visibility no longer
							' matches the access state: enabled but hidden, not enabled but
							' visible, or enabled under a part that is not enabled while visible.
							' Otherwise only the editor is refreshed.
							If (ocOption.AccessState = AccessState.Enabled And con.Parent.Visible = False) Or (ocOption.AccessState <> AccessState.Enabled And con.Parent.Visible = True) Or
								(ocOption.AccessState = AccessState.Enabled And ocOption.Parent.AccessState <> AccessState.Enabled And con.Parent.Visible = True) Then
								needInit = True
							Else
								UpdateControl(con)
							End If
						Else
							' An enabled option that has no editor yet, in a part that already has
							' editors on the form, also needs a rebuild so it gets one. The part
							' key is the text before the first "." of each mapping key.
							If ocOption.AccessState = AccessState.Enabled And _dictMapping.Keys.Any(Function(dictKey As String) ocOption.Parent.Key.Equals(dictKey.Substring(0, dictKey.IndexOf(".")))) Then
								needInit = True
							ElseIf (FullOrdercode = True AndAlso exists = False AndAlso ocOption.AccessState = AccessState.Enabled) Then
								needInit = True
							End If
						End If
					End If
				Next
			End If
		Next

		If needInit = False Then
			' Without a rebuild, a change whose rule name contains "changed" (case-sensitive)
			' refreshes every editor, not just the affected ones.
			If changes.Any(Function(r) r.RuleName.Contains("changed")) Then
				For Each con In _dictMapping
					UpdateControl(con.Value)
				Next
			End If
		End If

		' A rebuild reuses the original parts and show-all flag but no initial selection; Init
		' detaches and reattaches this handler itself.
		If needInit = True Then
			Init(_initPartList, Nothing, _showAllOptions)
		Else
			pnlMain.Invalidate()
		End If

		Dim message As String

		' Messages are shown after the rebuild, so the message box lands in the new layout.
		If listChangeInfo.Count > 0 Then
			message = buildConflicttxt(listChangeInfo)
			If message <> String.Empty Then
				ShowWarningMessages(message)
			End If
		End If

		' The additional info is cleared and refilled with one entry per technical data name and
		' its current value, with an empty third argument.
		_Ordercode.ClearOrderCodeAdditionalInfo()

		For Each txd As String In _Ordercode.GetTechnicalDataNames

			Dim tdValue As String = _Ordercode.GetValue(txd)
			_Ordercode.AddOrderCodeAdditionalInfo(txd, tdValue, "")

		Next

		' Reset after each change so the next warning opens as a dialog unless a list selection or
		' the message box clears the flag again.
		_warningAsDialog = True

		Return _Ordercode
	End Function

	''' <summary>
	''' Fills placeholders {0} to {6} with the translated rule signature key and title, the option
	''' title, and the old and new keys and titles. A text like "Set {0} for {2}" becomes "Set K for
	''' Color". Identical texts are kept once, in first-seen order, and joined with line breaks.
	''' </summary>
	Protected Function buildConflicttxt(listChangeInfo As List(Of OrdercodeChangeInfo)) As String

		Dim ds = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim messageParts As New List(Of String)

		For Each changeInfo As OrdercodeChangeInfo In listChangeInfo

			Dim infoText As String = ds.Translate(changeInfo.InfoText)
			Dim ruleSignatureTitle As String = ds.Translate(changeInfo.RuleSignatureNew?.Title)
			Dim ruleSignatureCode As String = ds.Translate(changeInfo.RuleSignatureNew?.SignaturKey)

			Dim selectedOption As String = ds.Translate(changeInfo.RuleOptTitle)

			Dim newSelectedOptionSignatureCode = ds.Translate(changeInfo.NewValue.SignaturKey)
			Dim newSelectedOptionSignatureTitle = ds.Translate(changeInfo.NewValue.Title)

			Dim oldSelectedOptionSignatureCode = ds.Translate(changeInfo.OldValue.SignaturKey)
			Dim oldSelectedOptionSignatureTitle = ds.Translate(changeInfo.OldValue.Title)

			' Plain string replacement is used, so braces other than these seven placeholders stay
			' untouched.
			infoText = infoText.Replace("{0}", ruleSignatureCode)
			infoText = infoText.Replace("{1}", ruleSignatureTitle)
			infoText = infoText.Replace("{2}", selectedOption)

			infoText = infoText.Replace("{3}", oldSelectedOptionSignatureCode)
			infoText = infoText.Replace("{4}", newSelectedOptionSignatureCode)
			infoText = infoText.Replace("{5}", oldSelectedOptionSignatureTitle)
			infoText = infoText.Replace("{6}", newSelectedOptionSignatureTitle)

			If Not messageParts.Contains(infoText) Then
				messageParts.Add(infoText)
			End If

		Next

		Return String.Join(vbCrLf, messageParts)

	End Function

	Private Sub UpdateControl(ByVal con As Control)
		' Order matters: a GroupControl holds radio buttons, and a LookUpEdit whose Tag is a text
		' box is the info combo. Each branch reloads the editor from its option without triggering
		' its own change handler.
		If (TypeOf con Is GroupControl) Then
			UpdateRadioButtons(con)
		ElseIf (TypeOf con Is CheckBox) Then
			UpdateCheckBox(con)
		ElseIf (TypeOf con Is CheckEdit) Then
			UpdateCheckEdit(con)
		ElseIf (TypeOf con Is EditableNumberCombo) Then
			Dim cbx As EditableNumberCombo = CType(con, EditableNumberCombo)
			cbx.Initialize()
		ElseIf (TypeOf con Is DictionaryCombo) Then
			Dim combo As DictionaryCombo = CType(con, DictionaryCombo)
			combo.Init()
		ElseIf (TypeOf con Is LookUpEdit) Then
			If TypeOf con.Tag Is RichEditControl Then
				UpdateComboBoxInfo(con)
			Else
				UpdateComboBox(con)
			End If
		ElseIf (TypeOf con Is DevExpress.XtraGrid.GridControl) Then
			UpdatListBox(con)
		ElseIf (TypeOf con Is RALColorPicker) Then
			UpdateRALPicker(con)
		ElseIf (TypeOf con Is NCSColorPicker) Then
			UpdateNCSPicker(con)
		ElseIf (TypeOf con Is GalleryButton) Then
			Dim gal As GalleryButton = CType(con, GalleryButton)

			gal.Init()
		ElseIf (TypeOf con Is GalleryPanel) Then
			Dim gal As GalleryPanel = CType(con, GalleryPanel)

			gal.Init()
		ElseIf (TypeOf con Is FreeTextControl) Then
			Dim ftc As FreeTextControl = CType(con, FreeTextControl)

			ftc.Initialize()
		End If

		' LockUi is applied again because the update helpers recompute Enabled; this only works
		' for editors whose Tag holds the option.
		Dim opt As IOrderCodeOption = TryCast(con.Tag, IOrderCodeOption)
		If opt IsNot Nothing Then
			If opt.LockUi Then
				con.Enabled = False
			End If
		End If


	End Sub

	''' <summary>
	''' Rebuilds the radio items from the option's signatures with the same visibility rules as
	''' InitRadioButtonControls. The handler is detached meanwhile, so clearing and reselecting does
	''' not call SetCurrent.
	''' </summary>
	Private Sub UpdateRadioButtons(ByVal con As Control)
		Dim grbBox As Control = con
		Dim opt As IOrderCodeOption = CType(grbBox.Tag, IOrderCodeOption)
		Dim sig As ISignature
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		Dim selIdx As Integer = -1

		For Each ctr As Windows.Forms.Control In grbBox.Controls
			If (TypeOf ctr Is RadioGroup) Then
				Dim rbt As RadioGroup = CType(ctr, RadioGroup)

				RemoveHandler rbt.SelectedIndexChanged, AddressOf RadioGroup_SelectedIndexChanged

				rbt.Properties.Items.BeginUpdate()
				rbt.Properties.Items.Clear()

				' selIdx records the position of the current signature among the added items; if
				' it was not added, it stays -1 and nothing is selected.
				For i = 0 To (opt.GetSignatures.Count - 1)
					sig = opt.GetSignatures.Item(i)

					Dim rbtn As New DevExpress.XtraEditors.Controls.RadioGroupItem
					With rbtn
						.Description = GetDescription(ts, sig)
						If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
							rbt.EditValue = sig
							rbt.Parent.Tag = opt
							rbt.Tag = opt
						End If
						.Value = sig

						Select Case sig.State
							Case AccessStateSignature.Enabled
								.Enabled = True
							Case AccessStateSignature.Disabled
								.Enabled = False
						End Select

						Select Case sig.State
							Case AccessStateSignature.Hide
								If _showAllOptions Then
									.Enabled = False
									rbt.Properties.Items.Add(rbtn)
									If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
										selIdx = rbt.Properties.Items.Count - 1
									End If
								End If
							Case Else
								rbt.Properties.Items.Add(rbtn)
								If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
									selIdx = rbt.Properties.Items.Count - 1
								End If
						End Select

					End With

				Next

				rbt.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)

				rbt.Properties.Items.EndUpdate()
				rbt.AutoSize = True
				rbt.SelectedIndex = selIdx

				AddHandler rbt.SelectedIndexChanged, AddressOf RadioGroup_SelectedIndexChanged
			End If
		Next
	End Sub

	''' <summary>
	''' The handler is detached while Checked is set, since OnCheckStateChanged would otherwise flip
	''' the option again.
	''' </summary>
	Private Sub UpdateCheckBox(ByVal con As Control)
		Dim opt As IOrderCodeOption = con.Tag
		Dim chkBox As CheckBox = CType(con, CheckBox)

		RemoveHandler chkBox.CheckStateChanged, AddressOf OnCheckStateChanged
		chkBox.Checked = If(opt.CurrentPresentation <> "", True, False)
		chkBox.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
		AddHandler chkBox.CheckStateChanged, AddressOf OnCheckStateChanged
	End Sub
	''' <summary>
	''' Same as UpdateCheckBox for the DevExpress check editor that InitCheckBoxControl creates.
	''' </summary>
	Private Sub UpdateCheckEdit(ByVal con As Control)
		Dim opt As IOrderCodeOption = con.Tag
		Dim chkBox As CheckEdit = CType(con, CheckEdit)

		RemoveHandler chkBox.CheckStateChanged, AddressOf OnCheckStateChanged
		chkBox.Checked = If(opt.CurrentPresentation <> "", True, False)
		chkBox.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)
		AddHandler chkBox.CheckStateChanged, AddressOf OnCheckStateChanged
	End Sub

	''' <summary>
	''' Aktualisiert die Einträge eines DevExpress.XtraEditors.LookUpEdit 
	''' </summary>
	''' <param name="con">Der darzustellende Optionen-Parent.</param>
	Private Sub UpdateComboBox(ByVal con As Control)
		' Refills the items from the option while EditValueChanged is detached, so reselecting the
		' current signature writes nothing back.
		Dim lcOpt As IOrderCodeOption = con.Tag
		Dim cmb As LookUpEdit = CType(con, LookUpEdit)

		RemoveHandler cmb.EditValueChanged, AddressOf cmbOptions_SelectedIndexChanged
		CreateCmbBoxEditItems(cmb, lcOpt)
		cmb.Enabled = If(lcOpt.AccessState = AccessState.Enabled AndAlso lcOpt.Parent.AccessState = AccessState.Enabled, True, False)
		AddHandler cmb.EditValueChanged, AddressOf cmbOptions_SelectedIndexChanged
	End Sub


	''' <summary>
	''' Aktualisiert die Einträge eines DevExpress.XtraEditors.LookUpEdit mit eingebetteter RichTextBox 
	''' </summary>
	''' <param name="con">Der darzustellende Optionen-Parent.</param>
	Private Sub UpdateComboBoxInfo(ByVal con As Control)
		' The option is found through the text box in the combo's Tag, the same chain
		' cmbInfo_SelectedIndexChanged uses.
		Dim lcOpt As IOrderCodeOption = CType(CType(con.Tag, Control).Tag, IOrderCodeOption)
		Dim cmb As LookUpEdit = CType(con, LookUpEdit)

		RemoveHandler cmb.EditValueChanged, AddressOf cmbInfo_SelectedIndexChanged
		CreateCmbBoxEditItems(cmb, lcOpt)
		cmb.Enabled = If(lcOpt.AccessState = AccessState.Enabled AndAlso lcOpt.Parent.AccessState = AccessState.Enabled, True, False)
		AddHandler cmb.EditValueChanged, AddressOf cmbInfo_SelectedIndexChanged
	End Sub

	''' <summary>
	'''Aktualisiert eine ListBox
	''' </summary>
	''' <param name="con">Die darzustellende Orderoption</param>
	Private Sub UpdatListBox(ByVal con As Control)
		' Rebinds the rows while FocusedRowChanged is detached, so refocusing the current row
		' writes nothing back; the option is found directly or through the text box.
		Dim txt As RichEditControl = TryCast(con.Tag, RichEditControl)
		Dim opt As IOrderCodeOption = CType(If(txt Is Nothing, con.Tag, txt.Tag), IOrderCodeOption)
		Dim grd As DevExpress.XtraGrid.GridControl = CType(con, DevExpress.XtraGrid.GridControl)
		Dim grv As DevExpress.XtraGrid.Views.Base.ColumnView = TryCast(grd.MainView, GridView)

		RemoveHandler grv.FocusedRowChanged, AddressOf grdView_FocusedRowChanged

		CreateListBoxItems(grd, opt)

		grd.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)

		AddHandler grv.FocusedRowChanged, AddressOf grdView_FocusedRowChanged
	End Sub


	''' <summary>
	''' The picker reloads its color from its option, and Enabled follows the access states again.
	''' </summary>
	Private Sub UpdateRALPicker(ByVal con As Control)
		Dim rcp As RALColorPicker = CType(con, RALColorPicker)
		Dim opt As IOrderCodeOption = rcp.OCOption

		rcp.InitColors()

		rcp.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)

	End Sub

	''' <summary>
	''' Same refresh as the RAL picker, for the NCS picker.
	''' </summary>
	Private Sub UpdateNCSPicker(ByVal con As Control)
		Dim ncs As NCSColorPicker = CType(con, NCSColorPicker)
		Dim opt As IOrderCodeOption = ncs.OCOption

		ncs.InitColors()

		ncs.Enabled = If(opt.AccessState = AccessState.Enabled AndAlso opt.Parent.AccessState = AccessState.Enabled, True, False)

	End Sub

#End Region


	''' <summary>
	''' Returns "partKey.optionKey" for options with a parent and an empty string for every other
	''' segment view; callers skip empty keys.
	''' </summary>
	Private Function GetKey(ByVal segview As ISegmentView) As String
		If TryCast(segview, IOrderCodeOption)?.Parent IsNot Nothing Then
			Dim opt As IOrderCodeOption = CType(segview, IOrderCodeOption)
			Return opt.Parent.Key & "." & opt.Key
		Else
			Return String.Empty
		End If
	End Function

	''' <summary>
	''' Setzt den Text für die Form
	''' </summary>
	Protected Overridable Sub SetFormText(ByVal partlist As IEnumerable(Of IOrderCodePart))
		' Sets a caption of the form "Order code <series>: part1, part2" from the translated part
		' titles.
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim parts As New List(Of String)

		For Each part As IOrderCodePart In partlist
			parts.Add(ts.Translate(part.Title))
		Next

		Dim serieAlias = String.Empty
		' For these series IDs the series text is the presentation of the part titled "SERIE",
		' compared in upper case; otherwise it is the translation of "OC_Trans_" plus the alias,
		' or the serie when the alias is coalesced away.
		If {1427, 1428, 1429, 1430, 1431, 1432, 1664, 1737}.Contains(_Ordercode.SerieId) Then
			serieAlias = ts.Translate(_Ordercode.GetParts.Where(Function(s) s.Title.ToUpper = "SERIE").FirstOrDefault?.CurrentSignature?.Presentation)
		Else
			serieAlias = ts.Translate("OC_Trans_" & _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie), _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie))
		End If

		Me.Text = ts.Translate("Order code") & " " & serieAlias & ": " & String.Join(", ", parts)
	End Sub

	''' <summary>
	''' Focus is set once the form is shown, since a control on a form that is not yet visible
	''' cannot take focus.
	''' </summary>
	Private Sub frmOptionStandard_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
		If (_initialSelection Is Nothing) Then
			Exit Sub
		End If
		Dim c As Control = _initialSelection.GetSelectableChild
		If (c Is Nothing) Then
			Exit Sub
		End If
		c.Focus()
	End Sub

	''' <summary>
	''' Stored by Init so rebuilds and radio updates apply the same rule for hidden signatures.
	''' </summary>
	Private _showAllOptions As Boolean = False

	''' <summary>
	''' True lets the next warning open a dialog; list selections and the inline message box clear
	''' it, and OnOrdercodeChanged sets it again.
	''' </summary>
	Private _warningAsDialog As Boolean = True
	''' <summary>
	''' Set by derived forms to always show warnings as a dialog.
	''' </summary>
	Protected WarningAsDialog As Boolean = False
	''' <summary>
	''' Set by derived forms to rebuild whenever an enabled option without an editor changes.
	''' </summary>
	Protected FullOrdercode As Boolean = False

	''' <summary>
	''' Controls detached by the previous rebuild; they are disposed at the start of the next one,
	''' and QueryPopup checks membership here to spot stale editors.
	''' </summary>
	Private _nextTimeDispose As New List(Of Control)
End Class
