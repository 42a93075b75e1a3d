' Builds a modal dialog for editing the options of one or more order-code parts, and keeps it in
' step with rule-driven changes to the order code. Init clears the previous state and builds, in
' order, a header showing the order code's current presentation, the OK and Cancel buttons, and
' one panel per option or checkbox group in a scrolling main panel. The editor type is chosen from
' each option's control-info type code, and every editor is registered in _dictMapping under
' "partKey.optionKey". Editor handlers write the chosen signature back with SetCurrent.
' OnOrdercodeChanged, subscribed to the order code's Changed event, then either refreshes the
' mapped editors in place or rebuilds the whole form through Init. Ordercode must be assigned
' before Init, because the header, the event subscription and the Cancel snapshot all read it.
#Region " Imports "
Imports DevExpress.Portable
Imports DevExpress.RichEdit.Import.Pdf
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core.Extensions
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraRichEdit
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.ProductData
Imports eC = CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Handlers
Imports eM = CYSADEX.Core.Model
Imports CYSADEX.Core.Model.ControlDefinition
Imports eMT = CYSADEX.Core.Model.Types
Imports eMI = CYSADEX.Core.Model.IOC
Imports eMS = CYSADEX.Core.Model.Settings
Imports eMFU = CYSADEX.Core.Model.FreeUnit
Imports eMP = CYSADEX.Core.Model.Prices
Imports eMU = CYSADEX.Core.Model.UI
Imports eMO = CYSADEX.Core.Model.OC
Imports eMV = CYSADEX.Core.Model.VDI
Imports eMD = CYSADEX.Core.Model.Documents
Imports eMBA = CYSADEX.Core.Model.BusinessApplication
Imports eSC = CYSADEX.Core.Service
Imports eSP = CYSADEX.Core.Services.Prices
Imports eST = CYSADEX.Core.Settings
Imports eSTD = CYSADEX.Core.Settings.Data
Imports eU = CYSADEX.Core.UI
Imports System.Reflection
Imports TC.Tools.Interchange
Imports CYSADEX.Core.Model.ViewBar
Imports System.Xml
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.Products
Imports CommonServiceLocator

#End Region

Public Class frmOptionStandard
	Inherits XtraForm

#Region "Fields"
	Protected _HelpProvider As System.Windows.Forms.HelpProvider
	Protected ShowDescription As String

	''' <summary>
	''' Computed in RestoreForm from the current width; CreatePanel reads it.
	''' </summary>
	Protected DefaultColumnWidth As Integer
	''' <summary>
	''' Pixel height of the read-only description box placed under info combos and info list boxes;
	''' it is also used when sizing their groups.
	''' </summary>
	Protected DefaultInfoBoxHeight As Integer = 200
	''' <summary>
	''' Pixel height given to list-box grids; InitListBoxInfoControl also adds it into the group
	''' height.
	''' </summary>
	Protected DefaultListBoxHeight As Integer = 200

	''' <summary>
	''' Maps "partKey.optionKey" to the live editor control for that option. SelectNewControl fills
	''' it and Init clears it. OnOrdercodeChanged and QueryPopup use it to find the current editor
	''' after a rebuild. Dictionary.Add throws on a duplicate key, so each option key must appear
	''' once per Init.
	''' </summary>
	Protected _dictMapping As New Dictionary(Of String, System.Windows.Forms.Control)
	Protected _Ordercode As eMI.IOrderCode
	''' <summary>
	''' State snapshot taken when Ordercode is assigned; pbtCancel_Click hands it back to the
	''' service to undo the user's edits.
	''' </summary>
	Protected _OrdercodeStateInit As eM.IState.IOrdercodeState
	Protected _ControlDict As IDictionary(Of String, System.Windows.Forms.Control) = New Dictionary(Of String, System.Windows.Forms.Control)
	''' <summary>
	''' Holds a single delegate instance so that Init can detach exactly the handler it attached
	''' earlier. Without it, repeated Init calls would stack subscriptions on the Changed event.
	''' </summary>
	Protected _ocEventHandler As eMI.IOrderCode.ChangedEventHandler
	''' <summary>
	''' Panel of the first option built for the part passed as initialSelection; the Shown handler
	''' focuses it. It is assigned only while still Nothing.
	''' </summary>
	Protected _initialSelection As DoubleBufferedPanel = Nothing
	''' <summary>
	''' Part list from the most recent Init; OnOrdercodeChanged reuses it when it has to rebuild the
	''' form.
	''' </summary>
	Protected _initPartList As IEnumerable(Of eMI.IOrderCodePart)

	#End Region

#Region "Overridden Methods"
	''' <summary>
	''' Erzwingung ShowText
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
		Get
			' Takes the parameters built by the base form and ORs one extra extended-style bit
			' into them; this runs whenever the window handle is created.
			Dim cp = MyBase.CreateParams
			cp.ExStyle = cp.ExStyle Or &H2000000
			Return cp
		End Get
	End Property
#End Region

#Region "Constructor & Destructor"
	''' <summary>
	''' Constructor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		InitializeComponent()
		' Applies the fixed dialog size and style, then derives DefaultColumnWidth from that
		' width.
		RestoreForm()
	End Sub
#End Region

#Region "Initialisation"
	''' <summary>
	''' Chooses how ShowWarningMessages reports rule messages: True means a dialog, False means the
	''' inline message panel. ShowMessagePanel and grid focus changes set it to False, and the end
	''' of OnOrdercodeChanged sets it back to True.
	''' </summary>
	Private _warningAsDialog As Boolean = True
	''' <summary>
	''' Copy of the ShowAllOptions argument from Init, so that rebuilds and radio refreshes apply
	''' the same option filter.
	''' </summary>
	Private _showAllOptions As Boolean = False
	''' <summary>
	''' Subclass switch that forces the dialog route for warnings whatever _warningAsDialog says.
	''' </summary>
	Protected WarningAsDialog As Boolean = False
	''' <summary>
	''' When True, a changed unlocked option that has no editor on this form triggers a full
	''' rebuild.
	''' </summary>
	Protected FullOrdercode As Boolean = False

	''' <summary>
	''' Resets the window to a fixed, non-resizable 550x400 dialog centred on its parent. It runs in
	''' the constructor and again at each Init, so CalculateSize always grows the form from the same
	''' base.
	''' </summary>
	Protected Overridable Sub RestoreForm()
		Me.Width = 550
		Me.Height = 400
		Me.WindowState = FormWindowState.Normal
		Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ControlBox = True
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.CenterToParent()
		Me.Name = "frmOptions"

		' Must stay after the Width assignment, because GetDefaultColumnWidth reads Me.Width.
		DefaultColumnWidth = GetDefaultColumnWidth()
	End Sub

	Public Property Ordercode() As eMI.IOrderCode
		Get
			Return _Ordercode
		End Get
		Set(ByVal Value As eMI.IOrderCode)
			_Ordercode = Value
			' The snapshot is taken at assignment time, so Cancel returns the order code to its
			' state at the moment this property was set, not at the moment Init ran.
			_OrdercodeStateInit = ServiceLocator.Current.GetInstance(Of eSC.IOCService)().GetState(_Ordercode)
		End Set
	End Property

	''' <summary>
	''' Supplies the gallery images for an option. The GAB and GAP editors call it, and without it
	''' they fall back to an empty image list or throw, depending on the entry assembly.
	''' </summary>
	Public Delegate Function ImageCallbackDelegate(oco As eMI.IOrderCodeOption) As GalleryButton.GalleryItems
	Public Property ImageCallback As ImageCallbackDelegate

	Protected Overridable Function GetDefaultColumnWidth() As Integer
		' Form width minus the left margin on both sides, minus 4 more pixels.
		Return Me.Width - 2 * CompatibilityConstants.cLeft - 4
	End Function

	''' <summary>
	''' Builds the panels for one part's options. top and anzahl are ByRef, so the next part
	''' continues below this one and the running panel count carries over.
	''' </summary>
	Protected Overridable Sub CreateOrderCodePartOptionsControl(ByVal part As eMI.IOrderCodePart, _
															ByRef top As Integer, _
															ByRef anzahl As Integer, _
															ByVal parent As Control, _
															Optional initialSelection As eMI.IOrderCodePart = Nothing, _
															Optional showAllOptions As Boolean = False)

		' Keeps an option if all options are requested, if its AccessState is 0, or if it belongs
		' to a checkbox group (non-blank group id). Grouped options are therefore kept whatever
		' their access state.
		Dim opts = part.GetOptions().Where(Function(opt) showAllOptions OrElse opt.AccessState = 0 OrElse (Not String.IsNullOrWhiteSpace(opt.CheckboxGroupId)))
		' Groups by CheckboxGroupId, falling back to the option's own Key, so every ungrouped
		' option forms a one-element group. Groups are ordered by the Index of their first member.
		' For example, options A (no group) and B and C (group "G") give the groups "A" and "G".
		Dim groupedOpts = From opt In opts
						  Group opt By groupId = (If(opt.CheckboxGroupId, opt.Key)) Into Group
						  Order By Group.First.Index

		For Each currentGroup In groupedOpts
			'Normaler Fall
			Dim newControl As DoubleBufferedPanel
			' A one-element group is a single option rendered with its own editor type.
			If currentGroup.Group.Count = 1 Then
				Dim currentOption = currentGroup.Group.First()
				Dim conInfo As eU.IControlInfo = currentOption.GetUIControlInfo()
				' Without control info, the option falls back to a text combo ("CB") with a
				' placeholder title, so it still appears.
				If conInfo Is Nothing Then
					' falls ControlInfo in UnitParts.xml nicht vorhanden
					conInfo = New eU.ControlInfo()
					conInfo.Title = "ControlInfo nicht definiert."
					conInfo.ControlType = "CB"
				End If
				' A blank type code, or a list-box type (LB, LBI) without a column Definition,
				' yields no panel at all; the option is skipped before anything is created.
				If (String.IsNullOrWhiteSpace(conInfo.ControlType) OrElse conInfo.ControlType = "LBI" OrElse conInfo.ControlType = "LB") AndAlso _
					conInfo.Definition Is Nothing Then
					Continue For
				End If

				newControl = CreateNewControl(conInfo, currentOption, anzahl, top, parent)
			Else 'Checkbox-Group
				' A multi-member group is rendered only when its first member is a checkbox
				' ("CHK"); otherwise the whole group is dropped.
				Dim conInfo = currentGroup.Group.First.GetUIControlInfo()
				If conInfo Is Nothing OrElse conInfo.ControlType <> "CHK" Then Continue For
				' All members of the group share one panel and one GroupControl, with their
				' checkboxes stacked inside it.
				newControl = CreateNewControl(currentGroup.Group, anzahl, top, parent)
			End If

			' Inside a GroupControl parent, panels sit 2 px from the left, and the first panel
			' moves down 24 px to clear the group caption.
			If TypeOf parent Is GroupControl Then
				newControl.Left = 2
				If anzahl = 0 Then newControl.Top += 24
			End If
			' Remembers only the first panel of the initially selected part, so focus lands on
			' that part's first option.
			If part.Equals(initialSelection) AndAlso _initialSelection Is Nothing Then
				_initialSelection = newControl
			End If
			' Controls(0) is the GroupControl from CreateGrpOption. If an editor was added to it,
			' the panel is cut to the group's bottom and top moves past the panel. Otherwise (for
			' example an unknown type code) the empty panel is disposed, and neither top nor
			' anzahl changes.
			If newControl.Controls(0).Controls.Count > 0 Then
				If TypeOf parent Is GroupControl Then
					newControl.Height = newControl.Controls(0).Bottom
					' Gap below a panel is 4 px inside a group parent and cTop in the main panel.
					top = newControl.Bottom + 4
				Else
					newControl.Height = newControl.Controls(0).Bottom + 4
					top = newControl.Bottom + CompatibilityConstants.cTop
				End If
				' Counts only panels that were kept. The count feeds panel naming and the extra
				' top offset applied to the first panel in a group parent.
				anzahl = anzahl + 1
			Else
				newControl.Dispose()
			End If
		Next
	End Sub

	''' <summary>
	''' Stacks every part's option panels into pnlMain starting at top 0, then places the hidden
	''' message group at the final top. Returns the height used by the option panels, excluding the
	''' message group.
	''' </summary>
	Protected Overridable Function CreateOrderCodePartsControls(ByVal partList As IEnumerable(Of eMI.IOrderCodePart), _
															Optional initialSelection As eMI.IOrderCodePart = Nothing, _
															Optional ShowAllOptions As Boolean = False) As Integer
		Dim top As Integer = 0
		Dim anzahl As Integer = 0
		For Each part As eMI.IOrderCodePart In partList

			CreateOrderCodePartOptionsControl(part, top, anzahl, pnlMain, initialSelection, ShowAllOptions)
		Next

		' The message group is created hidden at the bottom; ShowMessagePanel later makes room for
		' it with AdjustControlPosition.
		CreateMessagePanel(top)

		Return top

	End Function

	''' <summary>
	''' Creates the scrolling main panel once and hides it while the form is rebuilt. Old children
	''' are detached now but disposed only on the next rebuild, because detached editors can still
	''' raise events (QueryPopup checks for them).
	''' </summary>
	Protected Overridable Sub CreateMainPanel()
		If pnlMain Is Nothing Then
			pnlMain = New XtraScrollableControl With {.Parent = Me, _
													  .Dock = DockStyle.Fill, _
													  .Name = "pnlMain"}
		End If

		pnlMain.Hide()
		' "Nachsehen ob "Damals" abgelegte Controls zum Löschen hinterlegt sind
		_nextTimeDispose.ForEach(Sub(c) c.Dispose())
		_nextTimeDispose.Clear()

		' Entfernen aller Controls, die sich unter dem Panel pnlMain befinden, und zum späteren Disposen vormerken
		While pnlMain.Controls.Count > 0
			Dim c1 = pnlMain.Controls(0)
			pnlMain.Controls.RemoveAt(0)
			_nextTimeDispose.Add(c1)
		End While
	End Sub

	''' <summary>
	''' New height = non-client overhead (Height minus DisplayRectangle.Height) + header + option
	''' panels + buttons + cTop. For example, with an overhead of 39, a header of 60, controls of
	''' 300 and buttons of 46, the height is 445 + cTop. If this exceeds the screen working area,
	''' the height is clamped and the width grows by a scrollbar so pnlMain's vertical scrollbar
	''' does not cover content; otherwise the width returns to 550.
	''' </summary>
	Protected Overridable Sub CalculateSize(ByVal orderCodeHeight As Integer, ByVal controlsHeight As Integer, ByVal standardButtonsHeight As Integer)
		Me.Height = Me.Height - Me.DisplayRectangle.Height + orderCodeHeight + controlsHeight + standardButtonsHeight + CompatibilityConstants.cTop

		If Me.Height > Screen.GetWorkingArea(Me).Height Then
			Me.Height = Screen.GetWorkingArea(Me).Height
			Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth
		Else
			Me.Width = 550
		End If
	End Sub

	''' <summary>
	''' Hook that lets subclasses reposition controls; it returns the option height that
	''' CalculateSize then uses. The base version returns the input unchanged.
	''' </summary>
	Protected Overridable Function SetControlPostions(ByVal controlsHeight As Integer) As Integer
		Return controlsHeight
	End Function

	''' <summary>
	''' Builds or rebuilds the whole form. The order matters: detach the old handler, reset the
	''' size, clear the main panel (leaving it hidden), rebuild the header and buttons, build the
	''' options, size the form, reattach the handler, set the title, then show the main panel.
	''' OnOrdercodeChanged calls it again for rebuilds. Ordercode must already be set.
	''' </summary>
	Public Sub Init(ByVal partList As IEnumerable(Of eMI.IOrderCodePart), _
								 Optional initialSelection As eMI.IOrderCodePart = Nothing, _
								 Optional ShowAllOptions As Boolean = False)
		_showAllOptions = ShowAllOptions
		_initPartList = partList
		_dictMapping.Clear()
		' Detaches the earlier subscription so repeated Init calls leave one handler attached.
		If _ocEventHandler IsNot Nothing Then RemoveHandler _Ordercode.Changed, _ocEventHandler


		RestoreForm()

		CreateMainPanel()

		CreateStandardControls()

		' The button panel docks to the bottom and must exist before sizing, which reads its
		' height.
		pnlButtons = CreateStandardButtons(0)

		Dim controlsHeight As Integer = CreateOrderCodePartsControls(partList, initialSelection, ShowAllOptions)

		' Escape triggers Cancel and Enter triggers OK; these must be reassigned because the
		' buttons are recreated on every Init.
		Me.CancelButton = pbtCancel
		Me.AcceptButton = pbtOK

		controlsHeight = SetControlPostions(controlsHeight)

		' grbOrdercode.Bottom is the header's height within its panel.
		CalculateSize(grbOrdercode.Bottom, controlsHeight, pnlButtons.Height)

		' The delegate is created once and then reused, which lets the RemoveHandler above match
		' it.
		If _ocEventHandler Is Nothing Then _ocEventHandler = New eMI.IOrderCode.ChangedEventHandler(AddressOf OnOrdercodeChanged)
		AddHandler _Ordercode.Changed, _ocEventHandler


		SetFormText(partList)
		pnlMain.Show()
	End Sub

	''' <summary>
	''' Moves every direct DoubleBufferedPanel or GroupControl child of pnlMain whose Top is at or
	''' below fromTop by adjustBy, leaving the message group where it is. The form then grows or
	''' shrinks by the same amount, capped at the working-area height. The exact type comparison
	''' means subclasses of these types are not moved.
	''' </summary>
	Protected Overridable Sub AdjustControlPosition(ByVal fromTop As Integer, ByVal adjustBy As Integer)
		For Each c In pnlMain.Controls
			If c.GetType() Is GetType(DoubleBufferedPanel) Then
				Dim p As DoubleBufferedPanel = DirectCast(c, DoubleBufferedPanel)
				If p.Top >= fromTop Then
					p.Top = p.Top + adjustBy
				End If
			End If
			' diesen Part für GroupControl ergänzen
			If c.GetType() Is GetType(GroupControl) Then
				Dim g As GroupControl = DirectCast(c, GroupControl)
				If g.Top >= fromTop And Not g.Name.Equals(grbMessage.Name) Then
					g.Top = g.Top + adjustBy
				End If
			End If
		Next
		Me.Height = Me.Height + adjustBy
		If Me.Height > Screen.GetWorkingArea(Me).Height Then
			Me.Height = Screen.GetWorkingArea(Me).Height
		End If
	End Sub

	Private Sub HideMessagePanel()
		If grbMessage.Visible Then
			' Uses the negative of the delta ShowMessagePanel applies, so a show followed by a
			' hide restores the earlier layout.
			Me.AdjustControlPosition(grbMessage.Top, -grbMessage.Height - CompatibilityConstants.cTop)
			grbMessage.Visible = False
		End If
	End Sub
	Private Sub ShowMessagePanel(message As String)
		' Switches later warnings to the inline route; the end of OnOrdercodeChanged sets the flag
		' back to True.
		_warningAsDialog = False
		lblMessage.Text = message
		' Scrollbars are turned on only for messages longer than five lines.
		If lblMessage.Lines.Count > 5 Then
			lblMessage.ScrollBars = ScrollBars.Both
		End If
		' Shifts the layout only on the hidden-to-visible transition, so repeated messages do not
		' add up their offsets.
		If Not grbMessage.Visible Then
			Me.AdjustControlPosition(grbMessage.Top, grbMessage.Height + CompatibilityConstants.cTop)
			grbMessage.Visible = True
		End If
	End Sub

	''' <summary>
	''' Checkbox-group version. One panel and one group are created, with the caption taken from the
	''' first option, and then each member's editor is added to the same group, where
	''' InitCheckBoxControl stacks them.
	''' </summary>
	Protected Overridable Function CreateNewControl(ByVal opts As IEnumerable(Of eMI.IOrderCodeOption), ByVal anzahl As Integer, _
															ByVal top As Integer, _
															ByVal parent As System.Windows.Forms.Control) As DoubleBufferedPanel

		Dim pnl As DoubleBufferedPanel = CreatePanel(top, parent)
		Dim grp As GroupControl = CreateGrpOption(opts.First.Title, opts.First, pnl)

		For Each opt As eMI.IOrderCodeOption In opts
			Dim con As eU.IControlInfo = opt.GetUIControlInfo()
			SelectNewControl(pnl, opt, anzahl, con, grp)
		Next

		Return pnl
	End Function

	''' <summary>
	''' Single-option version: one panel, one group and one editor chosen from the control info.
	''' </summary>
	Protected Overridable Function CreateNewControl(ByVal con As eU.IControlInfo, ByVal opt As eMI.IOrderCodeOption, _
															ByVal anzahl As Integer, _
															ByVal top As Integer, _
															ByVal parent As System.Windows.Forms.Control) As DoubleBufferedPanel

		Dim pnl As DoubleBufferedPanel = CreatePanel(top, parent)
		Dim grp As GroupControl = CreateGrpOption(con.Title, opt, pnl)
		SelectNewControl(pnl, opt, anzahl, con, grp)

		Return pnl
	End Function

	''' <summary>
	''' Dispatches on the type code to build the editor inside the group. It appends a 1-based
	''' sequence to the panel name (anzahl 2 gives "pnlOptions-3"), disables the editor when the
	''' option has LockUi, and registers it in _dictMapping. An unknown code creates nothing and
	''' leaves the group empty, so the caller disposes the panel.
	''' </summary>
	Private Sub SelectNewControl(pnl As DoubleBufferedPanel, opt As eMI.IOrderCodeOption, anzahl As Integer, con As eU.IControlInfo, grpBox As GroupControl)
		Dim wcon As System.Windows.Forms.Control = Nothing
		pnl.Name = pnl.Name + "-" + (anzahl + 1).ToString()
		Select Case con.ControlType
			Case "RB"
				wcon = InitRadioButtonControls(grpBox, opt)
			Case "CHK"
				wcon = InitCheckBoxControl(grpBox, opt)
			Case "CB"
				wcon = InitComboBoxTextControl(grpBox, opt)
			Case "CBX"
				wcon = InitComboBoxEditableControl(grpBox, opt)
			Case "CBI"
				wcon = InitComboBoxInfoControl(grpBox, opt)
			Case "RCP"
				wcon = InitRALColorPickerControl(grpBox, opt)
			Case "GAB"
				wcon = InitGalleryButtonControl(grpBox, opt)
			' "GAL" and "GAP" both produce a GalleryPanel.
			Case "GAL" 'For backwards Compatibility
				wcon = InitGalleryPanelControl(grpBox, opt)
			Case "GAP"
				wcon = InitGalleryPanelControl(grpBox, opt)
			Case "DC"
				wcon = InitDictionaryComboControl(grpBox, opt)
			Case "FTC"
				wcon = InitFreeTextControl(grpBox, opt)
			Case "LBI"
				' List boxes need the column Definition from the control info, so without it no
				' editor is made.
				If opt.GetUIControlInfo().Definition IsNot Nothing Then
					wcon = InitListBoxInfoControl(grpBox, opt)
				End If
			Case "LB"
				If opt.GetUIControlInfo().Definition IsNot Nothing Then
					wcon = InitListBoxControl(grpBox, opt)
				End If
			Case "NCS"
				wcon = InitNCSColorPickerControl(grpBox, opt)
		End Select

		If wcon IsNot Nothing AndAlso opt.LockUi Then
			wcon.Enabled = False
		End If

		If wcon IsNot Nothing Then
			' The key is the parent part's Key plus the option's Key, separated by a dot, the same
			' format GetKey produces. The cast requires the option to be a SegmentView. Add throws
			' if the same key is registered twice within one Init.
			_dictMapping.Add(CType(CType(opt, eMO.SegmentView).Parent, eMI.IOrderCodePart).Key + "." + opt.Key, wcon)
		End If
	End Sub

	''' <summary>
	''' Rebuilds the header group showing the order code's current presentation. The outer panel is
	''' created once, and its old children are disposed immediately, unlike those of the main panel.
	''' </summary>
	Protected Sub CreateStandardControls()
		Dim rightMargin As Integer = 0
		Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

		If pnlOrderCode Is Nothing Then
			pnlOrderCode = New System.Windows.Forms.Panel
			With pnlOrderCode
				.Parent = Me
				.Dock = DockStyle.Top
				.Padding = New Padding(CompatibilityConstants.cTop)
				.Width = (.Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft - rightMargin)
			End With
		End If

		' Vorhandene Controls entfernen und disposen
		While pnlOrderCode.Controls.Count > 0
			Dim c = pnlOrderCode.Controls(0)
			pnlOrderCode.Controls.RemoveAt(0)
			c.Dispose()
		End While

		grbOrdercode = New GroupControl
		With grbOrdercode
			.Parent = pnlOrderCode
			.Dock = DockStyle.Fill
			.Text = translatingService.Translate("Order code")
			.Padding = New Padding(CompatibilityConstants.cTop)
			.Name = "grbOrdercode"
		End With

		lblOrdercode = New LabelControl
		With lblOrdercode
			.Parent = grbOrdercode
			.Dock = DockStyle.Top
			.Text = _Ordercode.CurrentPresentation
			.BorderStyle = BorderStyles.NoBorder
			.AutoSize = True
			.Name = "lblOrdercode"
		End With

		' Sizes the header panel to the label's bottom plus the group's top inset, adjusted by the
		' group's own offset within the padded panel.
		pnlOrderCode.Height = lblOrdercode.Bottom + grbOrdercode.DisplayRectangle.Y - grbOrdercode.Bounds.Y
	End Sub

	''' <summary>
	''' Creates the OK and Cancel buttons in a bottom-docked panel. Old buttons are queued for
	''' deferred disposal, like the main panel's controls.
	''' </summary>
	Protected Function CreateStandardButtons(ByVal top As Integer) As System.Windows.Forms.Panel
		Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
		If pnlButtons Is Nothing Then
			pnlButtons = New System.Windows.Forms.Panel
			With pnlButtons
				.Parent = Me
				.Dock = DockStyle.Bottom
				.Padding = New Padding(CompatibilityConstants.cTop)
				.Width = (.Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft)
			End With
		End If

		While pnlButtons.Controls.Count > 0
			Dim oldButton = pnlButtons.Controls(0)
			pnlButtons.Controls.RemoveAt(0)
			_nextTimeDispose.Add(oldButton)
		End While

		pbtCancel = New SimpleButton
		With pbtCancel
			' CausesValidation is False so that clicking does not validate the focused editor
			' first; pbtOK_Click calls Validate itself.
			.CausesValidation = False
			.Parent = pnlButtons
			.Width = 90
			' Cancel is right-aligned and OK sits to its left with a cLeft gap; both are anchored
			' right so they follow width changes.
			.Left = .Parent.DisplayRectangle.Right - .Width - CompatibilityConstants.cLeft
			.Top = CompatibilityConstants.cTop
			.Height = 30
			.Text = translatingService.Translate("Cancel")
			.Anchor = AnchorStyles.Right Or AnchorStyles.Top
			.Name = "pbtCancel"
		End With

		pbtOK = New SimpleButton
		With pbtOK
			.CausesValidation = False
			.Parent = pnlButtons
			.Width = 90
			.Left = pbtCancel.Left - CompatibilityConstants.cLeft - .Width
			.Top = pbtCancel.Top
			.Height = 30
			.Text = translatingService.Translate("OK")
			.Name = "pbtOK"
			.Anchor = AnchorStyles.Right Or AnchorStyles.Top
		End With

		' Button height of 30 plus cTop above and below.
		pnlButtons.Height = pbtCancel.Height + 2 * CompatibilityConstants.cTop
		' Handlers are attached to the new button instances that each rebuild creates.
		AddHandler pbtOK.Click, AddressOf Me.pbtOK_Click
		AddHandler pbtCancel.Click, AddressOf Me.pbtCancel_Click

		Return pnlButtons
	End Function

	''' <summary>
	''' Messages/Warnings control for the form
	''' </summary>
	Protected Sub CreateMessagePanel(top As Integer)
		' Recreated on each Init as a hidden group at the bottom of pnlMain, holding a read-only
		' multi-line text box and a warning icon docked left.
		Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

		grbMessage = New GroupControl()
		With grbMessage
			.Parent = pnlMain
			.Top = top
			.Left = CompatibilityConstants.cLeft
			.Text = translatingService.Translate("Messages")
			.Width = (.Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft)
			.Padding = New Padding(CompatibilityConstants.cTop)
			.Name = "grbMessage"
			.Visible = False
			.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
		End With

		' Information text box
		lblMessage = New TextBox With
		{
			.Parent = grbMessage,
			.Dock = DockStyle.Fill,
			.Text = "",
			.ScrollBars = ScrollBars.None,
			.ReadOnly = True,
			.BackColor = grbMessage.BackColor,
			.BorderStyle = BorderStyle.None,
			.AcceptsReturn = True,
			.Multiline = True
		}

		' Icon image
		Dim picMessage As New PictureBox With
		{
			.Parent = grbMessage,
			.Dock = DockStyle.Left,
			.Image = My.Resources.Warning
		}
	End Sub

	''' <summary>
	''' Creates an option panel at the given top, spanning the parent's client width minus 2.
	''' </summary>
	Protected Function CreatePanel(ByVal top As Integer, ByVal parent As System.Windows.Forms.Control) As DoubleBufferedPanel
		Dim pnl As New DoubleBufferedPanel
		Dim w As Integer = DefaultColumnWidth
		w = parent.DisplayRectangle.Width - 2

		pnl.Parent = parent
		pnl.Top = top
		pnl.Left = 0
		pnl.Width = w
		pnl.Name = "pnlOptions"
		pnl.Padding = New Padding(0)
		pnl.Margin = New Padding(0)
		Return pnl
	End Function

	''' <summary>
	''' Creates the option's group with a default height of 60 px, which the editor initialisers
	''' then resize. The caption is the translated option Title, and Tag holds the option, which the
	''' radio-group handlers and UpdateControl read back.
	''' </summary>
	Private Function CreateGrpOption(ByVal titel As String, ByVal opt As eMI.IOrderCodeOption, ByVal pnl As DoubleBufferedPanel) As GroupControl
		Dim grp As New GroupControl
		Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

		grp.Parent = pnl
		grp.Top = 0
		grp.Left = CompatibilityConstants.cLeft
		grp.Height = 60
		grp.Width = grp.Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft
		grp.Text = translatingService.Translate(opt.Title)
		grp.Tag = opt
		grp.Name = "grbOptions"
		grp.Anchor = AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Left
		Return grp
	End Function


#End Region

#Region "Event"

	''' <summary>
	''' Places a checkbox below the lowest existing child of the group, or at 4*cTop when the group
	''' is empty, and grows the group to fit. This is how several options of one checkbox group
	''' stack in one GroupControl. The box is checked when the option's current presentation is
	''' non-empty.
	''' </summary>
	Protected Function InitCheckBoxControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim chk As New CheckEdit
		Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

		Dim currentBottom = If(grbParent.Controls.Count <> 0, grbParent.Controls.OfType(Of Control)().Max(Function(c) c.Bottom), CompatibilityConstants.cTop * 4)

		With chk
			.Parent = grbParent
			.Top = currentBottom
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Parent.Height = .Bottom + CompatibilityConstants.cTop
			.Name = "chkOptions"
			.Tag = opt
			.Checked = opt.CurrentPresentation <> ""

			' Enabled only when both the option and its part are Unlocked; the same rule is
			' applied to every editor type.
			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)

			' If the first signature has an empty presentation, the label uses the last
			' signature's title followed by its presentation in parentheses; otherwise it uses the
			' first signature's title. For example, signatures ("" , "Heater" "H") give "Heater
			' (H)".
			If opt.GetSignatures().Item(0).Presentation = "" Then
				.Text = translatingService.Translate(opt.GetSignatures().Item(opt.GetSignatures().Count - 1).Title) + " (" + translatingService.Translate(opt.GetSignatures().Item(opt.GetSignatures().Count - 1).Presentation) + ")"
			Else
				.Text = translatingService.Translate(opt.GetSignatures().Item(0).Title)
			End If
			' A Blocked current signature disables the checkbox even when the option is unlocked.
			If opt.CurrentSignature.State = eM.Enumeration.AccessStateSignature.Blocked Then .Enabled = False

			' Width is the measured text rounded up, plus 22 px for the check glyph.
			.Width = chk.MeasureString().Width.GetCeiling() + 22

		End With
		AddHandler chk.CheckStateChanged, AddressOf OnCheckStateChanged
		Return chk
	End Function

	''' <summary>
	''' Handles popups requested by stale combos from before a rebuild, identified by a disposed
	''' parent or by the combo, its group or its panel being queued for disposal. The stale popup is
	''' cancelled and the current editor for the same option, found in _dictMapping and matched by
	''' exact type, opens instead.
	''' </summary>
	Private Sub QueryPopup(sender As Object, args As System.ComponentModel.CancelEventArgs)
		Dim control = DirectCast(sender, System.Windows.Forms.Control)
		If control.Parent.IsDisposed OrElse
				_nextTimeDispose.Contains(control) OrElse
				_nextTimeDispose.Contains(control.Parent) OrElse
				_nextTimeDispose.Contains(control.Parent.Parent) Then
			args.Cancel = True

			' Ersatz-Combobox anzeigen
			Dim oteControl As System.Windows.Forms.Control = Nothing

			If control.GetType() Is GetType(EditableNumberCombo) Then

				Dim nc As EditableNumberCombo = CType(control, EditableNumberCombo)

				' Builds the key from the combo's own option, in the same part.option format used
				' at registration.
				If _dictMapping.TryGetValue(nc.OCOption.Parent.Key + "." + nc.OCOption.Key, oteControl) AndAlso
						oteControl.GetType() Is GetType(EditableNumberCombo) Then
					nc = CType(oteControl, EditableNumberCombo)

					nc.ShowPopup()
				End If
			ElseIf control.GetType() Is GetType(LookUpEdit) Then
				' Only text combos ("CB") attach this handler, and their Tag holds the option.
				Dim opt = DirectCast(CType(control, LookUpEdit).Tag, eMI.IOrderCodeOption)

				If _dictMapping.TryGetValue(opt.Parent.Key + "." + opt.Key, oteControl) AndAlso
						oteControl.GetType() Is GetType(LookUpEdit) Then
					Dim combo As LookUpEdit = CType(oteControl, LookUpEdit)

					combo.ShowPopup()
				End If
			End If

		End If
	End Sub

	''' <summary>
	''' Read-only lookup listing the translated titles of the unlocked signatures. The change
	''' handler is attached after CreateCmbBoxEditItems sets EditValue, so filling the list does not
	''' write back to the option.
	''' </summary>
	Protected Function InitComboBoxTextControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim cmb As New LookUpEdit
		With cmb
			.Parent = grbParent
			.Parent.Padding = New Padding(CompatibilityConstants.cLeft)
			.Dock = DockStyle.Left

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)

			.BringToFront()
			.Width = grbParent.Width - 2 * CompatibilityConstants.cLeft

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Parent.Height = .Bottom + CompatibilityConstants.cTop

			.Name = "cmbOptions"

			.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False

			.Properties.DropDownRows = 20


			.Properties.ShowHeader = False
			.Tag = opt

		End With
		AddHandler cmb.QueryPopUp, AddressOf QueryPopup

		CreateCmbBoxEditItems(cmb, opt)

		AddHandler cmb.EditValueChanged, AddressOf cmbOptions_SelectedIndexChanged

		Return cmb

	End Function

	''' <summary>
	''' Lookup docked at the top with a read-only description box docked at the bottom. The Tag
	''' chain is combo -&gt; rich edit -&gt; option, and UpdateControl uses the type of the combo's
	''' Tag to tell this editor from a plain text combo. The group is sized to the info height plus
	''' 60 px.
	''' </summary>
	Protected Function InitComboBoxInfoControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim cmb As New LookUpEdit
		Dim richEdInfo As New RichEditControl

		With cmb
			.Parent = grbParent
			.Parent.Padding = New Padding(CompatibilityConstants.cLeft)
			.Dock = DockStyle.Top

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
			.BringToFront()
			.Width = grbParent.Width - 2 * CompatibilityConstants.cLeft

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft

			.Name = "cmbOptions"

			.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False

			.Properties.DropDownRows = 20

			.Properties.ShowHeader = False

			' Informationsfeld den aktuellen Texten zuweisen
			.Tag = richEdInfo
		End With

		With richEdInfo
			.Parent = grbParent
			.Dock = DockStyle.Bottom

			.BringToFront()
			.Width = grbParent.Width - 2 * CompatibilityConstants.cLeft
			.Height = DefaultInfoBoxHeight
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft

			.Name = "cmbInfo"

			.Views.SimpleView.Padding = New PortablePadding(1, 0, 1, 0)
			.ActiveViewType = RichEditViewType.Simple
			.ActiveView.BackColor = .Parent.BackColor
			.Options.HorizontalRuler.ShowLeftIndent = False
			.Options.HorizontalRuler.ShowRightIndent = False
			.Options.HorizontalRuler.ShowTabs = False
			.Options.HorizontalRuler.Visibility = RichEditRulerVisibility.Hidden
			.Options.VerticalRuler.Visibility = RichEditRulerVisibility.Hidden
			.Options.Behavior.ShowPopupMenu = DocumentCapability.Disabled
			.ReadOnly = True

			' Information zur Control setzen, dazu gehört das Hauptcombo
			.Tag = opt
		End With

		' Platz für DescriptionControl vorbereiten - richEdInfo.Height
		grbParent.Height = DefaultInfoBoxHeight + 60

		' Combo-Einträge aufbauen
		CreateCmbBoxEditItems(cmb, opt)

		' Description setzen (IsValueChanged anstoßen)
		cmbInfo_SelectedIndexChanged(cmb, Nothing)

		' The handler is invoked once directly above to fill the description and set the current
		' signature, then attached for later changes.
		AddHandler cmb.EditValueChanged, AddressOf cmbInfo_SelectedIndexChanged

		Return cmb

	End Function

	''' <summary>
	''' Editable numeric combo at half the group's width. OCOption must be set before Initialize,
	''' which fills the combo from the option.
	''' </summary>
	Protected Function InitComboBoxEditableControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim cmb As New EditableNumberCombo

		With cmb
			.Parent = grbParent
			.Parent.Padding = New Padding(CompatibilityConstants.cLeft)
			.Dock = DockStyle.Left

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
			.BringToFront()
			.Width = grbParent.Width / 2

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Parent.Height = .Bottom + CompatibilityConstants.cTop

			.Name = "cmbOptions"

			CType(.Properties, RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.Standard

			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False

			CType(.Properties, RepositoryItemComboBox).DropDownRows = 20

			.OCOption = opt
		End With
		' Lets a stale instance left from a previous rebuild redirect its popup to the current
		' editor.
		AddHandler cmb.QueryPopUp, AddressOf QueryPopup

		cmb.Initialize()

		' Typed or picked values go through cbxOptions_ValueChanged, which creates a dynamic
		' signature when the value matches no existing signature.
		AddHandler cmb.ValueChanged, AddressOf cbxOptions_ValueChanged

		Return cmb
	End Function

	''' <summary>
	''' Free-text editor at half the group's width; like the numeric combo, it needs OCOption before
	''' Initialize and falls back to a dynamic signature on change.
	''' </summary>
	Protected Function InitFreeTextControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim cmb As New FreeTextControl

		With cmb
			.Parent = grbParent
			.Parent.Padding = New Padding(CompatibilityConstants.cLeft)
			.Dock = DockStyle.Left

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
			.BringToFront()
			.Width = grbParent.Width / 2

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Parent.Height = .Bottom + CompatibilityConstants.cTop

			.Name = "FreeTextControl"

			.Properties.LookAndFeel.UseDefaultLookAndFeel = True
			.Properties.LookAndFeel.UseWindowsXPTheme = False

			.OCOption = opt
		End With
		cmb.Initialize()

		AddHandler cmb.ValueChanged, AddressOf ftcOptions_ValueChanged

		Return cmb
	End Function

	''' <summary>
	''' RAL colour picker. The group is preset to 180 px and then resized to the picker's bottom. A
	''' change writes "RAL " plus the colour as the option's value.
	''' </summary>
	Protected Function InitRALColorPickerControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim rcp As New RALColorPicker

		grbParent.Height = 180

		With rcp
			.Parent = grbParent
			.Dock = DockStyle.Left

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)

			.BringToFront()
			.Width = grbParent.Width - 2 * CompatibilityConstants.cLeft
			.Height = 80

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Parent.Height = .Bottom + CompatibilityConstants.cTop

			.Name = "cmbOptions"

			.OCOption = opt

			.InitColors()

		End With

		AddHandler rcp.ColorChanged, AddressOf Me.rcp_ColorChanged

		Return rcp
	End Function

	''' <summary>
	''' NCS colour picker, 40 px high, with the group resized to fit. A change writes the colour
	''' preceded by a space.
	''' </summary>
	Private Function InitNCSColorPickerControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim rcp As New NCSColorPicker

		grbParent.Height = 45

		With rcp
			.Parent = grbParent
			.Dock = DockStyle.Left

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)

			.BringToFront()
			.Width = grbParent.Width - 2 * CompatibilityConstants.cLeft
			.Height = 40

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Parent.Height = .Bottom + CompatibilityConstants.cTop

			.Name = "cmbOptions"

			.OCOption = opt

			.InitColors()

		End With

		AddHandler rcp.ColorChanged, AddressOf Me.ncs_ColorChanged

		Return rcp
	End Function

	''' <summary>
	''' Single gallery button. Images come from ImageCallback; without a callback, one specific
	''' entry assembly throws and any other uses an empty list. The size is the first image's size
	''' plus 32 by 40 px, or the MissingImage resource's size when the list is empty.
	''' </summary>
	Protected Function InitGalleryButtonControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control


		Dim gal As New GalleryButton
		Dim images As GalleryButton.GalleryItems
		If ImageCallback IsNot Nothing Then
			images = ImageCallback(opt)
		Else
			If Reflection.Assembly.GetEntryAssembly().GetName().Name.Equals("zalnero_3T") Then
				Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
			Else
				images = New GalleryButton.GalleryItems()
			End If
		End If

		grbParent.Height = 180

		With gal
			.Parent = grbParent
			.BringToFront()
			If images.Count = 0 Then
				.Width = My.Resources.MissingImage.Width + 32
				.Height = My.Resources.MissingImage.Height + 40
			Else
				.Width = images.First.Image.Width + 32
				.Height = images.First.Image.Height + 40
			End If

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Parent.Height = .Bottom + CompatibilityConstants.cTop

			' Docking is set after Top and Left, and after the group height has been taken from
			' the button's bottom.
			.Dock = DockStyle.Left

			.Name = "cmbOptions"

			.Init(images, opt)

		End With

		AddHandler gal.SelectedItemChanged, AddressOf Me.gal_SelectedItemChanged

		Return gal
	End Function

	''' <summary>
	''' Panel of gallery buttons, with the same image rules as InitGalleryButtonControl. Buttons are
	''' 28 px wider than the first image (32 px when falling back to MissingImage). The group height
	''' is taken after Init so it fits the panel as Init laid it out.
	''' </summary>
	Protected Function InitGalleryPanelControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim gap As New GalleryPanel
		Dim images As GalleryButton.GalleryItems
		If ImageCallback IsNot Nothing Then
			images = ImageCallback(opt)
		Else
			If Reflection.Assembly.GetEntryAssembly().GetName().Name.Equals("zalnero_3T") Then
				Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
			Else
				images = New GalleryButton.GalleryItems()
			End If
		End If

		grbParent.Height = 180

		With gap
			.Parent = grbParent
			.BringToFront()
			If images.Count = 0 Then
				.ButtonSize = New Size(My.Resources.MissingImage.Width + 32, My.Resources.MissingImage.Height + 40)
			Else
				.ButtonSize = New Size(images.First.Image.Width + 28, images.First.Image.Height + 40)
			End If

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
			.Dock = DockStyle.Top

			.Name = "cmbOptions"

			.Init(images, opt)

			.Parent.Height = .Bottom + CompatibilityConstants.cTop
		End With

		AddHandler gap.SelectedItemChanged, AddressOf Me.gap_SelectedItemChanged

		Return gap
	End Function

	''' <summary>
	''' Dictionary combo docked at the top; Init(opt) fills it and cd_valueChanged writes the
	''' selected value back.
	''' </summary>
	Protected Function InitDictionaryComboControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim combo As New DictionaryCombo

		With combo
			.Parent = grbParent
			.Parent.Padding = New Padding(CompatibilityConstants.cTop)
			.BringToFront()
			.Dock = DockStyle.Top

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
			.Parent.Height = .Bottom + CompatibilityConstants.cTop

			.Name = "cmbDictionary"
			.Init(opt)

		End With
		AddHandler combo.ValueChanged, AddressOf cd_valueChanged

		Return combo
	End Function

	''' <summary>
	''' Builds the grid through InitListBoxControl and then adds the description box. The grid's Tag
	''' is switched from the option to the rich edit, whose Tag holds the option;
	''' grdView_FocusedRowChanged and UpdatListBox use TryCast to accept both layouts. The group
	''' height becomes info height + list height + 40 px.
	''' </summary>
	Protected Function InitListBoxInfoControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim grid = DirectCast(InitListBoxControl(grbParent, opt), GridControl)
		Dim richEdInfo As New RichEditControl

		' Information zur Control setzen, dazu gehört das Grid --> wird u.a. auch in grdView_FocusedRowChanged() benötigt
		grid.Tag = richEdInfo

		' Informationsfeld einfügen
		With richEdInfo
			.Parent = grbParent
			.Dock = DockStyle.Bottom

			.BringToFront()
			.Width = grbParent.Width - 2 * CompatibilityConstants.cLeft
			.Height = DefaultInfoBoxHeight
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft

			.Name = "cmbInfo"

			.Views.SimpleView.Padding = New PortablePadding(1, 0, 1, 0)
			.ActiveViewType = RichEditViewType.Simple
			.ActiveView.BackColor = .Parent.BackColor
			.Options.HorizontalRuler.ShowLeftIndent = False
			.Options.HorizontalRuler.ShowRightIndent = False
			.Options.HorizontalRuler.ShowTabs = False
			.Options.HorizontalRuler.Visibility = RichEditRulerVisibility.Hidden
			.Options.VerticalRuler.Visibility = RichEditRulerVisibility.Hidden
			.Options.Behavior.ShowPopupMenu = DocumentCapability.Disabled
			.ReadOnly = True

			' Information zur Control setzen, dazu gehört das Hauptcombo
			.Tag = opt
		End With

		' Platz für DescriptionControl vorbereiten - richEdInfo.Height
		grbParent.Height = DefaultInfoBoxHeight + DefaultListBoxHeight + 40

		' Runs the focus handler again now that the description box exists, so it shows the
		' current row's description.
		grdView_FocusedRowChanged(grid.MainView, Nothing)

		Return grid
	End Function

	''' <summary>
	''' Non-editable grid with single-row selection and no sorting, filtering, grouping or column
	''' menus. It lists the unlocked signatures. Columns come from the control-info Definition as
	''' unbound string columns, and their cells are filled by grdView_CustomUnboundColumnData from
	''' each signature's title.
	''' </summary>
	Protected Function InitListBoxControl(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim grid As New GridControl
		Dim view As New GridView(grid)
		Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

		'ListBox einbinden
		With view
			.Name = "grdView"

			.GridControl = grid

			' ...Optionen setzen
			.OptionsView.GroupFooterShowMode = GroupFooterShowMode.Hidden
			.OptionsView.ShowGroupPanel = False
			.OptionsView.ShowIndicator = False

			' Menü kein Editieren
			.OptionsMenu.EnableColumnMenu = False
			.OptionsMenu.EnableGroupPanelMenu = False
			.OptionsMenu.EnableFooterMenu = False

			'je nach Bedarf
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

			' Add columns
			If opt.GetUIControlInfo().Definition IsNot Nothing Then
				For Each colInfo As ControlInfoColumnDefinition In opt.GetUIControlInfo().Definition.ControlInfoListBox.ControlInfoColumnSetList.ControlInfoColumnDefinition
					' The field name is the column title and the caption is its translation; the
					' column definition is kept in Tag for its ValueIndex.
					Dim col As GridColumn = .Columns.AddVisible(colInfo.Title, translatingService.Translate(colInfo.Title))
					col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
					col.Tag = colInfo
					col.UnboundType = DevExpress.Data.UnboundColumnType.String
				Next
			End If
		End With
		view.OptionsView.ColumnAutoWidth = True
		view.BestFitColumns()

		' ...ListBox einbinden
		With grid
			.Parent = grbParent
			.Parent.Padding = New Padding(CompatibilityConstants.cLeft)
			.Dock = DockStyle.Top

			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)

			.BringToFront()
			.Width = grbParent.Width - 2 * CompatibilityConstants.cLeft
			.Height = DefaultListBoxHeight

			.Top = .Parent.DisplayRectangle.Top
			.Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft

			.Name = "grdOptions"

			.MainView = view

			.Tag = opt
		End With

		' Platz für DescriptionControl vorbereiten - richEdInfo.Height
		grbParent.Height = DefaultInfoBoxHeight + 40

		AddHandler view.CustomUnboundColumnData, AddressOf Me.grdView_CustomUnboundColumnData

		' Element dem Grid binden
		CreateListBoxItems(grid, opt)
		' Invoked before the event is attached. This makes the focused row's signature current,
		' which is the option's own current signature when it is among the unlocked ones.
		grdView_FocusedRowChanged(view, Nothing)

		AddHandler view.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged

		Return grid
	End Function

	''' <summary>
	''' Splits the signature title on ';' or '|' and fills each cell from those parts. A column's
	''' ValueIndex selects the part when it is in range; otherwise the column's visible index does.
	''' For example, title "10;20|A" with ValueIndex 2 shows "A", and a column without a definition
	''' at visible index 1 shows "20". If there are no more parts than the visible index, the cell
	''' stays empty.
	''' </summary>
	Private Sub grdView_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs)
		Dim view As GridView = DirectCast(sender, GridView)
		Dim currentSignature As eMI.ISignature = DirectCast(e.Row, eMI.ISignature)
		If currentSignature IsNot Nothing Then
			Dim values = currentSignature.Title.Split(";"c, "|"c)
			Dim colDef As ControlInfoColumnDefinition = Nothing
			If e.Column.Tag IsNot Nothing Then
				colDef = DirectCast(e.Column.Tag, ControlInfoColumnDefinition)
			End If
			If values.Length > e.Column.VisibleIndex Then
				If colDef IsNot Nothing AndAlso colDef.ValueIndex < values.Length Then
					e.Value = values(colDef.ValueIndex)
				Else
					e.Value = values(e.Column.VisibleIndex)
				End If

			End If
		End If
	End Sub
	''' <summary>
	''' Makes the focused row's signature current on the option reached through the Tag chain, and
	''' switches warnings to the inline panel. When a description box exists, it shows the
	''' translated description with ";&lt;br&gt;" line breaks ("A;B" becomes "A;&lt;br&gt;B").
	''' </summary>
	Private Sub grdView_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs)
		_warningAsDialog = False
		Dim view As GridView = DirectCast(sender, GridView)
		' RichEdit kann noch NULL sein!
		Dim rich As RichEditControl = TryCast(view.GridControl.Tag, RichEditControl)
		Dim opt As eMI.IOrderCodeOption
		If rich Is Nothing Then
			opt = DirectCast(view.GridControl.Tag, eMI.IOrderCodeOption)
		Else
			opt = DirectCast(rich.Tag, eMI.IOrderCodeOption)
		End If
		Dim signature As eMI.ISignature = DirectCast(view.GetFocusedRow(), eMI.ISignature)
		If signature IsNot Nothing Then
			opt.SetCurrent(signature)

			If rich IsNot Nothing Then
				Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
				Dim description = String.Join(";<br>", translationService.Translate(signature.Description).Split(";"c))
				rich.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", description)
			End If
		End If
	End Sub

	''' <summary>
	''' in Grid Options hinzufügen
	''' </summary>
	Private Sub CreateListBoxItems(ByVal grdBox As GridControl, ByVal opt As eMI.IOrderCodeOption)
		' Wraps each unlocked signature in SignatureLang with the translator and binds the list to
		' the grid. It focuses the row of the current signature, or -1 (no row) when the current
		' signature is not among them.
		Dim gesSignature As eMI.ISignature = opt.CurrentSignature

		' Nur freie Signaturen aufnehmen
		Dim signatures As Collections.Generic.List(Of eMI.ISignature) = (From signature As eMI.ISignature In opt.GetSignatures() Where signature.State = eM.Enumeration.AccessStateSignature.Unlocked Select signature).ToList

		' Updates are suspended while the list is replaced; EndUpdate sits in Finally so painting
		' resumes even if binding fails.
		grdBox.BeginUpdate()
		Dim updatedSigList = New Collections.Generic.List(Of eMI.ISignature)()
		Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim newIndex As Integer = -1

		Try
			For Each sig In signatures
				Dim updatedSig As eMI.ISignature = New SignatureLang(sig, AddressOf translator.Translate)

				If sig.Equals(gesSignature) Then
					gesSignature = updatedSig
					newIndex = signatures.IndexOf(sig)
				End If

				updatedSigList.Add(updatedSig)
			Next

			grdBox.DataSource = updatedSigList
			Dim view As GridView = CType(grdBox.MainView, GridView)
			view.FocusedRowHandle = newIndex
			view.MakeRowVisible(view.FocusedRowHandle)
			' Scrolls so the focused row sits about five rows from the top when it is past row 8,
			' but no further than showing the last nine rows. For 30 rows: focus 15 gives top 11,
			' focus 25 gives top 21 because 30-25 < 9, and focus 5 gives top 0.
			view.TopRowIndex = IIf(view.FocusedRowHandle > 8, IIf(view.RowCount - view.FocusedRowHandle < 9, view.RowCount - 9, view.FocusedRowHandle - 4), 0)
		Finally
			grdBox.EndUpdate()
		End Try
	End Sub

	''' <summary>
	''' Binds the lookup to translated wrappers of the unlocked signatures. EditValue is the wrapper
	''' that matches the current signature, or the raw current signature when it is not among them.
	''' </summary>
	Private Sub CreateCmbBoxEditItems(ByVal cmbBox As LookUpEdit, ByVal opt As eMI.IOrderCodeOption)
		Dim gesSignature As eMI.ISignature = opt.CurrentSignature

		' Nur freie Signaturen aufnehmen
		Dim signatures As Collections.Generic.List(Of eMI.ISignature) = (From signature As eMI.ISignature In opt.GetSignatures() Where signature.State = eM.Enumeration.AccessStateSignature.Unlocked Select signature).ToList

		Dim updatedSigList As New Collections.Generic.List(Of eMI.ISignature)()
		Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		Dim updatedSig As eMI.ISignature
		For Each sig In signatures
			updatedSig = New SignatureLang(sig, AddressOf translator.Translate)
			If sig.Equals(gesSignature) Then
				gesSignature = updatedSig
			End If

			updatedSigList.Add(updatedSig)
		Next

		With cmbBox
			.Properties.DataSource = updatedSigList
			.Properties.DisplayMember = "Title"
			.Properties.Columns.Clear()
			.Properties.Columns.Add(New LookUpColumnInfo("Title"))

			.EditValue = gesSignature

			' The drop-down shows at most 10 rows, replacing the 20 set in the initialisers; a
			' list with no unlocked signatures gives 0.
			.Properties.DropDownRows = Math.Min(10, updatedSigList.Count)
			.Properties.PopupSizeable = False
			.Properties.ShowFooter = False
		End With
	End Sub

	''' <summary>
	''' One radio item per signature: Unlocked items are enabled, Blocked items disabled, and Hidden
	''' items are added (disabled) only when all options are shown. It returns the group rather than
	''' the RadioGroup, so _dictMapping holds the GroupControl, which UpdateControl routes to
	''' UpdateRadioButtons.
	''' </summary>
	Protected Function InitRadioButtonControls(ByVal grbParent As System.Windows.Forms.Control, ByVal opt As eMI.IOrderCodeOption) As System.Windows.Forms.Control
		Dim count As Integer
		Dim sig As eMI.ISignature
		Dim rbtList As New RadioGroup
		Dim item As RadioGroupItem
		Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
		rbtList.Properties.Items.BeginUpdate()
		For count = 1 To opt.GetSignatures().Count
			sig = opt.GetSignatures().Item(count - 1)

			item = New RadioGroupItem
			With item
				.Description = GetDescription(translatingService, sig)

				' Keys are compared, not instances, to find the current signature.
				If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
					rbtList.EditValue = sig
					grbParent.Tag = opt
					rbtList.Tag = opt
				End If

				' Signatur in Zusammenhang des ordercodeOption zurückgeben
				.Value = sig

				Select Case sig.State
					Case eM.Enumeration.AccessStateSignature.Unlocked
						.Enabled = True
					Case eM.Enumeration.AccessStateSignature.Blocked
						.Enabled = False
				End Select

				Select Case sig.State
					Case eM.Enumeration.AccessStateSignature.Hidden
						If _showAllOptions Then
							.Enabled = False
							rbtList.Properties.Items.Add(item)
						End If
					Case Else
						rbtList.Properties.Items.Add(item)
				End Select

			End With
		Next

		With rbtList
			.BorderStyle = BorderStyles.NoBorder
			.BackColor = Color.Transparent
			.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
			.Parent = grbParent
			' Sizes the group's client area at 24 px per item, so three items need 72 px.
			.Parent.Height = .Parent.Height - .Parent.DisplayRectangle.Height + 24 * .Properties.Items.Count
			rbtList.Properties.Items.EndUpdate()
			.Height = 24 * .Properties.Items.Count
			.Width = .Parent.Width
			.Top = .Parent.Height - .Parent.DisplayRectangle.Height
			.Left = 0
			.Dock = DockStyle.Fill
			.Name = "rbtOptions"
		End With

		AddHandler rbtList.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged

		' Returning the group means LockUi disables the whole group, and the group's Tag (the
		' option) is what the selection handler reads.
		Return grbParent

	End Function

	''' <summary>
	''' Ermittelt die Beschreibung für angegebene ISignature. 
	''' Sonderbehandlung, falls Beschreibung nicht vorhanden/leer (IsNullOrEmpty und andere Zeichen??)
	''' </summary>
	''' <param name="sig">Signature</param>
	''' <returns>Beschreibung der Signatur</returns>
	''' <remarks>sig kann nicht NULL sein, siehe Constructor</remarks>
	Private Function GetDescription(ByVal service As ITranslatingService, ByVal sig As eMI.ISignature) As String

		' Sonderbehandlung, falls Beschreibung nicht vorhanden/leer (IsNullOrEmpty und andere Zeichen??) --> Titel nehmen
		If String.IsNullOrEmpty(sig.Presentation) Then
			If String.IsNullOrEmpty(sig.Title) Then
				Return String.Empty
			Else
				Return service.Translate(sig.Title.Trim.Replace("/n", ControlChars.NewLine))
			End If
		Else
			If sig.Title.Trim = sig.Presentation.Trim Then
				Return service.Translate(sig.Title.Trim.Replace("/n", ControlChars.NewLine))
			Else
				Return service.Translate(sig.Title.Trim).Replace("/n", ControlChars.NewLine) + "  (" + sig.Presentation + ")"
			End If
		End If
	End Function

	''' <summary>
	''' Handler für den Hilfe-Button
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub pbtHelp_Click(ByVal sender As Object, ByVal e As EventArgs)
	End Sub

	Private Sub pbtOK_Click(ByVal sender As Object, ByVal e As EventArgs)
		' Buttons do not validate on their own, so Validate is called explicitly; the dialog
		' closes with OK only when validation succeeds.
		If Me.Validate Then
			Me.DialogResult = DialogResult.OK
		End If
	End Sub

	Private Sub pbtCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
		Me.DialogResult = DialogResult.Cancel

		' nach ESC Taste das Ordercode auf den letzten Stand zurücksetzen
		Dim ocService = ServiceLocator.Current.GetInstance(Of eSC.IOCService)()
		' Restores the snapshot taken when Ordercode was assigned, undoing every SetCurrent made
		' through this dialog.
		ocService.SetState(_Ordercode, _OrdercodeStateInit)
	End Sub

	''' <summary>
	''' Wird aktiviert, wenn eine Signatur im CboBox geändert wird.
	'''  Note: DO NOT call ME.Validate() anywhere in here
	''' </summary>
	'''<param name="sender"></param>
	'''<param name="e"></param> 
	Protected Sub cmbOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
		' wenn Benutzer die Selektion per Drop Down, per Keyboard down/up oder per (horizontal) Scroll wheel ausführt
		' kann es sein, dass sig follow noch nicht vorhanden ist --> GetSignature()
		Dim con = CType(sender, LookUpEdit)
		' Tag holds the option and EditValue holds the selected SignatureLang wrapper, which is
		' passed to SetCurrent.
		CType(con.Tag, eMI.IOrderCodeOption).SetCurrent(CType(con.EditValue, eMI.ISignature))
	End Sub
	''' <summary>
	''' Wird aktiviert, wenn eine Signatur im CboBox geändert wird.
	'''  Note: DO NOT call ME.Validate() anywhere in here
	''' </summary>
	'''<param name="sender"></param>
	'''<param name="e"></param> 
	Protected Sub cmbInfo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
		' wenn Benutzer die Selektion per Drop Down, per Keyboard down/up oder per (horizontal) Scroll wheel ausführt
		' kann es sein, dass sig follow noch nicht vorhanden ist --> GetSignature()
		Dim cmb As LookUpEdit = CType(sender, LookUpEdit)
		' Follows the combo -> rich edit -> option Tag chain set up in InitComboBoxInfoControl.
		Dim richEdInfo As RichEditControl = CType(cmb.Tag, RichEditControl)
		Dim opt As eMI.IOrderCodeOption = CType(richEdInfo.Tag, eMI.IOrderCodeOption)
		Dim sig As eMI.ISignature = CType(cmb.EditValue, eMI.ISignature)

		opt.SetCurrent(sig)

		' Wraps the description in a Tahoma 8.5 pt font tag for the rich edit's HTML text.
		richEdInfo.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", sig.Description)
	End Sub
	''' <summary>
	''' Wird aktiviert, wenn eine Signatur in der Combobox geändert wird.
	'''  Note: DO NOT call ME.Validate() anywhere in here
	''' </summary>
	'''<param name="sender"></param>
	'''<param name="e"></param> 
	'''<remarks></remarks>
	Protected Sub cbxOptions_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
		' wenn Benutzer die Selektion per Drop Down, per Keyboard down/up oder per (horizontal) Scroll wheel ausführt
		' kann es sein, dass sig follow noch nicht vorhanden ist --> GetSignature()
		Dim ccbo As EditableNumberCombo = CType(sender, EditableNumberCombo)
		' Looks up an existing signature by the typed value's text.
		Dim sig As eMI.ISignature = ccbo.OCOption.GetSignature(ccbo.Value.ToString())

		If sig Is Nothing Then
			'wenn keine passende Sig gefunden wird, heißt es, dass ein eigener Wert eingegeben wurde, wir können hier nicht auf Signaturkey prüfen, da wir ein DynamicValue haben, dessen key/value von der Rule erst bestimmt wird

			sig = ccbo.OCOption.GetSignature("DYNAMIC")
			If sig Is Nothing Then
				sig = ccbo.OCOption.CreateDynamicSignature()
			End If
			sig.SetValue(ccbo.Value)

			CType(sig, eMO.Signature).SetPresentation(ccbo.Value)
		End If

		ccbo.OCOption.SetCurrent(sig)
	End Sub
	''' <summary>
	'''  Wird aktiviert, wenn eine Signatur in der Combobox geändert wird.
	'''  Note: DO NOT call ME.Validate() anywhere in here
	''' </summary>
	'''<param name="sender"></param>
	'''<param name="e"></param> 
	'''<remarks></remarks>
	Protected Sub ftcOptions_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
		' wenn Benutzer die Selektion per Drop Down, per Keyboard down/up oder per (horizontal) Scroll wheel ausführt
		' kann es sein, dass sig follow noch nicht vorhanden ist --> GetSignature()
		Dim ftc As FreeTextControl = CType(sender, FreeTextControl)
		' Same scheme as cbxOptions_ValueChanged, using the free-text value as the lookup key.
		Dim sig As eMI.ISignature = ftc.OCOption.GetSignature(ftc.Value)

		If sig Is Nothing Then
			'wenn keine passende Sig gefunden wird, heißt es, dass ein eigener Wert eingegeben wurde, wir können hier nicht auf Signaturkey prüfen, da wir ein DynamicValue haben, dessen key/value von der Rule erst bestimmt wird

			sig = ftc.OCOption.GetSignature("DYNAMIC")
			If sig Is Nothing Then
				sig = ftc.OCOption.CreateDynamicSignature()
			End If
			sig.SetValue(ftc.Value)

			CType(sig, eMO.Signature).SetPresentation(ftc.Value)
		End If

		ftc.OCOption.SetCurrent(sig)
	End Sub

	Private Sub rcp_ColorChanged(ByVal sender As Object, ByVal e As RALColorPicker.ColorChangedEventArgs)
		Dim rpc As RALColorPicker = DirectCast(sender, RALColorPicker)
		' Writes "RAL " followed by the picked colour as the option's current signature value.
		rpc.OCOption.SetCurrentSignatureValue(String.Format("RAL {0}", rpc.RALColor), True)
	End Sub

	Private Sub ncs_ColorChanged(ByVal sender As Object, ByVal e As NCSColorPicker.ColorChangedEventArgs)
		Dim rpc As NCSColorPicker = DirectCast(sender, NCSColorPicker)
		' Writes the picked NCS colour preceded by a space.
		rpc.OCOption.SetCurrentSignatureValue(String.Format(" {0}", rpc.NCSColor), True)
	End Sub

	Private Sub gal_SelectedItemChanged(ByVal sender As Object, ByVal e As GalleryButton.SelectedItemChangedEventArgs)
		Dim cic As GalleryButton = DirectCast(sender, GalleryButton)
		' The selected gallery item's Key is passed to SetCurrent.
		cic.OCOption.SetCurrent(cic.SelectedItem.Key)
	End Sub

	Private Sub gap_SelectedItemChanged(ByVal sender As Object, ByVal e As GalleryPanel.SelectedItemChangedEventArgs)
		Dim cic As GalleryPanel = DirectCast(sender, GalleryPanel)
		cic.OCOption.SetCurrent(cic.SelectedItem.Key)
	End Sub

	Private Sub cd_valueChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim cic As DictionaryCombo = DirectCast(sender, DictionaryCombo)
		cic.OCOption.SetCurrent(cic.Value)
	End Sub

	''' <summary>
	''' veroderte Selektion anwählen
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Protected Sub RadioGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
		' Reads the option from the parent group's Tag. It calls SetCurrent only when the selected
		' signature's key differs from the current one, so re-selecting the same entry causes no
		' change. The casts require concrete Signature instances.
		Dim rbt As RadioGroup = CType(sender, RadioGroup)
		Dim con As Windows.Forms.Control = rbt.Parent

		If (CType(rbt.Properties.Items.Item(rbt.SelectedIndex).Value, eMO.Signature)).SignatureKey <> (CType(CType(con.Tag, eMI.IOrderCodeOption).CurrentSignature, eMO.Signature).SignatureKey) Then
			CType(con.Tag, eMI.IOrderCodeOption).SetCurrent(CType(rbt.Properties.Items.Item(rbt.SelectedIndex).Value, eMO.Signature))
		End If

	End Sub

	Protected Sub OnCheckStateChanged(sender As Object, e As EventArgs)
		Dim opt As eMI.IOrderCodeOption = CType(CType(sender, CheckEdit).Tag, eMI.IOrderCodeOption)
		' Makes current the first signature whose key differs from the current one. For two
		' signatures this toggles: keys ("", "H") with "" current switch to "H", and back again.
		' With more signatures, the result is always the first non-current one.
		For i As Integer = 1 To opt.GetSignatures().Count
			If opt.GetSignatures().Item(i - 1).SignaturKey <> opt.CurrentSignature.SignaturKey Then
				opt.SetCurrent(opt.GetSignatures().Item(i - 1))
				Exit Sub
			End If
		Next
	End Sub

	Private Sub ShowWarningMessages(message As String)
		' Dialog route, unless the user has opted out in the unit settings. On that route an
		' opted-out message is dropped entirely. Ticking the checkbox saves the opt-out.
		If _warningAsDialog OrElse WarningAsDialog Then
			Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
			Dim seS = ServiceLocator.Current.GetInstance(Of eST.ISettingsService)()
			Dim eSUD = seS.GetSettings(Of eSTD.SettingsUnitsData)()
			If Not eSUD.OrdercodeChangeConfirmationIgnore Then
				Using msgBox As New MessageBoxWithCheckbox(message, translationService.Translate("Warning"), translationService.Translate("Do not show this dialog again"))
					msgBox.ShowDialog(Me)
					If msgBox.DontShowAgain Then
						eSUD.OrdercodeChangeConfirmationIgnore = True
						seS.Save(Of eSTD.SettingsUnitsData)()
					End If
				End Using
			End If
		Else
			' Inline route: the message appears in the panel at the bottom of the option list.
			ShowMessagePanel(message)
		End If
	End Sub

	''' <summary>
	''' A event handler to handle changes of the ordercode. In case of "ordercode based rules" the user cancel changes which break the rule.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="changes"></param>
	''' <remarks></remarks>
	Protected Function OnOrdercodeChanged(sender As eMI.IOrderCode, changes As List(Of eMO.OrdercodeChangeInfo)) As Object
		' For each change that came from a rule (non-empty RuleName), it keeps those with info
		' text and checks each changed segment view. resetInit becomes True when an editor's
		' visibility no longer matches its option's access state, or when an unlocked option
		' without an editor belongs to a part shown here. Otherwise the mapped editor is refreshed
		' in place.
		Dim resetInit As Boolean
		'OrdercodeChangeInfoText initialisieren
		HideMessagePanel()
		' The header is refreshed on every change, before any rebuild decision.
		lblOrdercode.Text = _Ordercode.CurrentPresentation

		Dim infoChanges As New List(Of eMO.OrdercodeChangeInfo)
		resetInit = False
		For Each ociI As eMO.OrdercodeChangeInfo In changes
			If ociI.RuleName = String.Empty Then
				Continue For
			End If
			If ociI.InfoText <> String.Empty Then
				infoChanges.Add(ociI)
			End If

			For Each ocSv As eMO.SegmentView In ociI.ChangedSegmentViews
				Dim controlKey As String = GetKey(ocSv)
				If Not String.IsNullOrWhiteSpace(controlKey) Then
					Dim oteControl As System.Windows.Forms.Control = Nothing
					Dim ordercodeOption As eMI.IOrderCodeOption = ocSv
					Dim controlFound As Boolean = _dictMapping.TryGetValue(controlKey, oteControl)

					If controlFound Then
						' And binds tighter than Or, which gives three cases: the option is
						' unlocked but its editor's parent is hidden; the option is locked but the
						' parent is visible; or the option is unlocked while its part is locked
						' and the parent is visible.
						If ordercodeOption.AccessState = eM.Enumeration.AccessState.Unlocked And oteControl.Parent.Visible = False _
									 Or ordercodeOption.AccessState <> eM.Enumeration.AccessState.Unlocked And oteControl.Parent.Visible = True _
									 Or ordercodeOption.AccessState = eM.Enumeration.AccessState.Unlocked And ordercodeOption.Parent.AccessState <> eM.Enumeration.AccessState.Unlocked And oteControl.Parent.Visible = True Then
							resetInit = True
						Else
							' das Erzeugen alle Options wird in der Kundenapplikation überschrieben und aus der Liste der Regelwerke für Sonderfälle ausgelösst !!!!---> kein Reset nötig
							'!!!'  --> weil Klasse je nach zweisung einen anderen Wert neu erstellen wird 
							UpdateControl(oteControl)
						End If

					Else
						'########################################
						'Enable Options changes if and only if reset is called (see previous If)
						'########################################
						If ordercodeOption.AccessState = eM.Enumeration.AccessState.Unlocked And _dictMapping.Keys.Any(
							Function(dictKey)
								' The text before the first dot of a key is a part key, so this
								' asks whether any editor of the option's part is shown on this
								' form.
								Return ordercodeOption.Parent.Key.Equals(dictKey.Substring(0, dictKey.IndexOf(".")))
							End Function) Then
							resetInit = True
						ElseIf FullOrdercode AndAlso Not controlFound AndAlso ordercodeOption.AccessState = eM.Enumeration.AccessState.Unlocked Then
							resetInit = True
						End If
					End If
				End If
			Next
		Next


		If Not resetInit Then
			' When no rebuild is needed, a rule name containing "changed" refreshes every mapped
			' editor, not just the ones listed in the changes.
			If changes.Any(Function(r) r.RuleName.Contains("changed")) Then
				For Each con In _dictMapping
					UpdateControl(con.Value)
				Next
			End If
		End If

		If resetInit Then
			' Rebuilds from the stored part list with the same show-all setting; Init first
			' detaches this handler and then reattaches it.
			Me.Init(_initPartList, Nothing, _showAllOptions)
		Else
			' Without a rebuild, only a repaint is requested.
			pnlMain.Invalidate()
		End If

		If infoChanges.Count > 0 Then
			'report information changes 
			Dim message = buildConflicttxt(infoChanges)
			If message <> String.Empty Then
				ShowWarningMessages(message)
			End If
		End If
		' The additional info is rebuilt from the technical data after every change, one entry per
		' technical data name with its current value.
		_Ordercode.ClearOrderCodeAdditionalInfo()
		For Each AsT As String In _Ordercode.GetTechnicalDataNames()
			Dim ASV As String = _Ordercode.GetValue(AsT)
			_Ordercode.AddOrderCodeAdditionalInfo(AsT, ASV, "")
		Next
		' Restores the dialog route for the next change, undoing any switch to the inline route
		' made during this one.
		_warningAsDialog = True
		Return Me._Ordercode
	End Function

	''' <summary>
	''' Fills each change's translated InfoText template: {0} and {1} take the rule signature's key
	''' and title, {2} the rule option title, {3} and {5} OldValue's key and title, {4} and {6}
	''' NewValue's key and title. For example, "{2} set to {4}" with option "Voltage" and new key
	''' "24" gives "Voltage set to 24". Duplicate texts are dropped and the rest are joined with
	''' CRLF.
	''' </summary>
	Protected Function buildConflicttxt(listChangeInfo As List(Of eMO.OrdercodeChangeInfo)) As String
		Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim signaturesTranslated = New List(Of String)()
		For Each cI As eMO.OrdercodeChangeInfo In listChangeInfo
			Dim oldsigKey As String = translationService.Translate(cI.InfoText)
			Dim oldsigTitle As String = translationService.Translate(cI.RuleSignatureNew.Title)
			Dim oldsigSignatureKey As String = translationService.Translate(cI.RuleSignatureNew.SignaturKey)
			Dim oldsigOptTitle As String = translationService.Translate(cI.RuleOptTitle)
			Dim oldsigOldValueKey As String = translationService.Translate(cI.NewValue.SignaturKey)
			Dim oldsigOldValueTitle As String = translationService.Translate(cI.NewValue.Title)
			Dim oldsigNewValueKey = translationService.Translate(cI.OldValue.SignaturKey)
			Dim oldsigNewValueTitle = translationService.Translate(cI.OldValue.Title)
			oldsigKey = oldsigKey.Replace("{0}", oldsigSignatureKey)
			oldsigKey = oldsigKey.Replace("{1}", oldsigTitle)
			oldsigKey = oldsigKey.Replace("{2}", oldsigOptTitle)
			oldsigKey = oldsigKey.Replace("{3}", oldsigNewValueKey)
			oldsigKey = oldsigKey.Replace("{4}", oldsigOldValueKey)
			oldsigKey = oldsigKey.Replace("{5}", oldsigNewValueTitle)
			oldsigKey = oldsigKey.Replace("{6}", oldsigOldValueTitle)
			If Not signaturesTranslated.Contains(oldsigKey) Then
				signaturesTranslated.Add(oldsigKey)
			End If
		Next cI
		Return String.Join(vbCrLf, signaturesTranslated)
	End Function


	''' <summary>
	''' Refreshes an editor by its runtime type. A GroupControl is a radio group, since
	''' InitRadioButtonControls registers the group itself. For a LookUpEdit, a RichEditControl in
	''' its Tag marks the info variant. Afterwards LockUi is applied again, but only where Tag holds
	''' the option directly.
	''' </summary>
	Private Sub UpdateControl(con As System.Windows.Forms.Control)
		' Anpassungen je nach Type vornehmen
		If TypeOf con Is GroupControl Then
			UpdateRadioButtons(con)
		ElseIf TypeOf con Is System.Windows.Forms.CheckBox Then
			UpdateCheckBox(con)
		ElseIf TypeOf con Is DevExpress.XtraEditors.CheckEdit Then
			UpdateCheckEdit(con)
		ElseIf TypeOf con Is EditableNumberCombo Then
			CType(con, EditableNumberCombo).Initialize()
		ElseIf TypeOf con Is DictionaryCombo Then
			CType(con, DictionaryCombo).Init()
		ElseIf TypeOf con Is LookUpEdit Then
			If TypeOf con.Tag Is RichEditControl Then
				UpdateComboBoxInfo(con)
			Else
				UpdateComboBox(con)
			End If
		ElseIf TypeOf con Is GridControl Then
			UpdatListBox(con)
		ElseIf TypeOf con Is RALColorPicker Then
			UpdateRALPicker(con)
		ElseIf TypeOf con Is NCSColorPicker Then
			UpdateNCSPicker(con)
		ElseIf TypeOf con Is GalleryButton Then
			CType(con, GalleryButton).Init()
		ElseIf TypeOf con Is GalleryPanel Then
			CType(con, GalleryPanel).Init()
		ElseIf TypeOf con Is FreeTextControl Then
			CType(con, FreeTextControl).Initialize()
		End If

		Dim opt As eMI.IOrderCodeOption = TryCast(con.Tag, eMI.IOrderCodeOption)
		If opt IsNot Nothing AndAlso opt.LockUi Then con.Enabled = False
	End Sub
	''' <summary>
	''' Rebuilds the radio items from the option's signatures with the selection handler detached,
	''' so programmatic selection does not call SetCurrent. e records the index of the current
	''' signature among the items actually added, and stays -1 when that signature was hidden and
	''' not shown, which clears the selection.
	''' </summary>
	Private Sub UpdateRadioButtons(con As System.Windows.Forms.Control)
		Dim opt As eMI.IOrderCodeOption = CType(con.Tag, eMI.IOrderCodeOption)
		' Ordercode Signatur aktualisieren
		Dim sig As eMI.ISignature
		Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim e As Integer = -1
		For Each c As System.Windows.Forms.Control In con.Controls
			If TypeOf c Is RadioGroup Then
				Dim rbt As RadioGroup = CType(c, RadioGroup)
				'siehe Var.e = -1
				RemoveHandler rbt.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged

				rbt.Properties.Items.BeginUpdate()
				rbt.Properties.Items.Clear()
				For count = 0 To opt.GetSignatures().Count - 1
					sig = opt.GetSignatures().Item(count)

					Dim item As New RadioGroupItem
					With item
						.Description = GetDescription(translationService, sig)

						If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
							rbt.EditValue = sig
							rbt.Parent.Tag = opt
							rbt.Tag = opt
						End If

						' Signatur in Zusammenhang des ordercodeOption zurückgeben
						.Value = sig

						Select Case sig.State
							Case eM.Enumeration.AccessStateSignature.Unlocked
								.Enabled = True
							Case eM.Enumeration.AccessStateSignature.Blocked
								.Enabled = False
						End Select

						Select Case sig.State
							Case eM.Enumeration.AccessStateSignature.Hidden
								If _showAllOptions Then
									.Enabled = False
									rbt.Properties.Items.Add(item)

									'siehe Var.e = -1
									'beim Erzeugen der Option ausgeblendet (hidden) --> in rbt nicht einfügbar --> e = -1 --> sig.SignaturKey = opt.SelectedSignature an Enum Wert anpassen (037)
									If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
										e = rbt.Properties.Items.Count - 1
									End If
								End If
							Case Else
								rbt.Properties.Items.Add(item)

								'siehe Var.e = -1
								'beim Erzeugen der Option ausgeblendet (hidden) --> in rbt nicht einfügbar --> e = -1 --> sig.SignaturKey = opt.SelectedSignature an Enum Wert anpassen (037)
								If sig.SignaturKey = opt.CurrentSignature.SignaturKey Then
									e = rbt.Properties.Items.Count - 1
								End If
						End Select

					End With
				Next count
				rbt.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
				rbt.Properties.Items.EndUpdate()
				rbt.AutoSize = True

				'siehe Var.e = -1
				rbt.SelectedIndex = e

				AddHandler rbt.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged
			End If
		Next
	End Sub
	Private Sub UpdateCheckBox(con As System.Windows.Forms.Control)
		Dim opt As eMI.IOrderCodeOption = CType(con.Tag, eMI.IOrderCodeOption)
		Dim chk As System.Windows.Forms.CheckBox = CType(con, System.Windows.Forms.CheckBox)
		' Detached so that setting Checked below does not run OnCheckStateChanged and change the
		' option's signature.
		RemoveHandler chk.CheckStateChanged, AddressOf Me.OnCheckStateChanged

		chk.Checked = (opt.CurrentPresentation <> "")
		chk.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)


		AddHandler chk.CheckStateChanged, AddressOf Me.OnCheckStateChanged
	End Sub
	Private Sub UpdateCheckEdit(con As System.Windows.Forms.Control)
		Dim opt As eMI.IOrderCodeOption = CType(con.Tag, eMI.IOrderCodeOption)
		Dim devChk As DevExpress.XtraEditors.CheckEdit = CType(con, DevExpress.XtraEditors.CheckEdit)
		' Detached for the same reason as in UpdateCheckBox: setting Checked must not toggle the
		' option.
		RemoveHandler devChk.CheckStateChanged, AddressOf Me.OnCheckStateChanged

		devChk.Checked = (opt.CurrentPresentation <> "")
		devChk.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)

		AddHandler devChk.CheckStateChanged, AddressOf Me.OnCheckStateChanged
	End Sub
	Private Sub UpdateComboBox(con As System.Windows.Forms.Control)
		Dim opt As eMI.IOrderCodeOption = CType(con.Tag, eMI.IOrderCodeOption)

		Dim cmb As LookUpEdit = DirectCast(con, LookUpEdit)

		' Detached while the items and EditValue are rebuilt, so the refresh does not write back
		' through SetCurrent.
		RemoveHandler cmb.EditValueChanged, AddressOf cmbOptions_SelectedIndexChanged

		CreateCmbBoxEditItems(cmb, opt)

		con.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)

		AddHandler cmb.EditValueChanged, AddressOf cmbOptions_SelectedIndexChanged

	End Sub
	Private Sub UpdateComboBoxInfo(con As System.Windows.Forms.Control)
		' Reaches the option through the combo -> rich edit -> option chain; the handler is
		' detached while the items are rebuilt.
		Dim opt As eMI.IOrderCodeOption = CType(CType(con.Tag, RichEditControl).Tag, eMI.IOrderCodeOption)
		Dim cmb As LookUpEdit = DirectCast(con, LookUpEdit)

		RemoveHandler cmb.EditValueChanged, AddressOf cmbInfo_SelectedIndexChanged
		CreateCmbBoxEditItems(cmb, opt)
		con.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
		AddHandler cmb.EditValueChanged, AddressOf cmbInfo_SelectedIndexChanged
	End Sub
	Private Sub UpdatListBox(con As System.Windows.Forms.Control)
		Dim opt As eMI.IOrderCodeOption
		' A grid with a description box carries the rich edit in Tag, and the rich edit carries
		' the option; a plain grid carries the option directly.
		Dim rich As RichEditControl = TryCast(con.Tag, RichEditControl)
		If rich Is Nothing Then
			opt = CType(con.Tag, eMI.IOrderCodeOption)
		Else
			opt = CType(rich.Tag, eMI.IOrderCodeOption)
		End If
		Dim listBox As GridControl = DirectCast(con, GridControl)
		Dim view As ColumnView = CType(listBox.MainView, GridView)

		' Detached so that refocusing the current row during the rebuild does not call SetCurrent.
		RemoveHandler view.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged
		CreateListBoxItems(listBox, opt)
		con.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
		AddHandler view.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged
	End Sub
	Private Sub UpdateRALPicker(con As System.Windows.Forms.Control)
		Dim ralpick As RALColorPicker = CType(con, RALColorPicker)
		Dim opt As eMI.IOrderCodeOption = ralpick.OCOption
		' Re-reads the colour from the option and reapplies the unlocked rule for option and part.
		ralpick.InitColors()
		ralpick.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
	End Sub
	Private Sub UpdateNCSPicker(con As System.Windows.Forms.Control)
		Dim ncspick As NCSColorPicker = CType(con, NCSColorPicker)

		Dim opt As eMI.IOrderCodeOption = ncspick.OCOption
		ncspick.InitColors()
		ncspick.Enabled = (opt.AccessState = eM.Enumeration.AccessState.Unlocked AndAlso CType(opt.Parent, eMI.IOrderCodePart).AccessState = eM.Enumeration.AccessState.Unlocked)
	End Sub

	Private Function GetKey(segview As eMI.ISegmentView) As String
		' Returns "partKey.optionKey", matching the keys registered by SelectNewControl; a view
		' without a parent gives an empty string, which OnOrdercodeChanged skips.
		If segview.Parent IsNot Nothing Then
			Dim ocOpt As eMI.IOrderCodeOption = CType(segview, eMI.IOrderCodeOption)
			Return DirectCast(segview.Parent, eMI.IOrderCodePart).Key + "." + ocOpt.Key
		End If
		Return String.Empty

	End Function

	Protected Overridable Sub SetFormText(partlist As IEnumerable(Of eMI.IOrderCodePart))
		Dim translate As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim partsList = New List(Of String)()
		For Each part In partlist
			partsList.Add(translate.Translate(part.Title))
		Next
		' Title reads "Order code <series>: <part titles>". The series text is translated under
		' "OC_Trans_" plus SerieAlias coalesced with Serie, and that coalesced value is also
		' passed as the second argument.
		Me.Text =
			translate.Translate("Order code") + " " +
			translate.Translate("OC_Trans_" + _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie), _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie)) +
			": " + String.Join(", ", partsList)
	End Sub

	''' <summary>
	''' Controls detached from pnlMain or the button panel during a rebuild; they are disposed at
	''' the start of the next CreateMainPanel, and QueryPopup treats members as stale.
	''' </summary>
	Private _nextTimeDispose As New List(Of Control)
#End Region


#Region "Options initialisieren"

	Private Sub frmOptionStandard_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
		If _initialSelection IsNot Nothing Then
			' Focuses the first selectable child of the remembered panel; the null-conditional
			' call skips panels that have none.
			_initialSelection.GetSelectableChild()?.Focus()
		End If
	End Sub
#End Region
End Class
