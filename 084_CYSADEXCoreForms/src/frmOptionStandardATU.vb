' Builds an options dialog for a list of order-code parts and writes every user edit straight back
' into the order code. Each option, or each checkbox group of options, gets a panel inside a
' scrollable main panel, and the option's control-type code picks the editor that goes in it. Init
' is the single rebuild path: it clears the key-to-control map, recreates the panels, header,
' buttons and message box, sizes the form and subscribes OnOrdercodeChanged. That handler
' refreshes mapped controls in place, or calls Init again when an option's visibility no longer
' matches its controls, and shows any rule conflicts as a dialog or in the message panel. The
' order-code state captured when Ordercode is assigned is restored by Cancel and by closing the
' window. Controls detached on a rebuild are kept in _nextTimeDispose and are disposed only at the
' following rebuild.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.ControlDefinition
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports NLog

Public Class frmOptionStandardATU

    ''' <summary>
    ''' Maps "PartKey.OptionKey" to the input control built for that option. SelectNewControl fills
    ''' it, Init clears it, and OnOrdercodeChanged and QueryPopup look controls up in it. For radio
    ''' options the stored control is the group box, because InitRadioButtonControls returns its
    ''' parent. Dictionary.Add throws if the same option key is registered twice in one build.
    ''' </summary>
    Protected _dictMapping As New Dictionary(Of String, Control)

    Protected _Ordercode As IOC.IOrderCode
    ''' <summary>
    ''' Snapshot of the order-code state, taken in the Ordercode setter and written back by
    ''' pbtCancel_Click and by the FormClosing handler.
    ''' </summary>
    Protected _OrdercodeStateInit As IState.IOrdercodeState

    ' Für jede Line wird jeweils ein eindeutiges Control erzeugt
    ' damit man bei einer Änderung aus der Oberfläche die Änderung
    ' disbatchen kann
    Protected _ControlDict As IDictionary(Of String, Control) = New Dictionary(Of String, Control)
    ''' <summary>
    ''' Keeps the one delegate instance so Init can remove exactly that subscription before adding
    ''' it again. A fresh AddressOf on each call would create a new delegate that RemoveHandler
    ''' could not match, and every rebuild would then add another handler.
    ''' </summary>
    Protected _ocEventHandler As IOrderCode.ChangedEventHandler

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            ' Adds an extra extended window-style bit to the creation parameters, on top of the
            ' double-buffering styles set in the constructor.
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property

    Public Property Ordercode As IOrderCode
        Get
            Return _Ordercode
        End Get
        Set(oc As IOrderCode)
            ' Ordercode must be assigned before Init. Init subscribes to _Ordercode.Changed,
            ' CreateStandardControls reads its CurrentPresentation, and the state snapshot taken
            ' here is what Cancel restores.
            _Ordercode = oc
            _OrdercodeStateInit = ServiceLocator.Current.GetInstance(Of IOCService).GetState(_Ordercode, Nothing)
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        DefaultWidth = CInt(DefaultWidth * 1.3)

        'make sure that double-buffering is on!
        Me.DoubleBuffered = True

        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        UpdateStyles()

        ' Applies the fixed dialog layout once here, and Init applies it again before every
        ' rebuild.
        RestoreForm()
    End Sub


    ''' <summary>
    ''' Panel of the first option belonging to the part passed as initialSelection. The Shown
    ''' handler focuses it. It is assigned only while it is still Nothing, so later panels of the
    ''' same part do not replace it.
    ''' </summary>
    Protected _initialSelection As DoubleBufferedPanelATU = Nothing

    Protected Overridable Sub RestoreForm()
        Width = DefaultWidth
        Height = 400
        WindowState = FormWindowState.Normal
        FormBorderStyle = FormBorderStyle.Fixed3D

        MaximizeBox = False
        MinimizeBox = False
        ControlBox = True
        ShowIcon = False
        ShowInTaskbar = False

        CenterToParent()

        Name = "frmOptions"

        ' Must follow the Width assignment above, because the column width is derived from the
        ' current Width.
        DefaultColumnWidth = GetDefaultColumnWidth()
    End Sub

    Protected _initPartList As IEnumerable(Of IOrderCodePart)
    ''' <summary>
    ''' Chooses dialog or panel output in ShowWarningMessages. ShowMessagePanel and
    ''' grdView_FocusedRowChanged clear it, and OnOrdercodeChanged sets it back to True at its end.
    ''' </summary>
    Private _warningAsDialog As Boolean = True
    Private _showAllOptions As Boolean = False

    ''' <summary>
    ''' Lets subclasses force warnings into a dialog even when _warningAsDialog has been cleared.
    ''' </summary>
    Protected WarningAsDialog As Boolean = False
    ''' <summary>
    ''' When True, OnOrdercodeChanged rebuilds the form for any enabled option that has no control
    ''' yet.
    ''' </summary>
    Protected FullOrdercode As Boolean = False

    Protected Overridable Function GetDefaultColumnWidth() As Integer
        ' Width minus a cLeft margin on each side and 4 more pixels. With Width 520 and a cLeft of
        ' 8, this gives 520 - 16 - 4 = 500.
        Return Width - 2 * cLeft - 4
    End Function

    ''' <summary>
    ''' Adds the panels for one part to parent. top and anzahl are passed ByRef, so consecutive
    ''' calls continue the vertical stacking and the panel count where the previous part ended.
    ''' </summary>
    Protected Overridable Sub CreateOrderCodePartOptionsControl(part As IOrderCodePart, ByRef top As Integer, ByRef anzahl As Integer, parent As Control, Optional initialSelection As IOrderCodePart = Nothing, Optional showAllOptions As Boolean = False)
        ' Keeps an option when showAllOptions is set, when it is enabled, or when it belongs to a
        ' checkbox group. Disabled group members therefore still reach the grouping step.
        Dim options = part.GetOptions _
                    .Where(Function(opts As IOrderCodeOption) showAllOptions OrElse opts.AccessState = AccessState.Enabled OrElse (Not String.IsNullOrWhiteSpace(opts.CheckboxGroupId)))

        ' Options that share a CheckboxGroupId form one group, and every other option forms a
        ' group of its own under its Key. Groups are ordered by their first member's Index.
        ' Example: A (Index 2, group g), C (Index 3, no group) and B (Index 5, group g) give [A,
        ' B] first and then [C].
        Dim gruppierteListe = From opts In options
                              Group opts By key = If(opts.CheckboxGroupId, opts.Key) Into Group = Group
                              Order By Group.First().Index

        For Each opts In gruppierteListe
            Dim opt As IOrderCodeOption
            Dim con As UI.IControlInfo
            Dim pnl As DoubleBufferedPanelATU

            ' A single option gets the editor named by its own control info. An option without
            ' control info gets a placeholder combo ("CB") whose title marks the missing
            ' definition.
            If opts.Group.Count() = 1 Then
                opt = opts.Group.First()
                con = opt.GetUIControlInfo()

                If con Is Nothing Then
                    con = New UI.ControlInfo With {
                        .Title = "ControlInfo nicht definiert.",
                        .ControlType = "CB"
                    }
                End If

                ' An empty control type, or a list-box type without a column definition, gets no
                ' panel at all, and top and anzahl stay unchanged.
                If (String.IsNullOrWhiteSpace(con.ControlType) OrElse
                    con.ControlType = "LBI" OrElse con.ControlType = "LB") AndAlso
                   con.Definition Is Nothing Then
                    Continue For
                End If

                pnl = CreateNewControl(con, opt, anzahl, top, parent)
            Else

                ' A group with several members is only rendered as checkboxes: the first member's
                ' control info must be "CHK", otherwise the whole group is skipped. The members
                ' then share one group box, with one CheckEdit each.
                con = opts.Group.First().GetUIControlInfo()

                If con Is Nothing OrElse con.ControlType <> "CHK" Then
                    Continue For
                End If

                pnl = CreateNewControl(opts.Group, anzahl, top, parent)
            End If

            With pnl
                ' Inside a GroupControl parent the panels sit 2 pixels from the left, and the
                ' first one is moved 24 pixels down, below the parent's caption.
                If TypeOf parent Is GroupControl Then
                    .Left = 2
                    If anzahl = 0 Then .Top += 24
                End If
                ' part.Equals(Nothing) is False, so without an initialSelection nothing is
                ' recorded here.
                If part.Equals(initialSelection) AndAlso _initialSelection Is Nothing Then
                    _initialSelection = pnl
                End If
                ' A panel whose group box got no input control is disposed.
                If .Controls(0).Controls.Count > 0 Then
                    If TypeOf parent Is GroupControl Then
                        ' Nested panels end exactly at their group box and leave a 4-pixel gap
                        ' before the next one. Top-level panels get 4 extra pixels and a cTop gap.
                        ' Example: a group box bottom of 60 gives a top-level panel height of 64,
                        ' and the next top is that panel's Bottom + cTop.
                        .Height = .Controls(0).Bottom
                        top = .Bottom + 4
                    Else
                        .Height = .Controls(0).Bottom + 4
                        top = .Bottom + cTop
                    End If

                    anzahl += 1
                Else
                    ' The panel is dropped without counting it and top is not advanced, so the
                    ' next panel takes its place.
                    .Dispose()
                End If
            End With
        Next
    End Sub

    Protected Overridable Function CreateOrderCodePartsControls(partList As IEnumerable(Of IOrderCodePart), Optional initialSelection As IOrderCodePart = Nothing, Optional ShowAllOptions As Boolean = False) As Integer
        ' Starts at the top of pnlMain. The returned top is the total content height, which
        ' already includes the stacked panels. The message box is placed at that height.
        Dim top = 0, anzahl = 0

        For Each part As IOrderCodePart In partList
            CreateOrderCodePartOptionsControl(part, top, anzahl, pnlMain, initialSelection, ShowAllOptions)
        Next
        CreateMessagePanel(top)
        Return top
    End Function

    Protected Overridable Sub CreateMainPanel()
        If pnlMain Is Nothing Then
            ' Created once. Later rebuilds reuse it and only replace its children.
            pnlMain = New DevExpress.XtraEditors.XtraScrollableControl
            With pnlMain
                .Parent = Me
                .Dock = DockStyle.Fill
                .Name = "pnlMain"
            End With
        End If

        ' Kept hidden while its children are replaced, and shown again at the end of Init.
        pnlMain.Hide()

        ' Controls detached at the previous rebuild are disposed only now. Detaching now and
        ' disposing one rebuild later keeps alive any control whose event handler may have started
        ' this rebuild. QueryPopup relies on this list to spot such stale controls.
        _nextTimeDispose.ForEach(Sub(c) c.Dispose())
        _nextTimeDispose.Clear()

        ' Always removes index 0, because each removal shifts the remaining children down.
        While pnlMain.Controls.Count > 0
            Dim c = pnlMain.Controls.Item(0)
            pnlMain.Controls.RemoveAt(0)
            _nextTimeDispose.Add(c)
        End While
    End Sub


    ''' <summary>
    ''' Calculates the size of the form including all controls for the partlist
    ''' </summary>
    Protected Overridable Sub CalculateSize(orderCodeHeight As Integer, controlsHeight As Integer, standardButtonsHeight As Integer)
        ' Height minus the client display height gives the window's non-client overhead, and the
        ' content heights are added to it. Example: Height 400 and a display height of 361 give
        ' 39; with controls 500, buttons 46 and a cTop of 8, the result is 39 + 500 + 46 + 8 =
        ' 593.
        Height = Height - CType(Me, ScrollableControl).DisplayRectangle.Height + controlsHeight + standardButtonsHeight + cTop
        ' The height is capped at the screen's working area, and the width then grows by one
        ' vertical scroll-bar width to make room for pnlMain's scroll bar. Otherwise the width
        ' goes back to DefaultWidth, which undoes a widening from an earlier Init.
        If Height > Screen.GetWorkingArea(Me).Height Then
            Height = Screen.GetWorkingArea(Me).Height
            Width += SystemInformation.VerticalScrollBarWidth
        Else
            Width = DefaultWidth
        End If
    End Sub

    ''' <summary>
    ''' Hook for subclasses. This version returns the height unchanged, and CalculateSize uses
    ''' whatever an override returns.
    ''' </summary>
    Protected Overridable Function SetControlPostions(controlsHeight As Integer) As Integer
        Return controlsHeight
    End Function


    ''' <summary>
    ''' Rebuilds the whole dialog from partList. OnOrdercodeChanged calls it again with the stored
    ''' list and flag but without an initial selection. The Ordercode property must be set first.
    ''' </summary>
    Public Sub Init(partList As IEnumerable(Of IOrderCodePart), Optional initialSelection As IOrderCodePart = Nothing, Optional ShowAllOptions As Boolean = False)
        _showAllOptions = ShowAllOptions
        _initPartList = partList
        _dictMapping.Clear()

        If _ocEventHandler IsNot Nothing Then
            RemoveHandler _Ordercode.Changed, _ocEventHandler
        End If

        RestoreForm()

        CreateMainPanel()
        CreateStandardControls()
        ' The buttons panel is docked to the bottom, so the top argument has no effect on where it
        ' ends up.
        pnlButtons = CreateStandardButtons(0)
        Dim controlsHeight = CreateOrderCodePartsControls(partList, initialSelection, ShowAllOptions)

        ' Reassigned on every Init because CreateStandardButtons creates new button instances each
        ' time.
        CancelButton = pbtCancel
        AcceptButton = pbtOK

        controlsHeight = SetControlPostions(controlsHeight)

        ' Must run after all content has been created, because it sizes the form from the total
        ' content height and the button panel height.
        CalculateSize(grbOrdercode.Bottom, controlsHeight, pnlButtons.Height)
        If _ocEventHandler Is Nothing Then
            _ocEventHandler = AddressOf OnOrdercodeChanged
        End If
        AddHandler _Ordercode.Changed, _ocEventHandler

        SetFormText(partList)

        pnlMain.Show()

    End Sub

    ''' <summary>
    ''' Shifts every panel and group box whose top is at or below fromTop by adjustBy, and leaves
    ''' the message box itself in place. The checks compare exact runtime types, so subclasses of
    ''' the two types are not moved. The form height changes by the same amount, capped at the
    ''' working area.
    ''' </summary>
    Protected Overridable Sub AdjustControlPosition(fromTop As Integer, adjustBy As Integer)
        For Each child In pnlMain.Controls
            If child.GetType() Is GetType(DoubleBufferedPanel) Then
                With CType(child, DoubleBufferedPanel)
                    If .Top >= fromTop Then .Top += adjustBy
                End With
            End If
            If child.GetType() Is GetType(GroupControl) Then
                With CType(child, GroupControl)
                    If .Top >= fromTop And Not .Name.Equals(grbMessage.Name) Then .Top += adjustBy
                End With
            End If
        Next
        Height += adjustBy
        If Height > Screen.GetWorkingArea(Me).Height Then
            Height = Screen.GetWorkingArea(Me).Height
        End If
    End Sub

    Private Sub HideMessagePanel()
        If grbMessage.Visible Then
            ' Negative offset closes the gap: with a message box 80 high and a cTop of 8, the
            ' controls below move up by 88.
            AdjustControlPosition(grbMessage.Top, 0 - grbMessage.Height - cTop)
            grbMessage.Visible = False
        End If
    End Sub

    Private Sub ShowMessagePanel(message As String)
        ' Clearing the flag here means warnings keep going to this panel until OnOrdercodeChanged
        ' sets it back to True.
        _warningAsDialog = False
        lblMessage.Text = message
        ' More than five text lines turn on scroll bars. The box is recreated on every Init, which
        ' resets them to None.
        If (CType(lblMessage.Lines, String())).Count() > 5 Then
            lblMessage.ScrollBars = ScrollBars.Both
        End If

        If Not grbMessage.Visible Then
            ' Controls are moved only when the panel first appears, so repeated messages do not
            ' keep pushing them down.
            AdjustControlPosition(grbMessage.Top, grbMessage.Height + cTop)
            grbMessage.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Overload for checkbox groups: one panel and one group box for the whole group, with a
    ''' checkbox added for each member. InitCheckBoxControl stacks each checkbox below the previous
    ''' one. The same anzahl is used for every member, so the panel name gets one "-n" suffix per
    ''' member, for example "pnlOptions-1-1" for two members at anzahl 0.
    ''' </summary>
    Protected Overridable Function CreateNewControl(opts As IEnumerable(Of IOrderCodeOption), anzahl As Integer, top As Integer, parent As Control) As DoubleBufferedPanelATU
        Dim pnl As DoubleBufferedPanelATU = CreatePanel(top, parent)
        Dim grpBox = CreateGrpOption(opts.First().Title, opts.First(), pnl)

        For Each opt In opts
            Dim con As IControlInfo = opt.GetUIControlInfo()
            SelectNewControl(pnl, opt, anzahl, con, grpBox)
        Next

        Return pnl
    End Function
    ''' <summary>
    ''' Overload for a single option, using the already resolved control info.
    ''' </summary>
    Protected Overridable Function CreateNewControl(con As IControlInfo, opt As IOrderCodeOption, anzahl As Integer, top As Integer, parent As Control) As DoubleBufferedPanelATU
        Dim pnl As DoubleBufferedPanelATU = CreatePanel(top, parent)
        Dim grpBox = CreateGrpOption(con.Title, opt, pnl)

        SelectNewControl(pnl, opt, anzahl, con, grpBox)

        Return pnl

    End Function

    Private Sub SelectNewControl(pnl As DoubleBufferedPanelATU, opt As IOrderCodeOption, anzahl As Integer, con As UI.IControlInfo, grpBox As GroupControl)
        Dim ncon As Control = Nothing
        ' Suffix is the 1-based panel number: anzahl 2 turns "pnlOptions" into "pnlOptions-3".
        pnl.Name = pnl.Name & "-" & (anzahl + 1).ToString

        ' An unmatched control type leaves ncon as Nothing. Nothing is registered then, the group
        ' box stays empty, and CreateOrderCodePartOptionsControl disposes the panel. "RB" returns
        ' the group box, which already holds the RadioGroup.
        Select Case con.ControlType
            Case "RB"
                ncon = InitRadioButtonControls(grpBox, opt)
            Case "CHK"
                ncon = InitCheckBoxControl(grpBox, opt)
            Case "CB"
                ncon = InitComboBoxTextControl(grpBox, opt)
            Case "CBX"
                ncon = InitComboBoxEditableControl(grpBox, opt)
            Case "CBI"
                ncon = InitComboBoxInfoControl(grpBox, opt)
            Case "RCP"
                ncon = InitRALColorPickerControl(grpBox, opt)
            Case "GAB"
                ncon = InitGalleryButtonControl(grpBox, opt)
            Case "GAL", "GAP"
                ncon = InitGalleryPanelControl(grpBox, opt)
            Case "DC"
                ncon = InitDictionaryComboControl(grpBox, opt)
            Case "FTC"
                ncon = InitFreeTextControl(grpBox, opt)
            Case "LBI"
                ' Returns before registration, so the group box stays empty and its panel is
                ' disposed by the caller.
                If opt.GetUIControlInfo().Definition Is Nothing Then
                    Exit Sub
                End If
                ncon = InitListBoxInfoControl(grpBox, opt)
            Case "LB"
                If opt.GetUIControlInfo().Definition Is Nothing Then
                    Exit Sub
                End If
                ncon = InitListBoxControl(grpBox, opt)
            Case "NCS"
                ncon = InitNCSColorPickerControl(grpBox, opt)
        End Select

        If ncon IsNot Nothing Then
            ' LockUi disables the control whatever its access state. UpdateControl applies the
            ' lock again after a refresh, because refreshes reset Enabled.
            If opt.LockUi = True Then
                ncon.Enabled = False
            End If
        End If

        'Dictionary mit allen Controls erstellen. Der eindeutige Key setzt sich aus dem Key des Parents und dem Key der Option zusammen. (Z.B. 'Vorwärmung.Anzahl') 
        If ncon IsNot Nothing Then
            ' The casts require the option to be a SegmentView whose Parent is an IOrderCodePart.
            ' GetKey builds the same key format for the lookups in OnOrdercodeChanged.
            _dictMapping.Add(CType(CType(opt, SegmentView).Parent, IOrderCodePart).Key & "." & opt.Key, ncon)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the header panel docked at the top. Its old children are disposed immediately
    ''' rather than deferred. A new hidden grbOrdercode and lblOrdercode are created here, but no
    ''' parent is assigned to them. The header is left cTop high. OnOrdercodeChanged keeps
    ''' lblOrdercode.Text in step with the order code.
    ''' </summary>
    Protected Sub CreateStandardControls()

        Dim controlOffset = 0

        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If pnlOrderCode Is Nothing Then
            pnlOrderCode = New Panel
            With pnlOrderCode
                .Parent = Me
                .Dock = DockStyle.Top
                .Padding = New Padding(cTop)
                .Width = .Parent.DisplayRectangle.Width - 2 * cLeft - controlOffset
            End With
        End If

        While pnlOrderCode.Controls.Count > 0
            Dim c = pnlOrderCode.Controls.Item(0)
            pnlOrderCode.Controls.RemoveAt(0)
            c.Dispose()
        End While

        grbOrdercode = New GroupControl
        With grbOrdercode
            .Dock = DockStyle.Fill
            .Text = service.Translate("Order code")
            .Padding = New Padding(cTop)
            .Name = "grbOrdercode"
            .Visible = False
        End With
        lblOrdercode = New LabelControl
        With lblOrdercode
            .Dock = DockStyle.Top
            .Text = _Ordercode.CurrentPresentation
            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            .AutoSize = True
            .Name = "lblOrdercode"
        End With

        pnlOrderCode.Height = cTop


    End Sub

    ''' <summary>
    ''' Creates the OK and Cancel buttons anew on each call, in a bottom-docked panel that is
    ''' created once.
    ''' </summary>
    Protected Function CreateStandardButtons(top As Integer) As Panel
        Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If pnlButtons Is Nothing Then
            pnlButtons = New Panel
            With pnlButtons
                .Parent = Me
                .Dock = DockStyle.Bottom
                .Padding = New Padding(cTop)
                .Width = .Parent.DisplayRectangle.Width - 2 * cLeft
            End With
        End If

        ' Buttons of the previous Init are detached and disposed at the next rebuild, like the
        ' option controls, since a click handler may still be running.
        While pnlButtons.Controls.Count > 0
            Dim c = pnlButtons.Controls.Item(0)
            pnlButtons.Controls.RemoveAt(0)
            _nextTimeDispose.Add(c)
        End While

        pbtCancel = New DevExpress.XtraEditors.SimpleButton
        With pbtCancel
            .CausesValidation = False
            .Parent = pnlButtons
            .Width = 90
            ' Cancel is right-aligned: with a display right edge of 500, a width of 90 and a cLeft
            ' of 8, Left = 402. OK then sits at 402 - 8 - 90 = 304. Both are anchored right so
            ' they follow resizing.
            .Left = .Parent.DisplayRectangle.Right - .Width - cLeft
            .Top = cTop
            .Height = 30
            .Text = Service.Translate("Cancel")
            .Anchor = CType(AnchorStyles.Top + AnchorStyles.Right, AnchorStyles)
            .Name = "pbtCancel"
        End With
        pbtOK = New DevExpress.XtraEditors.SimpleButton
        With pbtOK
            ' Clicking does not trigger validation on its own. pbtOK_Click calls Validate
            ' explicitly and sets OK only when it succeeds.
            .CausesValidation = False
            .Parent = pnlButtons
            .Width = 90
            .Left = pbtCancel.Left - cLeft - .Width
            .Top = pbtCancel.Top
            .Height = 30
            .Text = Service.Translate("OK")
            .Name = "pbtOK"
            .Anchor = CType(AnchorStyles.Top + AnchorStyles.Right, AnchorStyles)
        End With
        ' Button height plus cTop padding above and below: 30 + 16 with a cTop of 8.
        pnlButtons.Height = pbtCancel.Height + 2 * cTop
        AddHandler pbtOK.Click, AddressOf Me.pbtOK_Click
        AddHandler pbtCancel.Click, AddressOf Me.pbtCancel_Click

        Return pnlButtons

    End Function

    ''' <summary>
    ''' Creates the hidden message box at the given top, which is the end of the option panels. Its
    ''' height is never set here, so the default GroupControl height decides how far
    ''' ShowMessagePanel and HideMessagePanel shift the controls below it.
    ''' </summary>
    Protected Sub CreateMessagePanel(top As Integer)
        Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        grbMessage = New GroupControl
        With grbMessage
            .Parent = pnlMain
            .Top = top
            .Left = cLeft
            .Text = Service.Translate("Messages")
            .Width = .Parent.DisplayRectangle.Width - 2 * cLeft
            .Padding = New Padding(cTop)
            .Name = "grbMessage"
            .Visible = False
            .Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles)
        End With
        ' A read-only, borderless, multi-line TextBox whose background matches the group box, so
        ' it reads like a label but its text can still be scrolled.
        lblMessage = New TextBox
        With lblMessage
            .Parent = grbMessage
            .Dock = DockStyle.Fill
            .Text = ""
            .ScrollBars = ScrollBars.None
            .ReadOnly = True
            .BackColor = grbMessage.BackColor
            .BorderStyle = BorderStyle.None
            .AcceptsReturn = True
            .Multiline = True
        End With

        ' Warning icon docked at the left of the message box.
        Dim p As New System.Windows.Forms.PictureBox
        p.Parent = grbMessage

        p.Dock = DockStyle.Left
        p.Image = My.Resources.Warning

    End Sub

    ''' <summary>
    ''' Creates an option panel at the given top, 2 pixels narrower than the parent's display area.
    ''' The width is always taken from the parent, not from DefaultColumnWidth.
    ''' </summary>
    Protected Function CreatePanel(top As Integer, parent As Control) As DoubleBufferedPanelATU

        Dim optPanel As New DoubleBufferedPanelATU
        Dim width As Integer = DefaultColumnWidth
        width = (parent.DisplayRectangle.Width) - 2

        With optPanel
            .Parent = parent
            .Top = top
            .Left = 0
            .Width = width
            .Name = "pnlOptions"
            .Padding = New Padding(0)
            .Margin = New Padding(0)
        End With
        Return optPanel

    End Function

    ''' <summary>
    ''' Group box that holds an option's editor. It starts 60 high, and the Init... functions resize
    ''' it. Its caption is the translated opt.Title, and its Tag is the option.
    ''' </summary>
    Private Function CreateGrpOption(titel As String, opt As IOrderCodeOption, pnl As DoubleBufferedPanelATU) As GroupControl
        Dim grpBox As New GroupControl
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        With grpBox
            .Parent = pnl
            .Top = 0
            .Left = cLeft
            .Height = 60
            .Width = .Parent.DisplayRectangle.Width - 2 * cLeft
            .Text = service.Translate(opt.Title)
            .Tag = opt
            .Name = "grbOptions"
            .Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles)
        End With
        Return grpBox
    End Function

    ''' <summary>
    ''' Adds one CheckEdit for an option, either alone or as one member of a checkbox group.
    ''' </summary>
    Protected Function InitCheckBoxControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim chk As New CheckEdit
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim top As Integer
        ' Stacks the checkboxes: the first one starts at cTop * 4, and each later one starts at
        ' the lowest bottom among the existing children. The group box grows to the last
        ' checkbox's bottom + cTop. Example: with a cTop of 8 the first starts at 32; if its
        ' bottom is 51, the next starts at 51.
        If grbParent.Controls.Count <> 0 Then
            top = grbParent.Controls.OfType(Of Control).Max(Function(c As Control) c.Bottom)
        Else
            top = cTop * 4
        End If

        chk.ToolTipController = ToolTipController3

        With chk
            .Parent = grbParent
            .Top = top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Parent.Height = .Bottom + cTop
            .Name = "chkOptions"
            .Tag = opt
            ' Checked whenever the current presentation is not empty, so a signature with an empty
            ' presentation stands for "unchecked".
            .Checked = opt.CurrentPresentation <> ""
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled

            ' If the first signature has no presentation, the caption comes from the last
            ' signature, formatted as "Title (Presentation)". An empty translated presentation
            ' leaves " ()", which is cut off, so "Heater ()" becomes "Heater".
            If opt.GetSignatures().Item(0).Presentation = "" Then
                .Text = service.Translate(opt.GetSignatures().Item(opt.GetSignatures().Count - 1).Title) & " (" & service.Translate(opt.GetSignatures().Item(opt.GetSignatures().Count - 1).Presentation) & ")"
                If .Text.EndsWith(" ()") Then .Text = .Text.Substring(0, .Text.Length - 3)
            Else
                .Text = service.Translate(opt.GetSignatures().Item(0).Title)
            End If

            ' A hidden current signature disables the box even when the option itself is enabled.
            If opt.CurrentSignature.State = AccessStateSignature.Hidden Then
                .Enabled = False
            End If

            ' Width is the measured caption width, rounded up, plus a fixed 22 pixels beyond the
            ' text.
            .Width = chk.MeasureString().Width.GetCeiling + 22


        End With
        ' Subscribed after Checked has been set, so the initial state does not call SetCurrent.
        AddHandler chk.CheckStateChanged, AddressOf Me.OnCheckStateChanged
        Return chk

    End Function

    ''' <summary>
    ''' Cancels the popup when the control or one of its two nearest ancestors is disposed or
    ''' waiting in _nextTimeDispose. In that case it opens the popup of the control now registered
    ''' under the same option key, provided that control has exactly the same type. A click that
    ''' arrives on an editor replaced by a rebuild therefore lands on the new editor.
    ''' </summary>
    Private Sub QueryPopup(sender As Object, args As System.ComponentModel.CancelEventArgs)
        Dim cont As Control = CType(sender, Control)
        args.Cancel = cont.Parent.IsDisposed OrElse
            Me._nextTimeDispose.Contains(cont) OrElse
            Me._nextTimeDispose.Contains(cont.Parent) OrElse
            Me._nextTimeDispose.Contains(cont.Parent.Parent)

        If args.Cancel Then
            Dim mapdict As Control = Nothing

            If cont.GetType() Is GetType(EditableNumberCombo) Then
                Dim numberCombo As EditableNumberCombo = CType(cont, EditableNumberCombo)

                If Me._dictMapping.TryGetValue(String.Format("{0}.{1}", CType(numberCombo.OCOption, SegmentView).Parent.Key, numberCombo.OCOption.Key), mapdict) AndAlso
                   mapdict.GetType() Is GetType(EditableNumberCombo) Then
                    numberCombo = CType(mapdict, EditableNumberCombo)
                    numberCombo.ShowPopup()
                End If

            ElseIf cont.GetType() Is GetType(LookUpEdit) Then
                Dim lookUpOption As IOrderCodeOption = CType(CType(cont, LookUpEdit).Tag, IOrderCodeOption)
                If Me._dictMapping.TryGetValue(String.Format("{0}.{1}", CType(lookUpOption, SegmentView).Parent.Key, lookUpOption.Key), mapdict) AndAlso
                   mapdict.GetType() Is GetType(LookUpEdit) Then
                    CType(mapdict, LookUpEdit).ShowPopup()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Combo for choosing a signature. Typing is disabled, and the items come from
    ''' CreateCmbBoxEditItems. EditValueChanged is subscribed only after the items and the initial
    ''' EditValue are set, so building the combo does not call SetCurrent.
    ''' </summary>
    Protected Function InitComboBoxTextControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New LookUpEdit
        cmb.ToolTipController = Me.ToolTipController3


        With cmb
            .Parent = grbParent
            .Parent.Padding = New Padding(cLeft)
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .BringToFront()
            ' Width is the group width minus a cLeft margin on each side. Left docking keeps this
            ' width and fills the height.
            .Width = grbParent.Width - (2 * cLeft)
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Parent.Height = .Bottom + cTop
            .Name = "cmbOptions"
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .Properties.DropDownRows = 20
            .Properties.ShowHeader = False
            .Tag = opt

            AddHandler .QueryPopUp, AddressOf Me.QueryPopup
        End With
        CreateCmbBoxEditItems(cmb, opt)


        AddHandler cmb.EditValueChanged, AddressOf Me.cmbOptions_SelectedIndexChanged
        Return cmb

    End Function

    ''' <summary>
    ''' Combo plus read-only rich-text info box. The combo's Tag holds the info box and the info
    ''' box's Tag holds the option. cmbInfo_SelectedIndexChanged, UpdateControl, UpdateComboBoxInfo
    ''' and ToolTipController2 follow this chain. The group is sized to the info box height plus 60.
    ''' </summary>
    Protected Function InitComboBoxInfoControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmbBox As New LookUpEdit
        Dim cmbInfo As New DevExpress.XtraRichEdit.RichEditControl

        With cmbBox
            .Parent = grbParent
            .Parent.Padding = New Padding(cLeft)
            .Dock = DockStyle.Top
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .BringToFront()
            .Width = grbParent.Width - (2 * cLeft)
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Name = "cmbOptions"
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .Properties.DropDownRows = 20
            .Properties.ShowHeader = False
            .Tag = cmbInfo
        End With

        With cmbInfo
            .Parent = grbParent
            .Dock = DockStyle.Bottom
            .BringToFront()
            .Width = grbParent.Width - (2 * cLeft)
            .Height = DefaultInfoBoxHeight
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Name = "cmbInfo"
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
        grbParent.Height = DefaultInfoBoxHeight + 60
        CreateCmbBoxEditItems(cmbBox, opt)
        ' Called directly before the handler is attached, to render the description of the initial
        ' selection. This also calls SetCurrent with the signature that is already current.
        cmbInfo_SelectedIndexChanged(cmbBox, Nothing)

        AddHandler cmbBox.EditValueChanged, AddressOf Me.cmbInfo_SelectedIndexChanged
        Return cmbBox

    End Function

    ''' <summary>
    ''' Editable number combo that is half the group width. OCOption must be set before Initialize.
    ''' Value changes are applied by cbxOptions_ValueChanged.
    ''' </summary>
    Protected Function InitComboBoxEditableControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New EditableNumberCombo


        cmb.ToolTipController = Me.ToolTipController3

        With cmb
            .Parent = grbParent
            .Parent.Padding = New Padding(cLeft)
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .BringToFront()

            ' CInt rounds half to even, so a group width of 501 gives 250.5, which becomes 250.
            .Width = CInt(grbParent.Width / 2)
            .Top = .Parent.DisplayRectangle.Top

            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Parent.Height = .Bottom + cTop
            .Name = "cmbOptions"
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .Properties.DropDownRows = 20

            .OCOption = opt
            AddHandler .QueryPopUp, AddressOf Me.QueryPopup
        End With

        cmb.Initialize()

        AddHandler cmb.ValueChanged, AddressOf Me.cbxOptions_ValueChanged
        Return cmb

    End Function

    ''' <summary>
    ''' erstellt ein FreeTextControl innerhalb der Gruppe
    ''' </summary>
    Protected Function InitFreeTextControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim ftc As New FreeTextControl
        With ftc
            .Parent = grbParent
            .Parent.Padding = New Padding(cLeft)
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                      CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .BringToFront()
            .Width = CInt(grbParent.Width / 2)
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Parent.Height = .Bottom + cTop
            .Name = "FreeTextControl"
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .OCOption = opt
            .Initialize()
        End With
        AddHandler ftc.ValueChanged, AddressOf Me.ftcOptions_ValueChanged


        Return ftc

    End Function

    Protected Function InitRALColorPickerControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim rcr As New RALColorPicker
        grbParent.Height = 180
        With rcr
            .Parent = grbParent
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .BringToFront()
            .Width = grbParent.Width - (2 * cLeft)
            .Height = 80
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Parent.Height = .Bottom + cTop
            .Name = "cmbOptions"
            .OCOption = opt
            .InitColors()
        End With

        AddHandler rcr.ColorChanged, AddressOf Me.rcp_ColorChanged

        Return rcr

    End Function

    ''' <summary>
    ''' creates and initializes the form to select an color from NCS
    ''' </summary>
    Private Function InitNCSColorPickerControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim rcr As New NCSColorPicker
        ' As with the RAL picker, the preset height is replaced by the picker's bottom + cTop.
        grbParent.Height = 45

        With rcr
            .Parent = grbParent
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .BringToFront()
            .Width = grbParent.Width - (2 * cLeft)
            .Height = 40
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Parent.Height = .Bottom + cTop
            .Name = "cmbOptions"
            .OCOption = opt
            .InitColors()
        End With

        AddHandler rcr.ColorChanged, AddressOf Me.ncs_ColorChanged

        Return rcr

    End Function

    ''' <summary>
    ''' Supplies the image items for an option's gallery controls. When it is not set, the gallery
    ''' controls fall back to an empty item set, except under one specific entry assembly.
    ''' </summary>
    Public Delegate Function ImageCallbackDelegate(oco As IOrderCodeOption) As GalleryButton.GalleryItems

    Public Property ImageCallback As ImageCallbackDelegate

    Protected Function InitGalleryButtonControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim gal As New GalleryButton

        'Der Aufrufer muss diesen Callback bereitstellen, um die Bilder bereitzustellen.
        'Vorerst, bis eine Lsg. gefunden wird, eine neue DNE erzeugen.
        Dim items As GalleryButton.GalleryItems

        ' The callback is used when it is assigned. Without it, a specific entry assembly name
        ' raises an ApplicationException, and any other host gets an empty item collection.
        If ImageCallback IsNot Nothing Then
            'Im 3T gibt es immer einen ImageCallback. Wenn im 3T also der Callback nicht verwendet wird, kann es nur daran liegen, dass das ImageCallback-Property 
            'in irgendeinem Projekt, welches 3T benutzt, nicht zugewiesen wird.
            items = ImageCallback(opt)
        Else
            'Bei ALLEN anderen Projekten muss es möglich sein, die WS Config ohne GalleryButtons zu benutzen. Daher grundsätzlich keine Exception auslösen
            'in anderen Projekten als dem 3T.
            If System.Reflection.Assembly.GetEntryAssembly.GetName.Name.Equals("zalnero_3T") Then
                Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
            Else
                items = New GalleryButton.GalleryItems
            End If
        End If

        grbParent.Height = 180

        With gal
            .Parent = grbParent
            .BringToFront()
            ' Size is the first image plus 32 pixels in width and 40 in height, or the placeholder
            ' resource when there are no items. A 64x64 image gives 96x104.
            If items.Count = 0 Then
                .Width = My.Resources.MissingImage.Width + 32
                .Height = My.Resources.MissingImage.Height + 40
            Else
                .Width = items.First.Image.Width + 32
                .Height = items.First.Image.Height + 40
            End If
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Parent.Height = .Bottom + cTop
            .Dock = DockStyle.Left
            .Name = "cmbOptions"

            ' Init expects the concrete OrderCodeOption class, so the cast fails for other
            ' IOrderCodeOption implementations.
            .Init(items, CType(opt, OrderCodeOption))

            AddHandler .SelectedItemChanged, AddressOf Me.gal_SelectedItemChanged
        End With

        Return gal
    End Function

    Protected Function InitGalleryPanelControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim gap As New GalleryPanel

        'Der Aufrufer muss diesen Callback bereitstellen, um die Bilder bereitzustellen.
        'Vorerst, bis eine Lsg. gefunden wird, eine neue DNE erzeugen.
        Dim items As GalleryButton.GalleryItems

        If ImageCallback IsNot Nothing Then
            'Im 3T gibt es immer einen ImageCallback. Wenn im 3T also der Callback nicht verwendet wird, kann es nur daran liegen, dass das ImageCallback-Property 
            'in irgendeinem Projekt, welches 3T benutzt, nicht zugewiesen wird.
            items = ImageCallback(opt)
        Else
            'Bei ALLEN anderen Projekten muss es möglich sein, die WS Config ohne GalleryButtons zu benutzen. Daher grundsätzlich keine Exception auslösen
            'in anderen Projekten als dem 3T.
            If System.Reflection.Assembly.GetEntryAssembly.GetName.Name.Equals("zalnero_3T") Then
                Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
            Else
                items = New GalleryButton.GalleryItems
            End If
        End If

        grbParent.Height = 180
        With gap
            .Parent = grbParent
            .BringToFront()
            If items.Count = 0 Then
                .ButtonSize = New Size(My.Resources.MissingImage.Width + 32, My.Resources.MissingImage.Height + 40)
            Else
                '28: Bild + 2 mal Padding (je 8) + 2*Margin (je 4) + 2 * Border(je 2).
                .ButtonSize = New Size(items.First.Image.Width + 28, items.First.Image.Height + 40)
            End If
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Dock = DockStyle.Top
            .Name = "cmbOptions"

            .Init(items, CType(opt, OrderCodeOption))

            ' Measured after Init has populated the panel, so the final panel height decides the
            ' group height.
            .Parent.Height = .Bottom + cTop
            AddHandler .SelectedItemChanged, AddressOf Me.gap_SelectedItemChanged
        End With

        Return gap
    End Function

    ''' <summary>
    ''' Dictionary combo docked at the top. The group height is set from the combo before Init runs,
    ''' and changes are applied through cd_valueChanged.
    ''' </summary>
    Protected Function InitDictionaryComboControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmbBox As New DictionaryCombo

        With cmbBox
            .Parent = grbParent
            .Parent.Padding = New Padding(cTop)
            .BringToFront()
            .Dock = DockStyle.Top
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .Parent.Height = .Bottom + cTop
            .Name = "cmbDictionary"
            .Init(CType(opt, OrderCodeOption))

        End With
        AddHandler cmbBox.ValueChanged, AddressOf Me.cd_valueChanged

        Return cmbBox
    End Function

    ''' <summary>
    ''' Builds the grid through InitListBoxControl and then puts the info box between them: the
    ''' grid's Tag, which was the option, becomes the info box, and the info box's Tag holds the
    ''' option. grdView_FocusedRowChanged and UpdatListBox follow that chain.
    ''' </summary>
    Protected Function InitListBoxInfoControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmbBox As GridControl = CType(InitListBoxControl(grbParent, opt), GridControl)
        Dim grdInfo As New DevExpress.XtraRichEdit.RichEditControl
        cmbBox.Tag = grdInfo

        With grdInfo
            .Parent = grbParent
            .Dock = DockStyle.Bottom
            .BringToFront()
            .Width = grbParent.Width - (2 * cLeft)
            .Height = DefaultInfoBoxHeight
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Name = "cmbInfo"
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

        ' Replaces the height set by InitListBoxControl, because this group holds both the list
        ' and the info box.
        grbParent.Height = DefaultInfoBoxHeight + DefaultListBoxHeight + 40
        ' The first call, inside InitListBoxControl, ran while the grid's Tag was still the
        ' option, so no description was rendered. This second call fills the info box.
        grdView_FocusedRowChanged(cmbBox.MainView, Nothing)

        Return cmbBox
    End Function

    ''' <summary>
    ''' Read-only single-select grid with one unbound string column per column definition. Each
    ''' column's Tag holds its definition for grdView_CustomUnboundColumnData. Rows are the enabled
    ''' signatures from CreateListBoxItems.
    ''' </summary>
    Protected Function InitListBoxControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim grdBox As New GridControl
        Dim grdView As New Grid.GridView(grdBox)
        Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        With grdView
            .Name = "grdView"
            .GridControl = grdBox
            .OptionsView.GroupFooterShowMode = Grid.GroupFooterShowMode.Hidden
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
            .OptionsSelection.MultiSelectMode = Grid.GridMultiSelectMode.RowSelect
            .OptionsSelection.EnableAppearanceFocusedCell = False

            If opt.GetUIControlInfo().Definition IsNot Nothing Then
                For Each coldef As ControlInfoColumnDefinition In opt.GetUIControlInfo().Definition.ControlInfoListBox.ControlInfoColumnSetList.ControlInfoColumnDefinition
                    Dim newCol As DevExpress.XtraGrid.Columns.GridColumn = .Columns.AddVisible(coldef.Title, Service.Translate(coldef.Title))
                    newCol.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

                    newCol.Tag = coldef
                    newCol.UnboundType = DevExpress.Data.UnboundColumnType.String

                Next
            End If

        End With

        grdView.OptionsView.ColumnAutoWidth = True
        grdView.BestFitColumns()

        With grdBox
            .Parent = grbParent
            .Parent.Padding = New Padding(cLeft)
            .Dock = DockStyle.Top
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .BringToFront()
            .Width = grbParent.Width - (2 * cLeft)
            .Height = DefaultListBoxHeight
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + cLeft
            .Name = "grdOptions"
            .MainView = grdView
            .Tag = opt
        End With
        ' For a plain list this is the final group height. InitListBoxInfoControl overwrites it.
        grbParent.Height = DefaultInfoBoxHeight + 40

        ' Attached before the data source is set, so the cell values are available on the first
        ' fill.
        AddHandler grdView.CustomUnboundColumnData, AddressOf Me.grdView_CustomUnboundColumnData
        Me.CreateListBoxItems(grdBox, opt)
        ' The initial focus is applied before FocusedRowChanged is subscribed, and later focus
        ' changes go through the handler.
        grdView_FocusedRowChanged(grdView, Nothing)
        AddHandler grdView.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged

        Return grdBox
    End Function

    Private Sub grdView_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs)
        Dim v As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)

        ' Cell text comes from splitting the signature title on ';' or '|'. A column whose
        ' definition has an in-range ValueIndex takes that part, and otherwise the part at the
        ' column's visible position is used. Example: title "A;B|C" gives "C" for ValueIndex 2 and
        ' "B" for visible index 1 without a definition. With visible index 3 there is no part, and
        ' the cell stays empty.
        Dim sig As ISignature = CType(e.Row, ISignature)
        If sig IsNot Nothing Then
            Dim parts() As String = sig.Title.Split(";"c, "|"c)
            Dim ci As ControlInfoColumnDefinition = Nothing

            If e.Column.Tag IsNot Nothing Then
                ci = CType(e.Column.Tag, ControlInfoColumnDefinition)
            End If
            If parts.Length > e.Column.VisibleIndex Then
                If ci IsNot Nothing AndAlso ci.ValueIndex < parts.Length Then
                    e.Value = parts(ci.ValueIndex)
                Else
                    e.Value = parts(e.Column.VisibleIndex)
                End If
            End If
        End If

    End Sub

    Private Sub grdView_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        ' Cleared before SetCurrent, so a warning raised by this selection goes to the message
        ' panel instead of a dialog.
        _warningAsDialog = False
        Dim grdView As Grid.GridView = CType(sender, Grid.GridView)
        ' The grid's Tag is either the option itself (plain list) or the info box holding the
        ' option (list with info).
        Dim grdInfo As DevExpress.XtraRichEdit.RichEditControl = TryCast(grdView.GridControl.Tag, DevExpress.XtraRichEdit.RichEditControl)
        Dim opt As IOrderCodeOption
        If grdInfo Is Nothing Then
            opt = CType(grdView.GridControl.Tag, IOrderCodeOption)
        Else
            opt = CType(grdInfo.Tag, IOrderCodeOption)
        End If

        Dim sig As ISignature = CType(grdView.GetFocusedRow(), ISignature)
        If sig IsNot Nothing Then

            opt.SetCurrent(sig)

            If grdInfo IsNot Nothing Then
                Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                ' Each ';' in the translated description becomes ";<br>", so every part starts on
                ' a new HTML line: "a;b" becomes "a;<br>b".
                Dim description As String = String.Join(";<br>", Service.Translate(sig.Description).Split(";"c))

                grdInfo.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", description)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the grid with the enabled signatures, each wrapped in SignatureLang for translation,
    ''' and focuses the current signature's row. If the current signature is not enabled, index
    ''' stays -1.
    ''' </summary>
    Private Sub CreateListBoxItems(grdBox As GridControl, opt As IOrderCodeOption)
        Dim sig As ISignature = opt.CurrentSignature
        'Speziallösung für T345, die nur die verfügbaren Codenummern anzeigen soll
        Dim sigList = From signature In opt.GetSignatures Where signature.State = AccessStateSignature.Enabled Select signature

        Dim res = sigList.ToList()

        ' BeginUpdate in a Try with EndUpdate in Finally keeps the grid from staying locked if
        ' filling it throws.
        grdBox.BeginUpdate()
        Try
            Dim lst As New List(Of ISignature)
            Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim index As Integer = -1

            For Each Item As ISignature In res

                Dim li As New SignatureLang(Item, AddressOf Service.Translate, Nothing)

                If Item.Equals(sig) Then
                    sig = li
                    index = res.IndexOf(Item)
                End If

                lst.Add(li)
            Next

            grdBox.DataSource = lst
            With CType(grdBox.MainView, Grid.GridView)

                .FocusedRowHandle = index
                .MakeRowVisible(.FocusedRowHandle)
                ' Scroll position: a focused row of 8 or less shows the top of the list. When
                ' fewer than 9 rows follow the focused one, the list scrolls to RowCount - 9.
                ' Otherwise the focused row sits four below the top. Examples: row 15 of 20 gives
                ' 11, row 10 of 30 gives 6, row 5 gives 0.
                .TopRowIndex = CType(IIf(.FocusedRowHandle > 8, IIf(.RowCount - .FocusedRowHandle < 9, .RowCount - 9, .FocusedRowHandle - 4), 0), Integer)

            End With


        Finally
            grdBox.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the enabled signatures, wrapped in SignatureLang, as the combo's data. The current
    ''' signature is swapped for its wrapper so that EditValue matches a list entry. If the current
    ''' signature is not enabled, EditValue stays the unwrapped signature, which is not in the list.
    ''' Also switches the tooltip controller to ToolTipController2.
    ''' </summary>
    Private Sub CreateCmbBoxEditItems(cmbBox As LookUpEdit, opt As IOrderCodeOption)
        cmbBox.ToolTipController = Me.ToolTipController2
        Dim sig As ISignature = opt.CurrentSignature
        Dim sigList = From signature In opt.GetSignatures Where signature.State = AccessStateSignature.Enabled Select signature
        Dim res = sigList.ToList()

        Dim lst As New List(Of ISignature)
        Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim li As ISignature
        For Each Item As ISignature In res
            li = New SignatureLang(Item, AddressOf Service.Translate, Nothing)

            If Item.Equals(sig) Then
                sig = li
            End If
            lst.Add(li)
        Next

        With cmbBox
            .Properties.DataSource = lst
            .Properties.DisplayMember = "Title"
            .Properties.Columns.Clear()
            .Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Title"))
            .EditValue = sig
            ' Shows at most 10 drop-down rows: 3 items give 3 rows and 25 give 10. This overrides
            ' the 20 set when the combo was created.
            .Properties.DropDownRows = {10, lst.Count}.Min
            .Properties.PopupSizeable = False
            .Properties.ShowFooter = False
        End With


    End Sub

    ''' <summary>
    ''' creates the radio buttons for all posibles options
    ''' </summary>
    ''' <param name="grbParent">the outher group</param>
    ''' <param name="opt">the current interface of the option</param>
    ''' <returns>the radio button</returns>
    Protected Function InitRadioButtonControls(grbParent As Control, opt As IOrderCodeOption) As Control

        ' Builds one radio item per signature. Enabled signatures are selectable, hidden ones are
        ' shown but disabled, and disabled ones appear, disabled, only when _showAllOptions is
        ' set. The group box, not the RadioGroup, is returned and registered. Its Tag is set only
        ' when the current signature is found, and RadioGroup_SelectedIndexChanged reads the
        ' option from it.
        Dim rbt As New RadioGroup
        rbt.ToolTipController = Me.ToolTipController1

        Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim sigCount As Integer = opt.GetSignatures().Count()

        'Loop durch alle Optionen die die eine Option hat und in den gruppen Radiobuttons hinzu fügen
        rbt.Properties.Items.BeginUpdate()

        For count As Integer = 1 To sigCount
            Dim signature As ISignature = opt.GetSignatures().Item(count - 1)
            Dim rbItem As New DevExpress.XtraEditors.Controls.RadioGroupItem

            With rbItem
                .Description = GetDescription(Service, signature)
                If signature.SignaturKey = opt.CurrentSignature.SignaturKey Then
                    rbt.EditValue = signature
                    grbParent.Tag = opt
                    rbt.Tag = opt

                End If

                .Value = signature

                Select Case signature.State
                    Case AccessStateSignature.Enabled
                        .Enabled = True
                    Case AccessStateSignature.Hidden

                        .Enabled = False
                End Select

                Select Case signature.State
                    Case AccessStateSignature.Disabled
                        If _showAllOptions Then
                            .Enabled = False
                            rbt.Properties.Items.Add(rbItem)
                        End If
                    Case Else
                        rbt.Properties.Items.Add(rbItem)
                End Select


            End With

        Next

        With rbt
            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            .BackColor = Color.Transparent
            .Enabled = opt.AccessState = AccessState.Enabled AndAlso
                       CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
            .Parent = grbParent
            ' Group height is its non-client part plus 24 pixels per added item. With a height of
            ' 60 and a display height of 38 (22 overhead) and 3 items, the result is 22 + 72 = 94.
            .Parent.Height = .Parent.Height - .Parent.DisplayRectangle.Height + (24 * .Properties.Items.Count)
            .Properties.Items.EndUpdate()
            .Height = (24 * .Properties.Items.Count)
            .Width = .Parent.Width
            .Top = .Parent.Height - (.Parent.DisplayRectangle.Height)
            .Left = 0
            .Dock = DockStyle.Fill
            .Name = "rbtOptions"
        End With

        AddHandler rbt.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged

        Return grbParent
    End Function

    ''' <summary>
    ''' Radio caption rules: without a presentation, the translated title is used, or an empty
    ''' string when there is no title either. When title and presentation match, only the title is
    ''' shown. Otherwise the presentation follows in parentheses, as in "Standard  (S)". "/n" in a
    ''' title becomes a line break.
    ''' </summary>
    Private Function GetDescription(service As ITranslatingService, sig As ISignature) As String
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

    Private Sub pbtHelp_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub pbtOK_Click(sender As System.Object, e As System.EventArgs)
        ' DialogResult is set only when validation passes, so a failed validation keeps the modal
        ' dialog open.
        If Me.Validate() Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


    Private Sub pbtCancel_Click(sender As Object, e As EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel

        ' setzt den Ordercode zurück, der bei der Initialisierung mitgegeben wurde
        ServiceLocator.Current.GetInstance(Of IOCService).SetState(_Ordercode, _OrdercodeStateInit, Nothing)
    End Sub

    Private Sub frmOptionStandard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing through the window's close box or system menu restores the initial order code
        ' state as the Cancel button does. Under Mono a modal form's DialogResult is still None
        ' here, and becomes Cancel only after the form has closed.
        If Not e.Cancel AndAlso e.CloseReason = CloseReason.UserClosing AndAlso DialogResult <> Windows.Forms.DialogResult.OK Then
            ServiceLocator.Current.GetInstance(Of IOCService).SetState(_Ordercode, _OrdercodeStateInit, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Writes the selected SignatureLang wrapper into the option as its current signature.
    ''' </summary>
    Protected Sub cmbOptions_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim lControl As LookUpEdit = CType(sender, LookUpEdit)
        Dim lOption As IOrderCodeOption = CType(lControl.Tag, IOrderCodeOption)
        Dim signature As ISignature = CType(lControl.EditValue, ISignature)
        lOption.SetCurrent(signature)
    End Sub

    Protected Sub cmbInfo_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim lControl As LookUpEdit = CType(sender, LookUpEdit)
        Dim cmbInfo As DevExpress.XtraRichEdit.RichEditControl = CType(lControl.Tag, DevExpress.XtraRichEdit.RichEditControl)
        Dim opt As IOrderCodeOption = CType(cmbInfo.Tag, IOrderCodeOption)
        Dim currentSig As ISignature = CType(lControl.EditValue, ISignature)

        opt.SetCurrent(currentSig)
        ' Unlike the list's info box, the description goes in as it is, without splitting on ';'.
        cmbInfo.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", currentSig.Description)
    End Sub

    ''' <summary>
    ''' Resolves a signature for the typed number: first by the number's text, then through the
    ''' option's "DYNAMIC" signature, and finally by creating a dynamic signature. Value and
    ''' presentation are written only onto such a fallback signature. Example: a typed 1200 with no
    ''' matching signature gives a dynamic signature with value 1200 and presentation "1200".
    ''' </summary>
    Protected Sub cbxOptions_ValueChanged(sender As Object, e As EventArgs)
        Dim numberCombo As EditableNumberCombo = CType(sender, EditableNumberCombo)
        'Die Optionen werden standardmässig mit ihren Signatures gemappt. D.h. eine Signatur mit Presentation für jeden Wert. 
        'Die Signaturen existieren nur für einen kleinen Wertebereich - bspw. für Tiefen 400 - 800. Wenn wir aber eine Tiefe von 856 haben, existiert die Signatur 
        'noch nicht. Daher müssen wir uns selbst eine Presentation basteln...
        '
        'Es wurden aber auch dynamische Ranges gebaut, welche die Signaturen on the fly eintragen. Sollte daher für den Wert NICHT bereits eine Signatur existieren,
        'ist daher die Range umzuschalten. Hierfür wurde auch noch kein Handler geschrieben - aber der DynamicSignatureRangeHandler existiert bereits und erledigt diesen
        'Job. Er wird auch für die Tiefe 856 aufgerufen.
        '
        'Wegen der on the fly Erstellung von Signaturen einer dynamischen Range, kann man es sich nicht gefallen lassen, wenn die Range nicht da ist, sondern
        'ist davon auszugehen, dass das was in der Presentation steht, bereits richtig ist. Also: Deswegen wollen wir nun zuschauen was im Control steht, und dort
        'die Presentation notfalls selbst reinstopfen.

        Dim sig As ISignature = numberCombo.OCOption.GetSignature(numberCombo.Value.ToString())
        If sig Is Nothing Then
            sig = numberCombo.OCOption.GetSignature("DYNAMIC")
            If sig Is Nothing Then
                sig = numberCombo.OCOption.CreateDynamicSignature()
            End If

            sig.SetValue(numberCombo.Value)
            CType(sig, Signature).SetPresentation(CType(numberCombo.Value, String))
        End If

        ' Applied by signature key.
        numberCombo.OCOption.SetCurrent(sig.SignaturKey)
    End Sub

    ''' <summary>
    ''' Same lookup chain as the number combo, using the free-text value as the key and as the
    ''' presentation.
    ''' </summary>
    Protected Sub ftcOptions_ValueChanged(sender As Object, e As EventArgs)
        Dim op As FreeTextControl = CType(sender, FreeTextControl)
        Dim sig As ISignature = op.OCOption.GetSignature(op.Value)
        If sig Is Nothing Then
            sig = op.OCOption.GetSignature("DYNAMIC")
            If sig Is Nothing Then
                sig = op.OCOption.CreateDynamicSignature()
            End If

            sig.SetValue(op.Value)
            CType(sig, Signature).SetPresentation(CStr(op.Value))
        End If
        op.OCOption.SetCurrent(sig.SignaturKey)
    End Sub

    Private Sub rcp_ColorChanged(sender As Object, e As RALColorPicker.ColorChangedEventArgs)
        Dim ral As RALColorPicker = CType(sender, RALColorPicker)
        ' Stores the color as "RAL " followed by the picker's value, for example "RAL 9010".
        ral.OCOption.SetCurrentSignatureValue(String.Format("RAL {0}", ral.RALColor), True)
    End Sub


    Private Sub ncs_ColorChanged(sender As Object, e As NCSColorPicker.ColorChangedEventArgs)
        Dim ncs As NCSColorPicker = CType(sender, NCSColorPicker)
        ' Stores the picker's value with one leading space and no prefix.
        ncs.OCOption.SetCurrentSignatureValue(String.Format(" {0}", ncs.NCSColor), True)

    End Sub

    Private Sub gal_SelectedItemChanged(sender As Object, e As GalleryButton.SelectedItemChangedEventArgs)
        Dim g As GalleryButton = CType(sender, GalleryButton)
        ' The gallery item's key selects the signature.
        g.OCOption.SetCurrent(g.SelectedItem.Key)
    End Sub

    Private Sub gap_SelectedItemChanged(sender As Object, e As GalleryPanel.SelectedItemChangedEventArgs)
        Dim g As GalleryPanel = CType(sender, GalleryPanel)
        g.OCOption.SetCurrent(g.SelectedItem.Key)
    End Sub

    Private Sub cd_valueChanged(sender As Object, e As EventArgs)
        Dim cd As DictionaryCombo = CType(sender, DictionaryCombo)
        cd.OCOption.SetCurrent(cd.Value)
    End Sub


    ''' <summary>
    ''' Handels if there was an change at the selected radiobutton. 
    ''' </summary>
    Protected Sub RadioGroup_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The option is read from the parent group box's Tag. SetCurrent is called only when the
        ' selected key differs from the current one, so selecting the current item again changes
        ' nothing. Both the item values and the current signature must be concrete Signature
        ' instances.
        Dim lControl As RadioGroup = CType(sender, RadioGroup)
        Dim parentControl As Control = lControl.Parent
        Dim opt As IOrderCodeOption = CType(parentControl.Tag, IOrderCodeOption)
        If CType(lControl.Properties.Items(lControl.SelectedIndex).Value, Signature).SignaturKey <> CType(opt.CurrentSignature, Signature).SignaturKey Then
            Dim targetOption As IOrderCodeOption = CType(parentControl.Tag, IOrderCodeOption)
            Dim signature As ISignature = CType(lControl.Properties.Items(lControl.SelectedIndex).Value, Signature)
            targetOption.SetCurrent(signature)
        End If
    End Sub

    ''' <summary>
    ''' Checkbox box check as changed
    ''' </summary>
    Protected Sub OnCheckStateChanged(sender As Object, e As EventArgs)

        ' Toggles by switching to the first signature whose key differs from the current one. With
        ' [off, on], off becomes on and on becomes off. With more than two signatures, the first
        ' non-current one is always chosen.
        Dim numberOfSignatures As Integer
        Dim OrderCodeOption As IOrderCodeOption

        OrderCodeOption = CType(CType(sender, CheckEdit).Tag, IOrderCodeOption)
        numberOfSignatures = OrderCodeOption.GetSignatures.Count()

        For i As Integer = 1 To numberOfSignatures
            If (OrderCodeOption.GetSignatures.Item(i - 1).SignaturKey <> OrderCodeOption.CurrentSignature.SignaturKey) Then

                OrderCodeOption.SetCurrent(OrderCodeOption.GetSignatures.Item(i - 1))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the radio item under the mouse and derives a tooltip key from its signature title. For
    ''' some families of keys, the translated text is itself shortened to its first three segments
    ''' and translated again. The tooltip is shown only when the text differs from the key and the
    ''' key does not start with the text.
    ''' </summary>
    Private Sub ToolTipController1_GetActiveObjectInfo(sender As Object, e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs) Handles ToolTipController1.GetActiveObjectInfo
        Dim rbt As RadioGroup = TryCast(e.SelectedControl, RadioGroup)
        If rbt IsNot Nothing Then
            For i As Integer = 0 To rbt.Properties.Items.Count - 1
                If rbt.GetItemRectangle(i).Contains(e.ControlMousePosition) Then
                    Dim toolTipTitle As String = CType(rbt.Properties.Items(i).Value, ISignature).Title
                    Dim toolTipUI_ID As String = Nothing
                    Dim toolTipText As String = Nothing
                    CreateToolTipUI_ID(toolTipTitle, toolTipUI_ID, toolTipText)
                    If {"_ToolTip_ATU_std", "_ToolTip_ATU_rw_tb", "_ToolTip_ATU_rw_tr"}.Any(Function(prefix) toolTipText.StartsWith(prefix)) Then
                        ' Example: "_ToolTip_ATU_std_abc_1" splits into six pieces, and keeping
                        ' pieces 1 to 3 gives "_ToolTip_ATU_std".
                        toolTipText = TrimmTollTip_UI_ID_End(toolTipText, 3)
                        toolTipText = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(toolTipText)
                    End If
                    If Not toolTipText.Equals(toolTipUI_ID) AndAlso Not toolTipUI_ID.StartsWith(toolTipText) Then
                        e.Info = New DevExpress.Utils.ToolTipControlInfo(e.SelectedControl, toolTipText)
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub ToolTipController2_GetActiveObjectInfo(sender As Object, e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs) Handles ToolTipController2.GetActiveObjectInfo
        ' Requires the hovered control's Tag, or the Tag of the info box held in it, to be an
        ' OrderCodeOption.
        Dim tagOption As Object = e.SelectedControl.Tag
        Dim infoBox As DevExpress.XtraRichEdit.RichEditControl = TryCast(tagOption, DevExpress.XtraRichEdit.RichEditControl)
        If infoBox IsNot Nothing Then tagOption = infoBox.Tag
        Dim toolTipTitle As String = CType(CType(tagOption, OrderCodeOption).CurrentSignature, Signature).Title
        Dim toolTipUI_ID As String = Nothing
        Dim toolTipText As String = Nothing
        CreateToolTipUI_ID(toolTipTitle, toolTipUI_ID, toolTipText)
        If {"_ToolTip_ATU_rw_tb", "_ToolTip_ATU_rw_tr"}.Any(Function(prefix) toolTipText.StartsWith(prefix)) Then
            ' Three specific titles get their text shortened to four segments and translated
            ' again. Any other title in these families shares one common key.
            If toolTipTitle = "ATU_rw_tb_none" Or toolTipTitle = "ATU_rw_tb_all" Or toolTipTitle = "ATU_rw_tr_none" Then
                toolTipText = TrimmTollTip_UI_ID_End(toolTipText, 4)
                toolTipText = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(toolTipText)
            Else
                toolTipText = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("_ToolTip_ATU_rw_tb_all_the_rest")
            End If
        End If
        If Not toolTipText.Equals(toolTipUI_ID) Then
            e.Info = New DevExpress.Utils.ToolTipControlInfo(e.SelectedControl, toolTipText)
        End If
    End Sub

    ''' <summary>
    ''' Number combos take the key from the option title, and CheckEdits take it from the current
    ''' signature key. For the listed prefixes the text is shortened to four segments and translated
    ''' again.
    ''' </summary>
    Private Sub ToolTipController3_GetActiveObjectInfo(sender As Object, e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs) Handles ToolTipController3.GetActiveObjectInfo
        Dim toolTipTitle As String
        Dim toolTipUI_ID As String = Nothing
        Dim toolTipText As String = Nothing

        If TypeOf e.SelectedControl Is EditableNumberCombo Then
            toolTipTitle = CType(CType(e.SelectedControl, EditableNumberCombo).OCOption, OrderCodeOption).Title
            CreateToolTipUI_ID(toolTipTitle, toolTipUI_ID, toolTipText)
            If {"_ToolTip_ATU_ac_flow"}.Any(Function(prefix) toolTipText.StartsWith(prefix)) Then
                toolTipText = TrimmTollTip_UI_ID_End(toolTipText, 4)
                toolTipText = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(toolTipText)
            End If
            If Not toolTipText.Equals(toolTipUI_ID) Then
                e.Info = New DevExpress.Utils.ToolTipControlInfo(e.SelectedControl, toolTipText)
            End If
        ElseIf TypeOf e.SelectedControl Is CheckEdit Then
            toolTipTitle = CType(CType(e.SelectedControl.Tag, OrderCodeOption).CurrentSignature, Signature).SignaturKey
            CreateToolTipUI_ID(toolTipTitle, toolTipUI_ID, toolTipText)
            If {"_ToolTip_ATU_rw_hr", "_ToolTip_ATU_msr", "_ToolTip_ATU_cntr_ovset", "_ToolTip_ATU_cntr_zero"}.Any(Function(prefix) toolTipText.StartsWith(prefix)) Then
                toolTipText = TrimmTollTip_UI_ID_End(toolTipText, 4)
                toolTipText = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(toolTipText)
            End If
            If Not toolTipText.Equals(toolTipUI_ID) AndAlso Not toolTipUI_ID.StartsWith(toolTipText) Then
                ' Shortening again is harmless: "_A_B_C_D" splits into five pieces and gives
                ' "_A_B_C_D" once more.
                e.Info = New DevExpress.Utils.ToolTipControlInfo(e.SelectedControl, TrimmTollTip_UI_ID_End(toolTipText, 4))
            End If
        End If
    End Sub


    ''' <summary>
    ''' create the Headtext for the tooltips and the tooltipkey
    ''' </summary>
    ''' <param name="toolTiptitle">headtext of thre toolTip</param>
    ''' <param name="toolTipUI_ID">String to match the toolTip key</param>
    ''' <param name="toolTipText">at the end contant the headtext of the toolTip</param>
    Private Shared Sub CreateToolTipUI_ID(ByRef toolTiptitle As String, ByRef toolTipUI_ID As String, ByRef toolTipText As String)
        ' Adds "ATU_" unless the title already starts with it. The caller's title is changed
        ' through ByRef. Example: "std" becomes "ATU_std", the key "_ToolTip_ATU_std", and the
        ' text its translation.
        If toolTiptitle.StartsWith("ATU") Then

        Else
            toolTiptitle = $"ATU_{toolTiptitle}"
        End If
        toolTipUI_ID = $"_ToolTip_{toolTiptitle}"
        toolTipText = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(toolTipUI_ID)
    End Sub


    ''' <summary>
    ''' create the Headtext for the tooltips and the tooltipkey
    ''' </summary>
    ''' <param name="str">the tooltip key </param>
    ''' <param name="number">numbers of the string  - to shrink the tooltip key , normaly "_ToolTip_"</param>
    ''' <returns>short tooltip key words="_ToolTip_ + rest of the words</returns>
    Private Shared Function TrimmTollTip_UI_ID_End(str As String, Optional number As Short = 4) As String

        ' Fewer than five '_' pieces return the input unchanged. Piece 0 is the empty text before
        ' the leading underscore, so the rebuilt string starts again with "_".
        Dim newString = String.Empty
        Dim arr = str.Split("_"c)
        If arr.Count() < 5 Then
            Return str
        End If
        For i As Integer = 1 To number
            newString = $"{newString}_{arr(i)}"
        Next
        Return newString
    End Function


    ''' <summary>
    ''' A dialog is used when either flag asks for one, unless the user settings say to ignore it.
    ''' Ticking "do not show again" saves that setting. Otherwise the text goes to the message
    ''' panel.
    ''' </summary>
    Private Sub ShowWarningMessages(message As String)
        If _warningAsDialog OrElse WarningAsDialog Then
            Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)

            Dim data As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)(Nothing)
            If data.OrdercodeChangeConfirmationIgnore = False Then
                Using diag As New MessageBoxWithCheckbox(message, Service.Translate("Warning"), Service.Translate("Do not show this dialog again"), False)
                    diag.ShowDialog(Me)
                    If diag.DontShowAgain Then
                        data.OrdercodeChangeConfirmationIgnore = True
                        settingsService.Save(Of SettingsUnitsData)(Nothing)
                    End If
                End Using
            End If
        Else
            ShowMessagePanel(message)
        End If
    End Sub

    ''' <summary>
    ''' Handles the order code's Changed event. For each rule-driven change it looks up the affected
    ''' options' controls and either refreshes them in place or marks the form for a full rebuild.
    ''' It then shows conflict messages and rebuilds the additional technical info. Returns the
    ''' order code.
    ''' </summary>
    Protected Function OnOrdercodeChanged(sender As IOrderCode, changes As List(Of OrdercodeChangeInfo)) As Object
        'Wenn Regeln ausgelöst wurden
        HideMessagePanel()
        lblOrdercode.Text = _Ordercode.CurrentPresentation

        Dim rules = New List(Of OC.OrdercodeChangeInfo) From {}
        Dim createControls As Boolean = False
        For Each change In changes
            ' Only changes that carry a rule name are examined. Their info texts feed the conflict
            ' message.
            If change.RuleName <> String.Empty Then
                If change.InfoText <> String.Empty Then
                    rules.Add(change)
                End If

                For Each segview As SegmentView In change.ChangedSegmentViews
                    Dim key = GetKey(segview)

                    If Not String.IsNullOrWhiteSpace(key) Then
                        Dim con As Control = Nothing
                        Dim lOpt As IOrderCodeOption = CType(segview, IOrderCodeOption)
                        ' Any rule change that touches a radio-button option forces a full rebuild
                        ' instead of an in-place update.
                        If lOpt.Control.ControlType.ToString = "RB" Then createControls = True
                        Dim keyExist As Boolean = _dictMapping.TryGetValue(key, con)

                        If keyExist Then
                            ' A rebuild is needed when visibility no longer matches: an enabled
                            ' option whose control's parent is hidden, a non-enabled option whose
                            ' control's parent is visible, or an enabled option under a
                            ' non-enabled part whose control's parent is still visible. Otherwise
                            ' the existing control is refreshed.
                            If (lOpt.AccessState = AccessState.Enabled And Not con.Parent.Visible) Or
                                (lOpt.AccessState <> AccessState.Enabled And con.Parent.Visible) Or
                                (lOpt.AccessState = AccessState.Enabled And lOpt.Parent.AccessState <> AccessState.Enabled And con.Parent.Visible) Then
                                createControls = True
                            Else
                                UpdateControl(con)
                            End If
                        Else    'Wenn es die Option für dieses Control noch nicht im Dictionary gibt
                            ' wenn das Control im Dictionary mit diesem Key nicht existiert, kann das daran liegen, dass es für die ganze Line noch keine Optionen
                            ' gibt. Dann fehlt auch der Line der irgendwann angelegt wird. Oder es gibt Optionen, dann kann es passieren, dass das passende
                            ' control auch start existieren. Oder man möchte sowiso die ganze orderocde anzeigen, also alles anlegen
                            ' wenn das Control in den Options fehlt, muss aufgrund der changes die Oberfche neu
                            ' aufgebaut  werden und zusätzlich die Line inclusive eines Options control angelegt werden.
                            ' das ist aber vieleicht erst im zweiten oder dritten schritt
                            If (lOpt.AccessState = AccessState.Enabled And _dictMapping.Keys.Any(Function(dictKey) lOpt.Parent.Key.Equals(dictKey.Substring(0, dictKey.IndexOf("."))))) Then
                                createControls = True
                            ElseIf FullOrdercode AndAlso Not keyExist AndAlso lOpt.AccessState = AccessState.Enabled Then
                                createControls = True
                            End If
                        End If
                    End If
                Next
            End If

        Next

        ' Without a rebuild, a change whose rule name contains "changed" refreshes every mapped
        ' control, not only the affected ones.
        If Not createControls AndAlso changes.Any(Function(r) r.RuleName.Contains("changed")) Then
            For Each kvp As KeyValuePair(Of String, Control) In _dictMapping
                UpdateControl(kvp.Value)
            Next
        End If

        If createControls Then
            ' Rebuilds with the stored part list and flag, without an initial selection, and then
            ' re-centres the resized form.
            Init(_initPartList, , _showAllOptions)
            CenterToParent()
        Else
            pnlMain.Invalidate()
        End If

        'Meldungen für übersteuerte Optionen ausgeben
        If rules.Count > 0 Then
            ' buildConflicttxt can return an empty string, and nothing is shown then.
            Dim msg As String = buildConflicttxt(rules)
            If msg <> String.Empty Then
                ShowWarningMessages(msg)
            End If

        End If
        ' The additional info is rebuilt from scratch on every change, one entry per technical
        ' data name.
        _Ordercode.ClearOrderCodeAdditionalInfo()

        For Each strTechnicalOrderCodeKey As String In _Ordercode.GetTechnicalDataNames()
            Dim strTechnicalOrderCodeValue As String = _Ordercode.GetValue(strTechnicalOrderCodeKey)
            _Ordercode.AddOrderCodeAdditionalInfo(strTechnicalOrderCodeKey, strTechnicalOrderCodeValue, "")
        Next
        ' Restored so the next change not started by a list or the message panel warns through a
        ' dialog again.
        _warningAsDialog = True
        Return _Ordercode
    End Function

    ''' <summary>
    ''' Fills placeholders {0} to {6} in each translated info text with the translated rule and
    ''' old/new signature fields, using plain Replace instead of String.Format, so other braces are
    ''' left alone. Identical messages appear once, joined by line breaks. Example: "{2} set to {4}"
    ''' becomes "Heating set to H1".
    ''' </summary>
    Protected Function buildConflicttxt(listChangeInfo As List(Of CYSADEX.Core.Model.OC.OrdercodeChangeInfo)) As String
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim s As New List(Of String)
        Dim source As String
        Dim ruleOptText, ruleSigKeyNew, ruleSigTitleNew, newValueKey, newValueTitle, oldValueKey, oldValueTitle As String
        For Each changeInfo In listChangeInfo
            source = service.Translate(changeInfo.InfoText)
            ruleSigTitleNew = service.Translate(changeInfo.RuleSignatureNew.Title)
            ruleSigKeyNew = service.Translate(changeInfo.RuleSignatureNew.SignaturKey)
            ruleOptText = service.Translate(changeInfo.RuleOptTitle)
            newValueKey = service.Translate(changeInfo.NewValue.SignaturKey)
            newValueTitle = service.Translate(changeInfo.NewValue.Title)
            oldValueKey = service.Translate(changeInfo.OldValue.SignaturKey)
            oldValueTitle = service.Translate(changeInfo.OldValue.Title)
            source = source.Replace("{0}", ruleSigKeyNew)
            source = source.Replace("{1}", ruleSigTitleNew)
            source = source.Replace("{2}", ruleOptText)
            source = source.Replace("{3}", oldValueKey)
            source = source.Replace("{4}", newValueKey)
            source = source.Replace("{5}", oldValueTitle)
            source = source.Replace("{6}", newValueTitle)
            If Not s.Contains(source) Then s.Add(source)
        Next
        Return String.Join(vbNewLine, s)
    End Function

    ''' <summary>
    ''' Refreshes a mapped control by type: group boxes hold radio groups, combos with a rich-text
    ''' Tag are info combos, and the custom editors re-initialize themselves. LockUi is applied
    ''' again only when the control's Tag is the option, so info combos and list grids with info
    ''' boxes are skipped.
    ''' </summary>
    Private Sub UpdateControl(con As Control)
        If TypeOf con Is GroupControl Then
            UpdateRadioButtons(con)
        ElseIf TypeOf con Is CheckBox Then
            UpdateCheckBox(con)
        ElseIf TypeOf con Is CheckEdit Then
            UpdateCheckEdit(con)
        ElseIf TypeOf con Is EditableNumberCombo Then
            CType(con, EditableNumberCombo).Initialize()
        ElseIf TypeOf con Is DictionaryCombo Then
            CType(con, DictionaryCombo).Init()
        ElseIf TypeOf con Is LookUpEdit Then
            If TypeOf con.Tag Is DevExpress.XtraRichEdit.RichEditControl Then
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

        Dim opt As IOrderCodeOption = TryCast(con.Tag, IOrderCodeOption)
        If opt IsNot Nothing AndAlso opt.LockUi = True Then
            con.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the radio items under the same rules as InitRadioButtonControls. The handler is
    ''' detached meanwhile so that setting EditValue and SelectedIndex does not call SetCurrent.
    ''' selectedIndex counts only the items actually added, and stays -1 when the current signature
    ''' is not shown.
    ''' </summary>
    Private Sub UpdateRadioButtons(con As Control)
        Dim opt As IOrderCodeOption = CType(con.Tag, IOrderCodeOption)
        Dim signature As ISignature
        Dim Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim selectedIndex As Integer = -1

        For Each ctrl As Control In con.Controls
            If TypeOf ctrl Is RadioGroup Then
                Dim rb As RadioGroup = CType(ctrl, RadioGroup)
                RemoveHandler rb.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged
                rb.Properties.Items.BeginUpdate()
                rb.Properties.Items.Clear()
                'Loop durch alle Optionen die die eine Option hat und in den gruppen Radiobuttons hinzu fügen
                For count As Integer = 0 To opt.GetSignatures().Count() - 1
                    signature = opt.GetSignatures.Item(count)
                    Dim rbItem As New DevExpress.XtraEditors.Controls.RadioGroupItem
                    With rbItem
                        .Description = GetDescription(Service, signature)
                        If signature.SignaturKey = opt.CurrentSignature.SignaturKey Then
                            rb.EditValue = signature
                            rb.Parent.Tag = opt
                            rb.Tag = opt
                        End If

                        .Value = signature
                        Select Case signature.State
                            Case AccessStateSignature.Enabled
                                .Enabled = True
                            Case AccessStateSignature.Hidden

                                .Enabled = False
                        End Select
                        Select Case signature.State
                            Case AccessStateSignature.Disabled
                                If _showAllOptions Then
                                    .Enabled = False
                                    rb.Properties.Items.Add(rbItem)
                                    If signature.SignaturKey = opt.CurrentSignature.SignaturKey Then
                                        selectedIndex = rb.Properties.Items.Count - 1
                                    End If
                                End If
                            Case Else
                                rb.Properties.Items.Add(rbItem)
                                If signature.SignaturKey = opt.CurrentSignature.SignaturKey Then
                                    selectedIndex = rb.Properties.Items.Count - 1
                                End If
                        End Select


                    End With
                Next
                rb.Enabled = opt.AccessState = AccessState.Enabled AndAlso CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
                rb.Properties.Items.EndUpdate()
                rb.AutoSize = True
                rb.SelectedIndex = selectedIndex
                AddHandler rb.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged
            End If
        Next
    End Sub

    ''' <summary>
    ''' Refreshes the checked and enabled state with the handler detached, so the refresh does not
    ''' toggle the option.
    ''' </summary>
    Private Sub UpdateCheckBox(con As Control)
        Dim opt As IOrderCodeOption = CType(con.Tag, IOrderCodeOption)
        Dim chk As CheckBox = CType(con, CheckBox)
        RemoveHandler chk.CheckStateChanged, AddressOf Me.OnCheckStateChanged
        chk.Checked = opt.CurrentPresentation <> ""
        chk.Enabled = opt.AccessState = AccessState.Enabled AndAlso
            CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
        AddHandler chk.CheckStateChanged, AddressOf Me.OnCheckStateChanged
    End Sub


    Private Sub UpdateCheckEdit(con As Control)
        Dim opt As IOrderCodeOption = CType(con.Tag, IOrderCodeOption)
        Dim chk As CheckEdit = CType(con, CheckEdit)
        RemoveHandler chk.CheckStateChanged, AddressOf Me.OnCheckStateChanged
        chk.Checked = opt.CurrentPresentation <> ""
        chk.Enabled = opt.AccessState = AccessState.Enabled AndAlso
            CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
        AddHandler chk.CheckStateChanged, AddressOf Me.OnCheckStateChanged
    End Sub

    ''' <summary>
    ''' Reloads the items and selection with the handler detached, so restoring EditValue does not
    ''' call SetCurrent.
    ''' </summary>
    Private Sub UpdateComboBox(con As Control)
        Dim opt As IOrderCodeOption = CType(con.Tag, IOrderCodeOption)
        Dim cmb As LookUpEdit = CType(con, LookUpEdit)
        RemoveHandler cmb.EditValueChanged, AddressOf Me.cmbOptions_SelectedIndexChanged
        CreateCmbBoxEditItems(cmb, opt)
        cmb.Enabled = opt.AccessState = AccessState.Enabled AndAlso
            CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
        AddHandler cmb.EditValueChanged, AddressOf Me.cmbOptions_SelectedIndexChanged
    End Sub

    Private Sub UpdateComboBoxInfo(con As Control)
        Dim lOpt As IOrderCodeOption = CType(CType(con.Tag, DevExpress.XtraRichEdit.RichEditControl).Tag, IOrderCodeOption)
        Dim cmb As LookUpEdit = CType(con, LookUpEdit)
        RemoveHandler cmb.EditValueChanged, AddressOf Me.cmbInfo_SelectedIndexChanged
        CreateCmbBoxEditItems(cmb, lOpt)
        cmb.Enabled = lOpt.AccessState = AccessState.Enabled AndAlso
            CType(lOpt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
        AddHandler cmb.EditValueChanged, AddressOf Me.cmbInfo_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Reloads the rows with FocusedRowChanged detached, so refocusing the current row does not
    ''' call SetCurrent. The option is read through the same Tag chain as grdView_FocusedRowChanged.
    ''' </summary>
    Private Sub UpdatListBox(con As Control)
        Dim opt As IOrderCodeOption
        Dim rtc As DevExpress.XtraRichEdit.RichEditControl = TryCast(con.Tag, DevExpress.XtraRichEdit.RichEditControl)

        If rtc Is Nothing Then
            opt = CType(con.Tag, IOrderCodeOption)
        Else
            opt = CType(rtc.Tag, IOrderCodeOption)
        End If

        Dim grd As GridControl = CType(con, GridControl)
        Dim grdView As Grid.GridView = CType(grd.MainView, Grid.GridView)

        RemoveHandler grdView.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged
        Me.CreateListBoxItems(grd, opt)
        grd.Enabled = opt.AccessState = AccessState.Enabled AndAlso
            CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
        AddHandler grdView.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged
    End Sub

    Private Sub UpdateRALPicker(con As Control)
        Dim rcp As RALColorPicker = CType(con, RALColorPicker)
        Dim opt As IOrderCodeOption = rcp.OCOption

        ' Pickers have no handler detached here. InitColors re-reads the colors from the option.
        rcp.InitColors()
        rcp.Enabled = opt.AccessState = AccessState.Enabled AndAlso
            CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
    End Sub
    Private Sub UpdateNCSPicker(con As Control)
        Dim ncs As NCSColorPicker = CType(con, NCSColorPicker)
        Dim opt As IOrderCodeOption = ncs.OCOption

        ncs.InitColors()
        ncs.Enabled = opt.AccessState = AccessState.Enabled AndAlso
            CType(opt.Parent, IOrderCodePart).AccessState = AccessState.Enabled
    End Sub

    ''' <summary>
    ''' Builds the same "PartKey.OptionKey" key that SelectNewControl registers. Returns an empty
    ''' string for anything that is not an option or has no parent, and such changes are skipped.
    ''' </summary>
    Private Function GetKey(segview As ISegmentView) As String
        Dim key As String

        If TryCast(segview, IOrderCodeOption)?.Parent IsNot Nothing Then
            Dim opt As IOrderCodeOption = CType(segview, IOrderCodeOption)
            key = CType(opt.Parent, IOrderCodePart).Key & "." & opt.Key
        Else
            key = String.Empty
        End If

        Return key
    End Function

    ''' <summary>
    ''' Overridable by subclasses. This version sets the form caption to an empty string.
    ''' </summary>
    Protected Overridable Sub SetFormText(partlist As IEnumerable(Of IOrderCodePart))
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim titel As New List(Of String)

        For Each part As IOrderCodePart In partlist
            titel.Add(service.Translate(part.Title))
        Next

        Me.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Controls detached during a rebuild, disposed at the start of the next one and checked by
    ''' QueryPopup.
    ''' </summary>
    Private _nextTimeDispose As List(Of Control) = New List(Of Control)

    Private Sub frmOptionStandard_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Set the focus to the first selectable option control or group control
        If _initialSelection IsNot Nothing Then
            ' GetSelectableChild may return Nothing, in which case no focus is set.
            _initialSelection.GetSelectableChild()?.Focus()
        End If
    End Sub


End Class
