' Builds an options dialog that turns the options of order-code parts into editors: radio groups,
' check boxes, lookup combos, grids with info boxes, color pickers, galleries, dictionary combos
' and free-text fields. Each editor writes the user's choice back through the option's SetCurrent.
' Init rebuilds the form: it clears the option-to-control map, stacks one panel per option top to
' bottom in pnlMain, sizes the window and subscribes to the order code's Changed event.
' OnOrdercodeChanged then either refreshes the mapped editors in place or calls Init again when
' the set of visible options shifts. It also shows rule warnings in a modal dialog or in an
' in-form message panel. Ordercode must be set before Init, and Cancel restores the state captured
' when it was set.
Imports System.ComponentModel
Imports System.Reflection
Imports CommonServiceLocator
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraRichEdit
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.ControlDefinition
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.UI

Public Class frmOptionStandardATU

#Region "#Wichtige Properties"

    Protected ShowDescription As String

#End Region

#Region "#Konstante"
    ''' <summary>
    ''' Filled by RestoreForm through GetDefaultColumnWidth after Width has been reset to 550, so it
    ''' always reflects the reset width rather than the size left over from the last CalculateSize.
    ''' </summary>
    Protected DefaultColumnWidth As Integer

    ''' <summary>
    ''' Height of the rich-text info boxes and the base for option group heights: a combo-with-info
    ''' group gets 200 + 60 = 260 pixels and a list-with-info group gets 200 + 200 + 40 = 440
    ''' pixels.
    ''' </summary>
    Protected DefaultInfoBoxHeight As Integer = 200
    Protected DefaultListBoxHeight As Integer = 200

    ''' <summary>
    ''' Maps "partKey.optionKey" to the editor built for that option. SelectNewControl fills it,
    ''' Init clears it, and OnOrdercodeChanged and QueryPopup read it. Because Dictionary.Add throws
    ''' on an existing key, each option may be rendered at most once per build.
    ''' </summary>
    Protected _dictMapping As Dictionary(Of String, Control) = New Dictionary(Of String, Control)()


#End Region

#Region "#CreateParams"
    ''' <summary>
    ''' Adds the Win32 composited extended window style, so the form and all child windows are
    ''' painted together off-screen. This, with the double-buffer styles set in the constructor,
    ''' keeps the many nested panels from flickering while Init rebuilds them.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property
#End Region

#Region "#Wichtige Proberties"

    ''' <summary>
    ''' The order code being edited. CreateStandardControls reads its presentation and Init hooks
    ''' its Changed event, so it must be assigned before the first Init call.
    ''' </summary>
    Protected _Ordercode As IOrderCode
    ''' <summary>
    ''' Snapshot taken by the Ordercode setter; pbtCancel_Click hands it back to IOCService.SetState
    ''' to undo every change made while the dialog was open.
    ''' </summary>
    Protected _OrdercodeStateInit As IState.IOrdercodeState
    Protected _ControlDict As IDictionary(Of String, Control) = New Dictionary(Of String, Control)
    ''' <summary>
    ''' Kept across rebuilds so Init can remove exactly the delegate it added earlier; without this,
    ''' each rebuild would add another subscription and OnOrdercodeChanged would run once more per
    ''' change.
    ''' </summary>
    Protected _ocEventHandler As IOrderCode.ChangedEventHandler
    ''' <summary>
    ''' The first option panel built for the part passed as initialSelection;
    ''' frmOptionStandard_Shown moves focus into it.
    ''' </summary>
    Protected _initialSelection As DoubleBufferedPanelATU = Nothing
    ''' <summary>
    ''' Remembered so OnOrdercodeChanged can rebuild the whole form by calling Init again with the
    ''' same parts.
    ''' </summary>
    Protected _initPartList As IEnumerable(Of IOrderCodePart)
    ''' <summary>
    ''' Per-change switch for ShowWarningMessages: True sends warnings to a modal dialog, False to
    ''' the in-form panel. ShowMessagePanel and grdView_FocusedRowChanged clear it, and
    ''' OnOrdercodeChanged sets it back to True when it finishes.
    ''' </summary>
    Private _warningAsDialog As Boolean = True

    ''' <summary>
    ''' Stored by Init so later rebuilds and UpdateRadioButtons filter signatures the same way; when
    ''' True, ForbiddenByAppconfig signatures are listed as disabled radio items instead of being
    ''' left out.
    ''' </summary>
    Private _showAllOptions As Boolean = False

#End Region

#Region "#Neue Features"

    ''' <summary>
    ''' When True, ShowWarningMessages always uses the dialog, whatever _warningAsDialog says.
    ''' </summary>
    Protected WarningAsDialog As Boolean = False
    ''' <summary>
    ''' When True, OnOrdercodeChanged rebuilds the form for any option that becomes accessible, even
    ''' if no option of its part is currently shown.
    ''' </summary>
    Protected FullOrdercode As Boolean = False

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Enables double buffering before any content exists and applies the fixed dialog geometry, so
    ''' the first Init starts from the same size as later rebuilds.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Double Buffering for smooth updates
        DoubleBuffered = True
        ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer makes the form draw its
        ' background and content in one buffered pass; UpdateStyles applies the new styles to the
        ' existing window handle.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.OptimizedDoubleBuffer, True)
        UpdateStyles()
        RestoreForm()
    End Sub

    ''' <summary>
    ''' Resets the window to a fixed 550 x 400, non-resizable, centred dialog. Init calls it on
    ''' every rebuild so CalculateSize always grows from the same starting size, and the column
    ''' width is recomputed afterwards from that width.
    ''' </summary>
    Protected Overridable Sub RestoreForm()
        Width = 550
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

        DefaultColumnWidth = GetDefaultColumnWidth()
    End Sub

#End Region
    ''' <summary>
    ''' Controls detached from pnlMain by the previous CreateMainPanel. They are kept alive until
    ''' the next rebuild disposes them, and QueryPopup checks this list to refuse popups on them.
    ''' </summary>
    Private _nextTimeDispose As List(Of Control) = New List(Of Control)()

    ''' <summary>
    ''' The setter also asks IOCService for the order code's current state. Assigning a new order
    ''' code therefore takes a new snapshot, which becomes the state Cancel restores.
    ''' </summary>
    Public Property Ordercode As IOrderCode
        Get
            Return _Ordercode
        End Get
        Set
            _Ordercode = Value
            _OrdercodeStateInit = _
                ServiceLocator _
                .Current _
                .GetInstance(Of IOCService)() _
                .GetState(_Ordercode)
        End Set
    End Property
#Region "#Neue Bilderseite"

    ''' <summary>
    ''' Consulted by InitGalleryButtonControl and InitGalleryPanelControl once per gallery option to
    ''' get its images.
    ''' </summary>
    Private _ImageCallback As ImageCallbackDelegate

    ''' <summary>
    ''' Supplies the gallery images for an option. Gallery controls need it in the "zalnero_3T"
    ''' host.
    ''' </summary>
    Public Delegate Function ImageCallbackDelegate(oco As IOrderCodeOption) As GalleryButton.GalleryItems

    ''' <summary>
    ''' When left Nothing, gallery editors get an empty item list and are sized from the
    ''' MissingImage resource, except in the one host assembly where the init methods throw.
    ''' </summary>
    Public Property ImageCallback As ImageCallbackDelegate
        Get
            Return _ImageCallback
        End Get
        Set(value As ImageCallbackDelegate)
            _ImageCallback = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Width minus the left margin on both sides and 4 pixels of slack; for example, with Width 550
    ''' and a cLeft of 8 this gives 550 - 16 - 4 = 530.
    ''' </summary>
    Protected Overridable Function GetDefaultColumnWidth() As Integer
        Return Width - 2 * CompatibilityConstants.cLeft - 4
    End Function

    ''' <summary>
    ''' Renders every shown option of one part as a panel below top. top and anzahl are ByRef so
    ''' CreateOrderCodePartsControls can carry them from part to part: panels stack without overlap
    ''' and get consecutive numbers in their names.
    ''' </summary>
    Protected Overridable Sub CreateOrderCodePartOptionsControl(part As IOrderCodePart,
                                                                ByRef top As Integer,
                                                                ByRef anzahl As Integer,
                                                                parent As Control,
                                                                Optional initialSelection As IOrderCodePart = Nothing,
                                                                Optional showAllOptions As Boolean = False)

        ' An option is kept if all options were requested, if it is accessible, or if it belongs
        ' to a checkbox group. The last case keeps grouped check boxes together even when one of
        ' them is not accessible.
        Dim grouped = part _
            .GetOptions _
            .Where(Function(opts) showAllOptions OrElse opts.AccessState = AccessState.OK OrElse Not String.IsNullOrWhiteSpace(opts.CheckboxGroupId))

        ' Checkboxen gruppieren
        Dim grouped2 = grouped.GroupBy(Function(opts) If(opts.CheckboxGroupId, opts.Key),
                  Function(opts) opts, Function(key, opts) New With {.Key = key, .Group = opts}).OrderBy(Function(g) g.Group.First().Index)


        Dim ui As IControlInfo

        For Each g In grouped2
            ' A single-option group gets its own panel and group box; its control type comes from
            ' the option's control info.
            If g.Group.Count = 1 Then
                Dim opt As IOrderCodeOption = g.Group.First
                ui = opt.GetUIControlInfo()
                ' Options without control info still appear, as a plain combo box whose title says
                ' the info is missing.
                If ui Is Nothing Then
                    ui = New CYSADEX.Core.UI.ControlInfo()
                    ui.Title = "ControlInfo nicht definiert."
                    ui.ControlType = "CB"
                End If
                ' List-box types and empty control types need a column definition; without one
                ' SelectNewControl would create nothing, so no panel is made at all.
                If (String.IsNullOrWhiteSpace(ui.ControlType) OrElse ui.ControlType = "LBI" OrElse ui.ControlType = "LB") _
                    AndAlso ui.Definition Is Nothing Then
                    Continue For
                End If

                Dim pnl As DoubleBufferedPanelATU = CreateNewControl(ui, opt, anzahl, top, parent)
                ' Inside a GroupControl the panel is indented by 2, and the first panel is pushed
                ' down 2 * 24 / 2 = 24 pixels to clear the group's caption.
                If TypeOf parent Is GroupControl Then
                    pnl.Left = 2
                    If anzahl = 0 Then
                        pnl.Top += CInt(2 * 24 / 2)
                    End If
                End If
                ' Only the first panel of the initial part is recorded, so focus lands on that
                ' part's top option.
                If part.Equals(initialSelection) AndAlso _initialSelection Is Nothing Then
                    _initialSelection = pnl
                End If

                ' The panel is shrunk to fit its group box, and top moves past it. For example, a
                ' group box ending at 92 in a panel at top 10 gives a height of 96 (outside a
                ' GroupControl), a panel bottom of 106, and the next panel at 106 + cTop.
                If pnl.Controls.Count > 0 Then
                    If TypeOf parent Is GroupControl Then
                        pnl.Height = pnl.Controls.Item(0).Bottom
                        top = pnl.Bottom + 4
                    Else
                        pnl.Height = pnl.Controls.Item(0).Bottom + 4
                        top = pnl.Bottom + CompatibilityConstants.cTop
                    End If
                    anzahl += 1
                Else
                    ' A panel whose editor produced no child control is discarded, and anzahl is
                    ' not advanced.
                    pnl.Dispose()
                End If
            Else
                ' Multi-option groups are only rendered when the first option is a check box;
                ' groups of any other type produce no panel.
                ui = g.Group.First.GetUIControlInfo()
                If ui.ControlType = "CHK" Then
                    ' All check boxes of the group go into one shared group box, stacked by
                    ' InitCheckBoxControl.
                    Dim pnl As DoubleBufferedPanelATU = CreateNewControl(g.Group, anzahl, top, parent)
                    If TypeOf parent Is GroupControl Then
                        pnl.Left = 2
                        If anzahl = 0 Then
                            pnl.Top += CInt(2 * 24 / 2)
                        End If
                    End If
                    If part.Equals(initialSelection) AndAlso _initialSelection Is Nothing Then
                        _initialSelection = pnl
                    End If

                    If pnl.Controls.Count > 0 Then
                        If TypeOf parent Is GroupControl Then
                            pnl.Height = pnl.Controls.Item(0).Bottom
                            top = pnl.Bottom + 4
                        Else
                            pnl.Height = pnl.Controls.Item(0).Bottom + 4
                            top = pnl.Bottom + CompatibilityConstants.cTop
                        End If
                        anzahl += 1
                    Else
                        pnl.Dispose()
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lays out every part in order inside pnlMain, starting at 0, then places the hidden message
    ''' panel just below the last option. The return value is the content height without the message
    ''' panel, which CalculateSize turns into the form height.
    ''' </summary>
    Protected Overridable Function CreateOrderCodePartsControls(partList As IEnumerable(Of IOrderCodePart),
                                                 Optional initialSelection As IOrderCodePart = Nothing,
                                                 Optional ShowAllOptions As Boolean = False) As Integer
        Dim controlsHeight As Integer = 0
        Dim anzahl As Integer = 0
        For Each part In partList
            CreateOrderCodePartOptionsControl(part, controlsHeight, anzahl, Me.pnlMain, initialSelection, ShowAllOptions)
        Next

        CreateMessagePanel(controlsHeight)

        Return controlsHeight
    End Function

    ''' <summary>
    ''' Creates pnlMain on first use and hides it, so a rebuild is not painted piece by piece; Init
    ''' shows it again at the end.
    ''' </summary>
    Protected Overridable Sub CreateMainPanel()
        If pnlMain Is Nothing Then
            pnlMain = New XtraScrollableControl()
            With pnlMain
                .Parent = Me
                .Dock = DockStyle.Fill
                .Name = "pnlMain"
            End With
        End If
        With pnlMain
            .Hide()
            ' Disposes the batch detached by the previous rebuild, then detaches the current
            ' controls without disposing them. Init can run from OnOrdercodeChanged while an event
            ' of one of these controls may still be executing, so their disposal is deferred to
            ' the following rebuild.
            _nextTimeDispose.ForEach(Sub(c As Control) c.Dispose())
            _nextTimeDispose.Clear()
            While .Controls.Count > 0
                Dim ctrl As Control = .Controls(0)
                .Controls.RemoveAt(0)
                _nextTimeDispose.Add(ctrl)
            End While
        End With
    End Sub

    ''' <summary>
    ''' Sizes the window so the client area holds the options, the button bar and a cTop gap. When
    ''' that exceeds the screen's working area, the height is clamped and the width grows by one
    ''' scrollbar so pnlMain's vertical scrollbar does not cover the options.
    ''' </summary>
    Protected Overridable Sub CalculateSize(orderCodeHeight As Integer, controlsHeight As Integer, standardButtonsHeight As Integer)

        ' Height minus DisplayRectangle.Height is the height of the border and caption. For
        ' example, with Height 400 and a client height of 361 that is 39, so content 500, buttons
        ' 46 and cTop 8 give 39 + 500 + 46 + 8 = 593.
        Height = Height - DisplayRectangle.Height + controlsHeight + standardButtonsHeight + CompatibilityConstants.cTop

        If Height > Screen.GetWorkingArea(Me).Height Then
            Height = Screen.GetWorkingArea(Me).Height
            Width = Width + SystemInformation.VerticalScrollBarWidth
        Else
            ' Resets the width in case a previous rebuild had widened it for the scrollbar.
            Width = 550
        End If
    End Sub

    ''' <summary>
    ''' Overridable hook between building the controls and sizing the form; here the height passes
    ''' through unchanged.
    ''' </summary>
    Protected Overridable Function SetControlPostions(controlsHeight As Integer) As Integer
        Return controlsHeight
    End Function

    ''' <summary>
    ''' Builds or rebuilds the whole dialog for the given parts. OnOrdercodeChanged also calls it,
    ''' with no initial selection and the stored ShowAllOptions value.
    ''' </summary>
    Public Sub Init(partList As IEnumerable(Of IOrderCodePart), Optional initialSelection As IOrderCodePart = Nothing, Optional ShowAllOptions As Boolean = False)
        _showAllOptions = ShowAllOptions
        _initPartList = partList
        _dictMapping.Clear()
        ' Unsubscribes the delegate from the last build so the AddHandler further down leaves
        ' exactly one subscription.
        If _ocEventHandler IsNot Nothing Then
            RemoveHandler _Ordercode.Changed, _ocEventHandler
        End If
        RestoreForm()
        CreateMainPanel()
        CreateStandardControls()
        ' A new OK and Cancel button pair is created on each call, so CancelButton and
        ' AcceptButton must be reassigned afterwards.
        pnlButtons = CreateStandardButtons(0)
        Dim controlsHeight As Integer = CreateOrderCodePartsControls(partList, initialSelection, ShowAllOptions)
        Me.CancelButton = pbtCancel
        Me.AcceptButton = pbtOK
        controlsHeight = SetControlPostions(controlsHeight)
        ' Sizing runs after all option panels exist, because it needs their total height and the
        ' button bar height.
        CalculateSize(grbOrdercode.Bottom, controlsHeight, pnlButtons.Height)
        ' The delegate is created once and reused, which lets the next Init remove it by
        ' reference.
        If _ocEventHandler Is Nothing Then
            _ocEventHandler = AddressOf OnOrdercodeChanged
        End If
        AddHandler _Ordercode.Changed, _ocEventHandler
        SetFormText(partList)
        ' pnlMain was hidden in CreateMainPanel; showing it only now makes the finished layout
        ' appear in one step.
        pnlMain.Show()
    End Sub

    ''' <summary>
    ''' Moves every option panel and group box at or below fromTop by adjustBy, grows the form by
    ''' the same amount and clamps it to the screen's working area. It is used to open or close
    ''' space for the message panel.
    ''' </summary>
    Protected Overridable Sub AdjustControlPosition(fromTop As Integer, adjustBy As Integer)
        For Each con In pnlMain.Controls
            If con.GetType Is GetType(DoubleBufferedPanel) Then
                Dim ctr As DoubleBufferedPanel = DirectCast(con, DoubleBufferedPanel)
                If ctr.Top >= fromTop Then
                    ctr.Top += adjustBy
                End If
            End If
            If con.GetType Is GetType(GroupControl) Then
                Dim ctr As GroupControl = DirectCast(con, GroupControl)
                ' The message group itself sits exactly at fromTop, so it is excluded by name to
                ' keep it in place while space opens or closes around it.
                If ctr.Top >= fromTop And Not ctr.Name.Equals(grbMessage.Name) Then
                    ctr.Top += adjustBy
                End If
            End If
        Next

        Me.Height += adjustBy
        If Me.Height > Screen.GetWorkingArea(Me).Height Then
            Me.Height = Screen.GetWorkingArea(Me).Height
        End If
    End Sub

    ''' <summary>
    ''' Removes the space taken by the message panel: its height plus the cTop gap.
    ''' </summary>
    Private Sub HideMessagePanel()
        If (grbMessage.Visible) Then
            AdjustControlPosition(grbMessage.Top, -grbMessage.Height - CompatibilityConstants.cTop)
            grbMessage.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows a warning in the in-form panel. Clearing _warningAsDialog keeps ShowWarningMessages on
    ''' the panel for the rest of the current change.
    ''' </summary>
    Private Sub ShowMessagePanel(message As String)
        _warningAsDialog = False
        lblMessage.Text = message
        ' Scrollbars are only added for messages longer than five lines; shorter ones fit in the
        ' panel as is.
        If lblMessage.Lines.Count > 5 Then
            lblMessage.ScrollBars = ScrollBars.Both
        End If
        ' Space is opened only when the panel was hidden, so repeated messages do not push the
        ' layout down again.
        If Not grbMessage.Visible Then
            AdjustControlPosition(grbMessage.Top, grbMessage.Height + CompatibilityConstants.cTop)
            grbMessage.Visible = True
        End If
    End Sub
#Region "#Create Controls Options/Signatures"

    ''' <summary>
    ''' Builds one panel and one group box for a whole checkbox group, titled after the first
    ''' option, and adds each option's editor into that same group box.
    ''' </summary>
    Protected Overridable Function CreateNewControl(opts As IEnumerable(Of IOrderCodeOption), anzahl As Integer, top As Integer, parent As Control) As DoubleBufferedPanelATU
        Dim pnl As DoubleBufferedPanelATU = CreatePanel(top, parent)
        Dim grp = CreateGrpOption(opts.First.Title, opts.First, pnl)
        For Each opt In opts
            Dim ci = opt.GetUIControlInfo
            SelectNewControl(pnl, opt, anzahl, ci, grp)
        Next
        Return pnl

    End Function

    ''' <summary>
    ''' Builds one panel, one group box and the editor for a single option.
    ''' </summary>
    Protected Overridable Function CreateNewControl(con As IControlInfo, opt As IOrderCodeOption, anzahl As Integer, top As Integer, parent As Control) As DoubleBufferedPanelATU
        Dim pnl As DoubleBufferedPanelATU = CreatePanel(top, parent)
        Dim grp = CreateGrpOption(con.Title, opt, pnl)
        SelectNewControl(pnl, opt, anzahl, con, grp)
        Return pnl
    End Function
    ''' <summary>
    ''' Creates the editor that matches the control type inside the group box, disables it when the
    ''' option is locked, and records it in _dictMapping.
    ''' </summary>
    Private Sub SelectNewControl(pnl As DoubleBufferedPanelATU, opt As IOrderCodeOption, anzahl As Integer, con As IControlInfo, grpBox As GroupControl)
        Dim ctr As Control = Nothing

        ' Numbers the panel after the count of panels already built, e.g. anzahl 0 gives
        ' "pnlOptions-1".
        pnl.Name = pnl.Name & "-" & (anzahl + 1).ToString()

        ' An unrecognised control type leaves ctr as Nothing, so the option gets no editor and no
        ' mapping entry, and the caller then disposes the empty panel.
        Select Case con.ControlType
            Case "RB"
                ctr = InitRadioButtonControls(grpBox, opt)
            Case "CHK"
                ctr = InitCheckBoxControl(grpBox, opt)
            Case "CB"
                ctr = InitComboBoxTextControl(grpBox, opt)
            Case "CBX"
                ctr = InitComboBoxEditableControl(grpBox, opt)
            Case "CBI"
                ctr = InitComboBoxInfoControl(grpBox, opt)
            Case "RCP"
                ctr = InitRALColorPickerControl(grpBox, opt)
            Case "GAB"
                ctr = InitGalleryButtonControl(grpBox, opt)
            Case "GAL", "GAP"
                ctr = InitGalleryPanelControl(grpBox, opt)
            Case "DC"
                ctr = InitDictionaryComboControl(grpBox, opt)
            Case "FTC"
                ctr = InitFreeTextControl(grpBox, opt)
            Case "LBI"
                ' List boxes take their columns from the control info definition, so without one
                ' no grid is created.
                If opt.GetUIControlInfo.Definition IsNot Nothing Then
                    ctr = InitListBoxInfoControl(grpBox, opt)
                End If
            Case "LB"
                If opt.GetUIControlInfo.Definition IsNot Nothing Then
                    ctr = InitListBoxControl(grpBox, opt)
                End If
            Case "NCS"
                ctr = InitNCSColorPickerControl(grpBox, opt)
        End Select

        If ctr IsNot Nothing AndAlso opt.LockUi Then
            ctr.Enabled = False
        End If
        If ctr IsNot Nothing Then
            ' The key has the same "partKey.optionKey" form GetKey builds from change events; this
            ' is what lets OnOrdercodeChanged find the editor again.
            _dictMapping.Add(opt.Parent.Key & "." & opt.Key, ctr)
        End If
    End Sub

    ''' <summary>
    ''' Recreates the order-code header area. Its old children are disposed straight away, unlike
    ''' pnlMain's children, and new order-code group and label controls are built.
    ''' </summary>
    Protected Sub CreateStandardControls()
        Dim mainWidth As Integer = 0
        Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If pnlOrderCode Is Nothing Then
            pnlOrderCode = New Panel()
            With pnlOrderCode
                .Parent = Me
                .Dock = DockStyle.Top
                .Padding = New Padding(CompatibilityConstants.cTop)
                .Width = .Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft - mainWidth
            End With
        End If

        ' Removing index 0 until empty avoids changing the collection while looping over it.
        While pnlOrderCode.Controls.Count > 0
            Dim ctr = pnlOrderCode.Controls.Item(0)
            pnlOrderCode.Controls.RemoveAt(0)
            ctr.Dispose()
        End While

        ' grbOrdercode and lblOrdercode are built here but not placed in pnlOrderCode, which stays
        ' cTop high. Init still passes grbOrdercode.Bottom to CalculateSize, and
        ' OnOrdercodeChanged refreshes lblOrdercode's text.
        grbOrdercode = New GroupControl()
        With grbOrdercode
            .Dock = DockStyle.Fill
            .Text = ts.Translate("Order code")
            .Padding = New Padding(CompatibilityConstants.cTop)
            .Name = "grbOrdercode"
        End With

        grbOrdercode.Visible = False
        lblOrdercode = New LabelControl()
        With lblOrdercode
            .Dock = DockStyle.Top
            .Text = _Ordercode.CurrentPresentation
            .BorderStyle = BorderStyles.NoBorder
            .AutoSize = True
            .Name = "lblOrdercode"
        End With

        pnlOrderCode.Height = CompatibilityConstants.cTop
    End Sub


    ''' <summary>
    ''' Creates the bottom button bar once and places a new Cancel button at its right edge, with a
    ''' new OK button to its left, each 90 x 30. Both keep their place when the form is resized.
    ''' </summary>
    Protected Function CreateStandardButtons(top As Integer) As Panel
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If pnlButtons Is Nothing Then
            pnlButtons = New Panel()
            With pnlButtons
                .Parent = Me
                .Dock = DockStyle.Bottom
                .Padding = New Padding(CompatibilityConstants.cTop)
                .Width = .Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft
            End With
        End If

        pbtCancel = New SimpleButton()
        With pbtCancel
            ' CausesValidation is off so clicking either button does not validate the focused
            ' editor on focus change; pbtOK_Click calls Validate itself.
            .CausesValidation = False
            .Parent = pnlButtons
            .Width = 90
            .Left = .Parent.DisplayRectangle.Right - .Width - CompatibilityConstants.cLeft
            .Top = CompatibilityConstants.cTop
            .Height = 30
            .Text = ts.Translate("Cancel")
            .Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
            .Name = "pbtCancel"
        End With

        pbtOK = New SimpleButton()
        With pbtOK
            .CausesValidation = False
            .Parent = pnlButtons
            .Width = 90
            .Left = pbtCancel.Left - CompatibilityConstants.cLeft - .Width
            .Top = pbtCancel.Top
            .Height = 30
            .Text = ts.Translate("OK")
            .Name = "pbtOK"
            .Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        End With
        ' Bar height is the button height plus cTop padding above and below.
        pnlButtons.Height = pbtCancel.Height + 2 * CompatibilityConstants.cTop

        AddHandler pbtOK.Click, AddressOf Me.pbtOK_Click
        AddHandler pbtCancel.Click, AddressOf Me.pbtCancel_Click
        Return pnlButtons
    End Function

    ''' <summary>
    ''' Builds the hidden warning panel at the given top, below all option panels. The panel holds a
    ''' read-only multiline text box and a warning icon docked left; ShowMessagePanel makes it
    ''' visible and opens space for it.
    ''' </summary>
    Protected Sub CreateMessagePanel(top As Integer)
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        grbMessage = New GroupControl()
        With grbMessage
            .Parent = pnlMain
            .Top = top
            .Left = CompatibilityConstants.cLeft
            .Text = ts.Translate("Messages")
            .Width = .Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft
            .Padding = New Padding(CompatibilityConstants.cTop)
            .Name = "grbMessage"
            .Visible = False
            .Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        End With
        ' A borderless, read-only, multiline TextBox in the group's colour acts as a label but can
        ' scroll; ShowMessagePanel counts its Lines.
        lblMessage = New TextBox()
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

        Dim pb As New PictureBox()
        With pb
            .Parent = grbMessage
            .Dock = DockStyle.Left
            .Image = My.Resources.Resources.Warning
        End With
    End Sub

    ''' <summary>
    ''' Creates an option panel at the given top that spans the parent's client width minus 2
    ''' pixels. DefaultColumnWidth is read but then replaced by this parent-based width.
    ''' </summary>
    Protected Function CreatePanel(top As Integer, parent As Control) As DoubleBufferedPanelATU
        Dim pnl As DoubleBufferedPanelATU = New DoubleBufferedPanelATU()
        Dim w As Integer = DefaultColumnWidth
        w = parent.DisplayRectangle.Width - 2

        With pnl
            .Parent = parent
            .Top = top
            .Left = 0
            .Width = w
            .Name = "pnlOptions"
            .Padding = New Padding(0)
            .Margin = New Padding(0)
        End With
        Return pnl
    End Function

    ''' <summary>
    ''' Creates the captioned group box inside an option panel, titled with the translated option
    ''' title. Its Tag holds the option, which RadioGroup_SelectedIndexChanged and
    ''' UpdateRadioButtons read back, and the height of 60 is only a start value that each Init
    ''' method replaces.
    ''' </summary>
    Private Function CreateGrpOption(titel As String, opt As IOrderCodeOption, pnl As DoubleBufferedPanelATU) As GroupControl
        Dim grb As New GroupControl()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        With grb
            .Parent = pnl
            .Top = 0
            .Left = CompatibilityConstants.cLeft
            .Height = 60
            .Width = .Parent.DisplayRectangle.Width - 2 * CompatibilityConstants.cLeft
            .Text = ts.Translate(opt.Title)
            .Tag = opt
            .Name = "grbOptions"
            .Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        End With
        Return grb
    End Function

    ''' <summary>
    ''' Adds one check box below any controls already in the group box and grows the group to fit,
    ''' so members of a checkbox group stack in the same box.
    ''' </summary>
    Protected Function InitCheckBoxControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim ckb As New CheckEdit
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The first check box starts at 4 * cTop to clear the caption; later ones start at the
        ' lowest bottom of the existing children.
        Dim t As Integer = If(grbParent.Controls.Count <> 0,
                grbParent.Controls.OfType(Of Control).Max(Function(c) c.Bottom),
                CompatibilityConstants.cTop * 4)

        With ckb
            .Parent = grbParent
            .Top = t
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Parent.Height = .Bottom + CompatibilityConstants.cTop
            .Name = "chkOptions"
            .Tag = opt

            ' Checked means the option currently has a non-empty presentation; OnCheckStateChanged
            ' then switches it between its signatures.
            .Checked = (opt.CurrentPresentation <> "")
            .Enabled = (opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK)
            ' When the first signature has an empty presentation, it is taken as the "off" state,
            ' so the label shows the last signature's title with its presentation in brackets;
            ' otherwise the first signature's title is used.
            If opt.GetSignatures().Item(0).Presentation = "" Then
                .Text = ts.Translate(opt.GetSignatures().Item(opt.GetSignatures.Count - 1).Title) & " (" & ts.Translate(opt.GetSignatures().Item(opt.GetSignatures.Count - 1).Presentation) & ")"
            Else
                .Text = ts.Translate(opt.GetSignatures().Item(0).Title)
            End If
            ' A current signature marked Forbidden locks the box even when the option itself is
            ' accessible.
            If opt.CurrentSignature.State = AccessStateSignature.Forbidden Then
                .Enabled = False
            End If
            ' The box is as wide as its measured text, rounded up, plus 22 pixels.
            .Width = GenericExtensions.GetCeiling(Of Single)(ControlExtensions.MeasureString(ckb).Width) + 22
        End With

        ' Hooked only after Checked is set, so the initial state does not trigger SetCurrent.
        AddHandler ckb.CheckStateChanged, AddressOf Me.OnCheckStateChanged
        Return ckb
    End Function

#Region "QueryPopup Handler (Mantis 3084)"
    ''' <summary>
    ''' Handles the QueryPopup event (Mantis 3084)
    ''' </summary>
    Private Sub QueryPopup(sender As Object, args As CancelEventArgs)
        ' Cancels the popup of a control that is no longer live: its parent is disposed, or the
        ' control, its panel or its grandparent is waiting in _nextTimeDispose after a rebuild.
        ' For such a cancelled popup, the same option's live editor is looked up in _dictMapping
        ' and, if it is of the same type, its popup is opened instead.
        Dim ctr As Control = DirectCast(sender, Control)
        args.Cancel = ctr.Parent.IsDisposed OrElse _nextTimeDispose.Contains(ctr) OrElse _nextTimeDispose.Contains(ctr.Parent) OrElse _nextTimeDispose.Contains(ctr.Parent.Parent)

        If args.Cancel Then
            Dim ctrl As Control = Nothing
            If ctr.GetType Is GetType(EditableNumberCombo) Then
                Dim cmb As EditableNumberCombo = DirectCast(ctr, EditableNumberCombo)
                Dim mapped As Boolean = _dictMapping.TryGetValue(cmb.OCOption.Parent.Key & "." & cmb.OCOption.Key, ctrl)
                If mapped AndAlso cmb.GetType Is ctrl.GetType Then
                    cmb = DirectCast(ctrl, EditableNumberCombo)
                    cmb.ShowPopup()
                End If
            ElseIf ctr.GetType Is GetType(LookUpEdit) Then
                Dim opts As IOrderCodeOption = DirectCast(DirectCast(ctr, LookUpEdit).Tag, IOrderCodeOption)
                Dim mapped As Boolean = _dictMapping.TryGetValue(opts.Parent.Key & "." & opts.Key, ctrl)
                If mapped AndAlso DirectCast(ctr, LookUpEdit).GetType Is ctrl.GetType Then
                    DirectCast(ctrl, LookUpEdit).ShowPopup()
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds a pick-only lookup combo listing the option's accessible signatures. It fills the
    ''' group's width minus the margins, and the group grows to fit it.
    ''' </summary>
    Protected Function InitComboBoxTextControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New LookUpEdit

        With cmb
            .Parent = grbParent
            .Parent.Padding = New Padding(CompatibilityConstants.cLeft)
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .BringToFront()
            .Width = (grbParent.Width - 2 * CompatibilityConstants.cLeft)
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Parent.Height = .Bottom + CompatibilityConstants.cTop

            .Name = "cmbOptions"
            ' DisableTextEditor lets the user only choose from the list, so EditValue is always
            ' one of the listed signatures.
            .Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .Properties.DropDownRows = 20
            .Properties.ShowHeader = False
            .Tag = opt

            AddHandler .QueryPopUp, AddressOf Me.QueryPopup

        End With

        ' Items and EditValue are set before EditValueChanged is hooked, so filling the list does
        ' not call SetCurrent.
        CreateCmbBoxEditItems(cmb, opt)


        AddHandler cmb.EditValueChanged, AddressOf Me.cmbOptions_SelectedIndexChanged
        Return cmb
    End Function

    ''' <summary>
    ''' Builds a lookup combo with a read-only rich-text box below it that shows the chosen
    ''' signature's description. The combo's Tag holds the rich-text box and the box's Tag holds the
    ''' option; cmbInfo_SelectedIndexChanged and UpdateControl follow that chain.
    ''' </summary>
    Protected Function InitComboBoxInfoControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New LookUpEdit
        Dim rtb As New RichEditControl

        With cmb
            .Parent = grbParent
            .Parent.Padding = New Padding(CompatibilityConstants.cLeft)

            .Dock = DockStyle.Top
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .BringToFront()
            .Width = (grbParent.Width - 2 * CompatibilityConstants.cLeft)
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft

            .Name = "cmbOptions"
            .Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .Properties.DropDownRows = 20
            .Properties.ShowHeader = False
            .Tag = rtb
        End With

        With rtb
            .Parent = grbParent
            .Dock = DockStyle.Bottom
            .BringToFront()
            .Width = grbParent.Width - 2 * CompatibilityConstants.cLeft
            .Height = DefaultInfoBoxHeight
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Name = "cmbInfo"
            .ActiveViewType = RichEditViewType.Simple
            .ActiveView.BackColor = .Parent.BackColor
            .Options.HorizontalRuler.ShowLeftIndent = False
            .Options.HorizontalRuler.ShowRightIndent = False
            .Options.HorizontalRuler.ShowTabs = False
            .Options.HorizontalRuler.Visibility = RichEditRulerVisibility.Hidden
            .Options.VerticalRuler.Visibility = RichEditRulerVisibility.Hidden
            .Options.Behavior.ShowPopupMenu = DocumentCapability.Disabled
            .ReadOnly = True
            .Tag = opt
        End With
        ' Fixed group height: 200 for the info box plus 60 for the combo and caption.
        grbParent.Height = DefaultInfoBoxHeight + 60
        CreateCmbBoxEditItems(cmb, opt)
        ' Called once by hand to show the current signature's description. This also calls
        ' SetCurrent with the signature already selected.
        cmbInfo_SelectedIndexChanged(cmb, Nothing)
        AddHandler cmb.EditValueChanged, AddressOf Me.cmbInfo_SelectedIndexChanged
        Return cmb
    End Function

    ''' <summary>
    ''' Builds an editable number combo at half the group's width. Typed values that match no
    ''' signature are turned into a dynamic signature by cbxOptions_ValueChanged.
    ''' </summary>
    Protected Function InitComboBoxEditableControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New EditableNumberCombo

        With cmb
            .Parent = grbParent
            .Parent.Padding = New Padding(CompatibilityConstants.cLeft)
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .BringToFront()
            .Width = CInt((grbParent.Width) / 2)
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Parent.Height = .Bottom + CompatibilityConstants.cTop
            .Name = "cmbOptions"
            .Properties.TextEditStyle = TextEditStyles.Standard
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .Properties.DropDownRows = 20
            ' OCOption must be assigned before Initialize, which fills the editor from that
            ' option.
            .OCOption = opt

            AddHandler .QueryPopUp, AddressOf Me.QueryPopup

            .Initialize()
        End With
        AddHandler cmb.ValueChanged, AddressOf Me.cbxOptions_ValueChanged
        Return cmb

    End Function

    ''' <summary>
    ''' Builds a free-text editor at half the group's width; ftcOptions_ValueChanged maps its text
    ''' to a signature.
    ''' </summary>
    Protected Function InitFreeTextControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New FreeTextControl

        With cmb
            .Parent = grbParent
            .Parent.Padding = New Padding(CompatibilityConstants.cLeft)
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .BringToFront()
            .Width = CInt(grbParent.Width / 2)
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Parent.Height = .Bottom + CompatibilityConstants.cTop
            .Name = "FreeTextControl"
            .Properties.LookAndFeel.UseDefaultLookAndFeel = True
            .Properties.LookAndFeel.UseWindowsXPTheme = False
            .OCOption = opt

            .Initialize()
        End With

        AddHandler cmb.ValueChanged, AddressOf Me.ftcOptions_ValueChanged
        Return cmb
    End Function

    ''' <summary>
    ''' Builds a RAL color picker 80 pixels high across the group. The group height of 180 is
    ''' provisional and is replaced by the picker's bottom plus cTop.
    ''' </summary>
    Protected Function InitRALColorPickerControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New RALColorPicker

        With cmb
            grbParent.Height = 180
            .Parent = grbParent
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .BringToFront()
            .Width = (grbParent.Width - 2 * CompatibilityConstants.cLeft)
            .Height = 80
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Parent.Height = .Bottom + CompatibilityConstants.cTop

            .Name = "cmbOptions"
            .OCOption = opt
            .InitColors()
        End With
        AddHandler cmb.ColorChanged, AddressOf Me.rcp_ColorChanged
        Return cmb
    End Function

    ''' <summary>
    ''' Builds an NCS color picker 40 pixels high; the group height of 45 is replaced by the
    ''' picker's bottom plus cTop.
    ''' </summary>
    Private Function InitNCSColorPickerControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New NCSColorPicker

        With cmb
            grbParent.Height = 45
            .Parent = grbParent
            .Dock = DockStyle.Left
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .BringToFront()
            .Width = (grbParent.Width - 2 * CompatibilityConstants.cLeft)
            .Height = 40
            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Parent.Height = .Bottom + CompatibilityConstants.cTop

            .Name = "cmbOptions"
            .OCOption = opt
            .InitColors()
        End With
        AddHandler cmb.ColorChanged, AddressOf Me.ncs_ColorChanged
        Return cmb
    End Function

    ''' <summary>
    ''' Builds a gallery button sized from the first image. Without an ImageCallback, only the host
    ''' assembly with the checked name throws; all other hosts get an empty gallery sized from
    ''' MissingImage.
    ''' </summary>
    Protected Function InitGalleryButtonControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New GalleryButton

        Dim images As GalleryButton.GalleryItems
        If ImageCallback IsNot Nothing Then
            images = ImageCallback.Invoke(opt)
        Else
            ' Without an ImageCallback, only the host assembly named "zalnero_3T" throws. Other
            ' hosts get an empty gallery sized from MissingImage.
            If Assembly.GetEntryAssembly().GetName().Name.Equals("zalnero_3T") Then
                Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
            End If
            images = New GalleryButton.GalleryItems()
        End If

        With cmb
            grbParent.Height = 180
            .Parent = grbParent
            .BringToFront()
            ' The button is 32 pixels wider and 40 pixels taller than the first image, or than
            ' MissingImage when there are no images.
            If images.Count = 0 Then
                .Width = My.Resources.Resources.MissingImage.Width + 32
                .Height = My.Resources.Resources.MissingImage.Height + 40
            Else
                .Width = images.First.Image.Width + 32
                .Height = images.First.Image.Height + 40
            End If

            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Parent.Height = .Bottom + CompatibilityConstants.cTop
            .Dock = DockStyle.Left
            .Name = "cmbOptions"
            .Init(images, opt)

        End With

        AddHandler cmb.SelectedItemChanged, AddressOf Me.gal_SelectedItemChanged

        Return cmb
    End Function

    ''' <summary>
    ''' Builds a gallery panel whose button size comes from the first image plus 28 by 40, or from
    ''' MissingImage plus 32 by 40. It uses the same ImageCallback rule as InitGalleryButtonControl.
    ''' </summary>
    Protected Function InitGalleryPanelControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cmb As New GalleryPanel

        Dim images As GalleryButton.GalleryItems
        If ImageCallback IsNot Nothing Then
            images = ImageCallback.Invoke(opt)
        Else
            If Assembly.GetEntryAssembly().GetName().Name.Equals("zalnero_3T") Then
                Throw New ApplicationException("Um GalleryButtons zu verwenden, muss ein ImageCallback angegeben sein, der die benötigten Bilder liefert.")
            End If
            images = New GalleryButton.GalleryItems()
        End If

        With cmb
            grbParent.Height = 180
            .Parent = grbParent
            .BringToFront()
            If images.Count = 0 Then
                .ButtonSize = New Size(My.Resources.Resources.MissingImage.Width + 32, My.Resources.Resources.MissingImage.Height + 40)
            Else
                .ButtonSize = New Size(images.First.Image.Width + 28, images.First.Image.Height + 40)
            End If

            .Top = .Parent.DisplayRectangle.Top
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Dock = DockStyle.Top
            .Name = "cmbOptions"
            .Init(images, opt)
            ' The group height is read after Init so it includes whatever size Init gives the
            ' panel.
            .Parent.Height = .Bottom + CompatibilityConstants.cTop
        End With

        AddHandler cmb.SelectedItemChanged, AddressOf Me.gap_SelectedItemChanged

        Return cmb
    End Function

    ''' <summary>
    ''' Builds a dictionary combo docked at the top of the group; the combo loads its own content
    ''' from the option in Init.
    ''' </summary>
    Protected Function InitDictionaryComboControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim cd As New DictionaryCombo

        With cd
            .Parent = grbParent
            .Parent.Padding = New Padding(CompatibilityConstants.cTop)
            .BringToFront()
            .Dock = DockStyle.Top
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .Parent.Height = .Bottom + CompatibilityConstants.cTop
            .Name = "cmbDictionary"
            .Init(opt)
        End With

        AddHandler cd.ValueChanged, AddressOf Me.cd_valueChanged

        Return cd
    End Function

    ''' <summary>
    ''' Builds the grid through InitListBoxControl and adds a read-only rich-text box below it for
    ''' the focused row's description.
    ''' </summary>
    Protected Function InitListBoxInfoControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim grd As GridControl
        grd = DirectCast(InitListBoxControl(grbParent, opt), GridControl)
        Dim richtxt As New RichEditControl()
        ' Replacing the grid's Tag with the rich-text box, which carries the option in its own
        ' Tag, is how grdView_FocusedRowChanged and UpdatListBox detect the info variant.
        grd.Tag = richtxt

        'rtb
        With richtxt
            .Parent = grbParent
            .Dock = DockStyle.Bottom

            .BringToFront()
            .Width = grbParent.Width - 2 * CompatibilityConstants.cLeft

            .Height = DefaultInfoBoxHeight
            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft

            .Name = "cmbInfo"
            .ActiveViewType = RichEditViewType.Simple
            .ActiveView.BackColor = .Parent.BackColor
            .Options.HorizontalRuler.ShowLeftIndent = False
            .Options.HorizontalRuler.ShowRightIndent = False
            .Options.HorizontalRuler.ShowTabs = False
            .Options.HorizontalRuler.Visibility = RichEditRulerVisibility.Hidden

            .Options.VerticalRuler.Visibility = RichEditRulerVisibility.Hidden
            .Options.Behavior.ShowPopupMenu = DocumentCapability.Disabled
            .ReadOnly = True
            .Tag = opt
        End With


        ' Total group height: 200 for the grid, 200 for the info box and 40 for the caption and
        ' margins.
        grbParent.Height = DefaultInfoBoxHeight + DefaultListBoxHeight + 40

        ' Run again now that the Tag chain points to the rich-text box, so the description of the
        ' current row appears right away.
        grdView_FocusedRowChanged(grd.MainView, Nothing)

        Return grd
    End Function

    ''' <summary>
    ''' Builds a read-only, single-row-select grid whose unbound string columns come from the
    ''' option's column definitions; grdView_CustomUnboundColumnData fills their cells.
    ''' </summary>
    Protected Function InitListBoxControl(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim grd As New GridControl
        Dim grdVw As New GridView(grd)
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        'GridView
        With grdVw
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

            Dim column As GridColumn

            ' Each column is named after its definition title, shows the translated title and
            ' keeps the definition in Tag so the cell handler can read its ValueIndex.
            If opt.GetUIControlInfo.Definition IsNot Nothing Then
                For Each coldef As ControlInfoColumnDefinition In opt.GetUIControlInfo.Definition.ControlInfoListBox.ControlInfoColumnSetList.ControlInfoColumnDefinition
                    column = .Columns.AddVisible(coldef.Title, ts.Translate(coldef.Title))
                    column.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                    column.Tag = coldef
                    column.UnboundType = UnboundColumnType.String
                Next
            End If
        End With

        grdVw.OptionsView.ColumnAutoWidth = True
        grdVw.BestFitColumns()
        With grd
            .Parent = grbParent
            .Parent.Padding = New Padding(CompatibilityConstants.cLeft)
            .Dock = DockStyle.Top
            .Enabled = opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK
            .BringToFront()
            .Width = grbParent.Width - 2 * CompatibilityConstants.cLeft
            .Height = DefaultListBoxHeight
            .Top = .Parent.DisplayRectangle.Top

            .Left = .Parent.DisplayRectangle.Left + CompatibilityConstants.cLeft
            .Name = "grdOptions"
            .MainView = grdVw
            .Tag = opt
        End With

        ' Group height for a plain list: 200 for the grid plus 40; InitListBoxInfoControl raises
        ' it afterwards.
        grbParent.Height = DefaultInfoBoxHeight + 40
        AddHandler grdVw.CustomUnboundColumnData, AddressOf Me.grdView_CustomUnboundColumnData
        ' Rows are loaded and the current row focused before FocusedRowChanged is hooked; the
        ' explicit call then applies the focused signature once.
        CreateListBoxItems(grd, opt)
        grdView_FocusedRowChanged(grdVw, Nothing)
        AddHandler grdVw.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged

        Return grd
    End Function


    ''' <summary>
    ''' Fills a cell from the row signature's Title split on ';' or '|'. The column's ValueIndex
    ''' chooses the piece when it is in range, otherwise the column's visible position does. For
    ''' example, "A;B|C" splits into A, B, C: a column at position 1 with ValueIndex 2 shows "C",
    ''' and with ValueIndex 5 it shows "B".
    ''' </summary>
    Private Sub grdView_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs)
        Dim grdVw As GridView = DirectCast(sender, GridView)
        Dim sig As ISignature = DirectCast(e.Row, ISignature)

        If sig IsNot Nothing Then
            Dim titelarray As String() = sig.Title.Split(New Char() {";"c, "|"c})
            Dim signatureDefintion As ControlInfoColumnDefinition = Nothing

            If e.Column.Tag IsNot Nothing Then
                signatureDefintion = CType(e.Column.Tag, ControlInfoColumnDefinition)
            End If

            ' No value is set when the title has fewer pieces than the column's position, so the
            ' cell stays empty.
            If titelarray.Length > e.Column.VisibleIndex Then
                If signatureDefintion IsNot Nothing AndAlso signatureDefintion.ValueIndex < titelarray.Length Then
                    e.Value = titelarray(signatureDefintion.ValueIndex)
                Else
                    e.Value = titelarray(e.Column.VisibleIndex)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes the focused row's signature the option's current one and, for the info variant, shows
    ''' its translated description.
    ''' </summary>
    Private Sub grdView_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs)
        ' Clearing the flag routes any warning raised by this selection to the in-form panel
        ' instead of a modal dialog. It also runs during Init, because the init methods call this
        ' handler directly.
        _warningAsDialog = False

        Dim grdVw As GridView = DirectCast(sender, GridView)
        Dim rtb As RichEditControl = TryCast(grdVw.GridControl.Tag, RichEditControl)
        Dim opt As IOrderCodeOption = Nothing

        ' A plain list keeps the option in the grid's Tag; the info variant keeps it in the Tag of
        ' the rich-text box.
        If rtb Is Nothing Then
            opt = DirectCast(grdVw.GridControl.Tag, IOrderCodeOption)
        Else
            opt = DirectCast(rtb.Tag, IOrderCodeOption)
        End If

        ' GetFocusedRow returns Nothing when no row is focused, for example when the current
        ' signature was not among the listed ones, and then nothing changes.
        Dim sig As ISignature = CType(grdVw.GetFocusedRow(), ISignature)

        If sig IsNot Nothing Then
            opt.SetCurrent(sig)
            If rtb IsNot Nothing Then
                Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Dim test = ts.Translate(sig.Description)
                ' Neu: alle Semikola durch <br> ersetzen, so breitert sich das Infofenster nicht
                Dim tstHelp As String = String.Join(";<br>", test.Split(";"c))

                rtb.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", tstHelp)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Loads only the accessible signatures into the grid, each wrapped in a SignatureLang with the
    ''' translator, then focuses and scrolls to the current one.
    ''' </summary>
    Private Sub CreateListBoxItems(grdBox As GridControl, opt As IOrderCodeOption)
        Dim oldsig As ISignature = opt.CurrentSignature
        Dim siglist As ISignatureSet = opt.GetSignatures()

        Dim tmp As IEnumerable(Of ISignature) = From signature In siglist Where signature.State = AccessStateSignature.OK Select signature

        Dim newsiglist = tmp.ToList()
        Dim options As List(Of ISignature)
        Dim ts As ITranslatingService
        Dim curindex As Integer
        grdBox.BeginUpdate()
        Try
            options = New List(Of ISignature)()
            ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            curindex = -1
            For Each sig In newsiglist
                Dim sig_desc As ISignature = New SignatureLang(sig, AddressOf ts.Translate)
                If sig.Equals(oldsig) Then
                    oldsig = sig_desc
                    ' curindex stays -1 when the current signature is not accessible, which leaves
                    ' no row focused.
                    curindex = newsiglist.IndexOf(sig)
                End If
                options.Add(sig_desc)
            Next

            grdBox.DataSource = options

            Dim grv As GridView = DirectCast(grdBox.MainView, GridView)

            grv.FocusedRowHandle = curindex
            grv.MakeRowVisible(grv.FocusedRowHandle)
            ' Keeps the focused row roughly in the middle of a nine-row window. With 30 rows:
            ' focus 5 gives top 0, focus 12 gives top 8, focus 25 gives top 21.
            grv.TopRowIndex = If(grv.FocusedRowHandle > 8, If((grv.RowCount - grv.FocusedRowHandle) < 9, grv.RowCount - 9, grv.FocusedRowHandle - 4), 0)
        Finally
            ' EndUpdate is in Finally so a failing signature lookup cannot leave the grid frozen.
            grdBox.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Fills a lookup combo with the accessible signatures, each wrapped in SignatureLang, and
    ''' selects the current one. The list shows at most 10 rows: 3 options show 3 rows and 15 show
    ''' 10.
    ''' </summary>
    Private Sub CreateCmbBoxEditItems(cmbBox As LookUpEdit, opt As IOrderCodeOption)
        Dim oldsig As ISignature = opt.CurrentSignature
        Dim siglist As ISignatureSet = opt.GetSignatures()

        Dim tmp = From signature In siglist Where signature.State = AccessStateSignature.OK Select signature

        Dim newsiglist = tmp.ToList()
        Dim options As New List(Of ISignature)
        Dim newsig As ISignature
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        For Each sig In newsiglist
            newsig = New SignatureLang(sig, AddressOf ts.Translate)
            ' The current signature is swapped for its wrapper so EditValue is the same object
            ' held in DataSource. When the current signature is not accessible, EditValue keeps
            ' the unwrapped signature.
            If sig.Equals(oldsig) Then
                oldsig = newsig
            End If
            options.Add(newsig)
        Next
        With cmbBox
            .Properties.DataSource = options
            .Properties.DisplayMember = "Title"
            .Properties.Columns.Clear()
            .Properties.Columns.Add(New LookUpColumnInfo("Title"))
            .EditValue = oldsig
            .Properties.DropDownRows = {10, options.Count}.Min
            .Properties.PopupSizeable = False
            .Properties.ShowFooter = False
        End With

    End Sub


    ''' <summary>
    ''' Builds a radio group with one item per signature, filtered and enabled by state, inside the
    ''' given group box. It returns the group box rather than the RadioGroup, so _dictMapping and
    ''' UpdateControl see a GroupControl.
    ''' </summary>
    Protected Function InitRadioButtonControls(grbParent As Control, opt As IOrderCodeOption) As Control
        Dim optsig As ISignature
        Dim rbt As New RadioGroup()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        rbt.Properties.Items.BeginUpdate()

        For I As Integer = 1 To opt.GetSignatures.Count
            optsig = opt.GetSignatures().Item(I - 1)

            Dim rbti As New RadioGroupItem
            With rbti
                .Description = GetDescription(ts, optsig)
                ' Whichever signature has the current key becomes the selected value.
                If optsig.SignaturKey = opt.CurrentSignature.SignaturKey Then
                    rbt.EditValue = optsig
                    grbParent.Tag = opt
                    rbt.Tag = opt
                End If
                .Value = optsig
                ' OK items are enabled and Forbidden items are listed but disabled; other states
                ' keep the item's default.
                Select Case optsig.State
                    Case AccessStateSignature.OK
                        .Enabled = True
                    Case AccessStateSignature.Forbidden
                        .Enabled = False
                End Select

                ' ForbiddenByAppconfig signatures are left out entirely unless all options were
                ' requested, in which case they appear disabled.
                Select Case optsig.State
                    ' Für ForbiddenByAnlage
                    Case AccessStateSignature.ForbiddenByAppconfig
                        If _showAllOptions Then
                            .Enabled = False
                            rbt.Properties.Items.Add(rbti)
                        End If
                    Case Else
                        rbt.Properties.Items.Add(rbti)
                End Select
            End With

        Next
        With rbt
            .BorderStyle = BorderStyles.NoBorder
            .BackColor = Color.Transparent
            .Enabled = (opt.AccessState = AccessState.OK AndAlso opt.Parent.AccessState = AccessState.OK)
            .Parent = grbParent
            ' Sets the group's client height to 24 pixels per item. For example, a group 60 high
            ' with a 40-high client area and 3 items becomes 60 - (40 - 72) = 92.
            .Parent.Height -= .Parent.DisplayRectangle.Height - 24 * .Properties.Items.Count
            rbt.Properties.Items.EndUpdate()
            .Height = 24 * .Properties.Items.Count
            .Width = .Parent.Width
            .Top = .Parent.Height - .Parent.DisplayRectangle.Height
            .Left = 0
            .Dock = DockStyle.Fill
            .Name = "rbtOptions"
        End With

        ' Hooked after EditValue is set, so the initial selection does not call SetCurrent.
        AddHandler rbt.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged

        Return grbParent
    End Function

    ''' <summary>
    ''' Builds a radio label from a signature: an empty presentation gives just the translated
    ''' title, or "" when the title is empty too. A presentation equal to the title is not repeated,
    ''' and any other presentation is added in brackets, e.g. "Steel  (ST)". "/n" in titles becomes
    ''' a line break.
    ''' </summary>
    Private Function GetDescription(service As ITranslatingService, sig As ISignature) As String
        If String.IsNullOrEmpty(sig.Presentation) Then
            Return If(String.IsNullOrEmpty(sig.Title), String.Empty, service.Translate(sig.Title.Trim().Replace("/n", VBLang.ControlChars.NewLine)))
        End If

        Return If(sig.Title.Trim() = sig.Presentation.Trim(), service.Translate(sig.Title.Trim().Replace("/n", VBLang.ControlChars.NewLine)), service.Translate(sig.Title.Trim()).Replace("/n", VBLang.ControlChars.NewLine) & "  (" & sig.Presentation & ")")
    End Function
#End Region

#Region "#Button Events"
    Private Sub pbtHelp_Click(sender As [Object], e As EventArgs)
    End Sub

    ''' <summary>
    ''' The dialog closes with OK only if Validate succeeds; otherwise it stays open with the
    ''' changes already applied.
    ''' </summary>
    Private Sub pbtOK_Click(sender As [Object], e As EventArgs)


        If (Me.Validate()) Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub


    ''' <summary>
    ''' Cancel rolls the order code back to the snapshot taken when Ordercode was assigned, undoing
    ''' every SetCurrent made through this form.
    ''' </summary>
    Private Sub pbtCancel_Click(sender As [Object], e As EventArgs)

        Me.DialogResult = DialogResult.Cancel
        ServiceLocator.Current.GetInstance(Of IOCService)().SetState(_Ordercode, _OrdercodeStateInit)
    End Sub

#End Region

#Region "#Signature Events"

    ''' <summary>
    ''' Passes the chosen signature wrapper straight to the option held in the combo's Tag.
    ''' </summary>
    Protected Sub cmbOptions_SelectedIndexChanged(sender As [Object], e As EventArgs)
        Dim cmbBox As LookUpEdit = DirectCast(sender, LookUpEdit)


        Dim opts As IOrderCodeOption = CType(cmbBox.Tag, IOrderCodeOption)
        opts.SetCurrent(DirectCast(cmbBox.EditValue, ISignature))
    End Sub

    ''' <summary>
    ''' Follows the combo's Tag to the rich-text box and then to the option, sets the chosen
    ''' signature and shows its description.
    ''' </summary>
    Protected Sub cmbInfo_SelectedIndexChanged(sender As [Object], e As EventArgs)
        Dim cmbInfo As LookUpEdit = DirectCast(sender, LookUpEdit)
        Dim rdc As RichEditControl = DirectCast(cmbInfo.Tag, RichEditControl)
        Dim opts As IOrderCodeOption = CType(rdc.Tag, IOrderCodeOption)
        Dim sig As ISignature = DirectCast(cmbInfo.EditValue, ISignature)
        opts.SetCurrent(sig)
        rdc.HtmlText = String.Format("<FONT STYLE=""font-family: Tahoma; font-size: 8.5pt"">{0}</FONT>", sig.Description)
    End Sub

    ''' <summary>
    ''' Uses the signature whose key matches the typed number. Otherwise it reuses the option's
    ''' "DYNAMIC" signature, or creates one, and stores the number as its value and presentation;
    ''' typing 12.5 where no such signature exists sets a dynamic signature valued 12.5.
    ''' </summary>
    Protected Sub cbxOptions_ValueChanged(sender As [Object], e As EventArgs)
        Dim cmb As EditableNumberCombo = DirectCast(sender, EditableNumberCombo)
        Dim sig As ISignature = cmb.OCOption.GetSignature(cmb.Value.ToString)
        If sig Is Nothing Then
            sig = cmb.OCOption.GetSignature("DYNAMIC")
            If sig Is Nothing Then sig = cmb.OCOption.CreateDynamicSignature()
            sig.SetValue(Of Double)(CDbl(cmb.Value))
            DirectCast(sig, Signature).SetPresentation(CStr(cmb.Value))

        End If
        cmb.OCOption.SetCurrent(sig)

    End Sub

    ''' <summary>
    ''' Text version of cbxOptions_ValueChanged: a known key selects that signature, and any other
    ''' text becomes the value and presentation of the dynamic signature.
    ''' </summary>
    Protected Sub ftcOptions_ValueChanged(sender As [Object], e As EventArgs)
        Dim cmb As FreeTextControl = DirectCast(sender, FreeTextControl)
        Dim sig As ISignature = cmb.OCOption.GetSignature(cmb.Value)
        If sig Is Nothing Then
            sig = cmb.OCOption.GetSignature("DYNAMIC")
            If sig Is Nothing Then sig = cmb.OCOption.CreateDynamicSignature()
            sig.SetValue(Of String)(cmb.Value)
            DirectCast(sig, Signature).SetPresentation(cmb.Value)

        End If
        cmb.OCOption.SetCurrent(sig)
    End Sub

    ''' <summary>
    ''' Stores the picked color as the current signature's value, prefixed with "RAL ".
    ''' </summary>
    Private Sub rcp_ColorChanged(sender As Object, e As RALColorPicker.ColorChangedEventArgs)

        With DirectCast(sender, RALColorPicker)
            .OCOption.SetCurrentSignatureValue(String.Format("RAL {0}", .RALColor), True)
        End With
    End Sub

    ''' <summary>
    ''' Stores the picked color as the current signature's value, after a single leading space.
    ''' </summary>
    Private Sub ncs_ColorChanged(sender As Object, e As NCSColorPicker.ColorChangedEventArgs)

        With DirectCast(sender, NCSColorPicker)
            .OCOption.SetCurrentSignatureValue(String.Format(" {0}", .NCSColor), True)
        End With
    End Sub


    ''' <summary>
    ''' Selects the signature whose key is stored in the clicked gallery item.
    ''' </summary>
    Private Sub gal_SelectedItemChanged(sender As Object, e As GalleryButton.SelectedItemChangedEventArgs)

        With DirectCast(sender, GalleryButton)
            .OCOption.SetCurrent(.SelectedItem.Key)
        End With
    End Sub

    Private Sub gap_SelectedItemChanged(sender As Object, e As GalleryPanel.SelectedItemChangedEventArgs)

        With DirectCast(sender, GalleryPanel)
            .OCOption.SetCurrent(.SelectedItem.Key)
        End With
    End Sub

    Private Sub cd_valueChanged(sender As Object, e As EventArgs)

        With DirectCast(sender, DictionaryCombo)
            .OCOption.SetCurrent(.Value)
        End With
    End Sub


    ''' <summary>
    ''' The option comes from the group box's Tag, set by CreateGrpOption. Picking the signature
    ''' that is already current does nothing, so SetCurrent runs only on a real change.
    ''' </summary>
    Protected Sub RadioGroup_SelectedIndexChanged(sender As [Object], e As EventArgs)
        Dim brg As RadioGroup = DirectCast(sender, RadioGroup)
        Dim parActual As Control = brg.Parent
        Dim parentTag As IOrderCodeOption = DirectCast(parActual.Tag, IOrderCodeOption)

        If DirectCast(brg.Properties.Items(brg.SelectedIndex).Value, Signature).SignatureKey = DirectCast(parentTag.CurrentSignature, Signature).SignatureKey Then
            Exit Sub
        End If
        Dim opts As IOrderCodeOption = parentTag
        Dim newSig As ISignature = DirectCast(brg.Properties.Items(brg.SelectedIndex).Value, Signature)
        opts.SetCurrent(newSig)
    End Sub

    ''' <summary>
    ''' Switches the option to the first signature whose key differs from the current one. With
    ''' signatures A and B, current A becomes B and current B becomes A; with more signatures the
    ''' first differing one wins.
    ''' </summary>
    Protected Sub OnCheckStateChanged(sender As Object, e As EventArgs)
        Dim ckb As CheckEdit = DirectCast(sender, CheckEdit)

        Dim opts As IOrderCodeOption = CType(ckb.Tag, IOrderCodeOption)

        For I As Integer = 1 To opts.GetSignatures.Count

            If opts.GetSignatures().Item(I - 1).SignaturKey = opts.CurrentSignature.SignaturKey Then
                Continue For
            End If
            opts.SetCurrent(opts.GetSignatures().Item(I - 1))
            Exit For
        Next
    End Sub

#End Region

#Region "#Warning on Change"

    ''' <summary>
    ''' Shows the warning in a modal dialog when either flag asks for it, otherwise in the in-form
    ''' panel. The dialog is skipped entirely once the user has ticked "do not show again", which is
    ''' saved in the unit settings.
    ''' </summary>
    Private Sub ShowWarningMessages(message As String)
        If _warningAsDialog OrElse WarningAsDialog Then
            Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim ss = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()

            Dim unitSettings = ss.GetSettings(Of Settings.Data.SettingsUnitsData)(Nothing)

            If Not unitSettings.OrdercodeChangeConfirmationIgnore Then
                Using mb As New CYSADEX.Core.Forms.Controls.MessageBoxWithCheckbox(message, ts.Translate("Warning"), ts.Translate("Do not show this dialog again"), False)
                    mb.ShowDialog(Me)
                    If mb.DontShowAgain Then
                        unitSettings.OrdercodeChangeConfirmationIgnore = True
                        ss.Save(Of Settings.Data.SettingsUnitsData)(Nothing)
                    End If
                End Using
            End If
            ' In dialog mode the panel is never used, even when the dialog itself was suppressed
            ' by the setting.
            Exit Sub
        End If
        ShowMessagePanel(message)
    End Sub

#End Region

#Region "#Ordercode changed Event function"

    ''' <summary>
    ''' Runs after every change of the order code. For each option touched by a named rule, it
    ''' decides whether the layout must be rebuilt or only the mapped editor refreshed, then
    ''' rebuilds or repaints, shows collected warnings and refreshes the technical data. It returns
    ''' the order code.
    ''' </summary>
    Protected Function OnOrdercodeChanged(sender As IOrderCode, changes As List(Of OrdercodeChangeInfo)) As Object

        ' Old warnings are cleared first, so only messages from this change remain.
        HideMessagePanel()

        Me.lblOrdercode.Text = _Ordercode.CurrentPresentation

        Dim listChangeInfo As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)
        Dim update As Boolean = False

        'fill List
        For Each chgInfo In changes

            ' Only changes caused by a named rule are examined; a change without a rule name
            ' neither adds warnings nor touches editors.
            If chgInfo.RuleName <> String.Empty Then

                'Kandidaten für die Warnmeldung sammeln
                If chgInfo.InfoText <> String.Empty Then
                    listChangeInfo.Add(chgInfo)
                End If

                ' Every option view the rule touched is checked against the editors on screen.
                For Each segvieworiginal In chgInfo.ChangedSegmentViews

                    Dim segview As SegmentView = DirectCast(segvieworiginal, SegmentView)


                    Dim key As String = GetKey(segview)

                    If Not String.IsNullOrWhiteSpace(key) Then

                        Dim ctr As Control = Nothing

                        Dim opt As IOrderCodeOption = DirectCast(segview, IOrderCodeOption)

                        ' Radio groups always force a rebuild, since their item count, and so
                        ' their height, may change.
                        If opt.Control.ControlType.ToString() = "RB" Then
                            update = True
                        End If

                        Dim mapped As Boolean = _dictMapping.TryGetValue(key, ctr)

                        If mapped Then

                            ' Das gefundenen Control mit der angetroffenen Option aktualisieren
                            If (opt.AccessState = AccessState.OK And Not ctr.Parent.Visible) _
                                Or (opt.AccessState <> AccessState.OK And ctr.Parent.Visible) _
                                Or (opt.AccessState = AccessState.OK And opt.Parent.AccessState <> AccessState.OK And ctr.Parent.Visible) Then

                                update = True
                            Else
                                UpdateControl(ctr)
                            End If
                        Else

                            'Optionen, welche im bisher dargestellten Bereich unterwegs waren. Müssen ggf. nachgeladen werden.

                            If opt.AccessState = AccessState.OK And _dictMapping.Keys.Any(Function(dictKey) opt.Parent.Key.Equals(dictKey.Substring(0, dictKey.IndexOf(".")))) Then
                                update = True
                            ElseIf FullOrdercode AndAlso Not mapped AndAlso opt.AccessState = AccessState.OK Then
                                update = True
                            End If
                        End If
                    End If
                Next
            End If
        Next





        'Form und Pane neu Aufbauen falls nötig
        If Not update AndAlso changes.Any(Function(r) r.RuleName.Contains("changed")) Then
            'wenn keine Controls hinzugekommen sind nur die Werte aktualisieren
            For Each dic In Me._dictMapping
                UpdateControl(dic.Value)
            Next
        End If

        ' Rebuilding calls Init with the stored parts, so _dictMapping and all editors are
        ' recreated, and the dialog is centred again because its size may have changed.
        If update Then
            Init(_initPartList, Nothing, _showAllOptions)
            Me.CenterToParent()
        Else
            pnlMain.Invalidate()

        End If

        ' Konstruiere und zeige ggf. Warnmeldungen
        If listChangeInfo.Count > 0 Then
            ' Warnings are shown after the layout is settled, so the message panel opens below the
            ' final set of options.
            Dim msg As String = buildConflicttxt(listChangeInfo)
            If msg <> String.Empty Then
                ShowWarningMessages(msg)
            End If
        End If
        ' The additional info is rebuilt from scratch as name/value pairs for every technical data
        ' name of the order code.
        _Ordercode.ClearOrderCodeAdditionalInfo()
        For Each nameTech As String In _Ordercode.GetTechnicalDataNames
            Dim valTech As String = _Ordercode.GetValue(nameTech)
            _Ordercode.AddOrderCodeAdditionalInfo(nameTech, valTech, "")
        Next
        ' Resets the flag so the next change starts in dialog mode unless something clears it
        ' again.
        _warningAsDialog = True
        Return _Ordercode
    End Function

    ''' <summary>
    ''' Turns each rule message into text by replacing placeholders with translated values: {0} the
    ''' rule's signature key, {1} its title, {2} the option title, {3}/{4} old/new signature keys
    ''' and {5}/{6} old/new signature titles. Identical messages are kept once and joined with CRLF;
    ''' "{2} set to {6}" becomes the option title followed by the new signature's title.
    ''' </summary>
    Protected Function buildConflicttxt(listChangeInfo As List(Of OrdercodeChangeInfo)) As String

        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim resultMessages As List(Of String) = New List(Of String)

        For Each actChangeInfo In listChangeInfo
            Dim message As String = ts.Translate(actChangeInfo.InfoText)


            Dim translated_signatureName As String = ts.Translate(actChangeInfo.RuleSignatureNew.Title)
            Dim translated_ConditionSignature As String = ts.Translate(actChangeInfo.RuleSignatureNew.SignaturKey)
            Dim translated_optionName As String = ts.Translate(actChangeInfo.RuleOptTitle)
            Dim translated_newSigName As String = ts.Translate(actChangeInfo.NewValue.SignaturKey)
            Dim translated_newSigTitle As String = ts.Translate(actChangeInfo.NewValue.Title)
            Dim translated_oldSigName As String = ts.Translate(actChangeInfo.OldValue.SignaturKey)
            Dim translated_oldSigTitle As String = ts.Translate(actChangeInfo.OldValue.Title)

            ' String.Replace is used instead of String.Format, so messages that use only some
            ' placeholders, or contain other braces, still work.
            message = message.Replace("{0}", translated_ConditionSignature)
            message = message.Replace("{1}", translated_signatureName)
            message = message.Replace("{2}", translated_optionName)
            message = message.Replace("{3}", translated_oldSigName)
            message = message.Replace("{4}", translated_newSigName)
            message = message.Replace("{5}", translated_oldSigTitle)
            message = message.Replace("{6}", translated_newSigTitle)

            If Not resultMessages.Contains(message) Then
                resultMessages.Add(message)
            End If

        Next
        Return String.Join(Chr(13) & Chr(10), resultMessages)
    End Function

#End Region

    ''' <summary>
    ''' Reloads a mapped editor from its option by control type, without recreating it, and disables
    ''' it again when the option is locked. GroupControl comes first because radio groups are mapped
    ''' through their group box.
    ''' </summary>
    Private Sub UpdateControl(con As Control)
        If TypeOf con Is GroupControl Then
            UpdateRadioButtons(con)
        ElseIf TypeOf con Is CheckBox Then
            UpdateCheckBox(con)
        ElseIf TypeOf con Is CheckEdit Then
            UpdateCheckEdit(con)
        ElseIf TypeOf con Is EditableNumberCombo Then
            DirectCast(con, EditableNumberCombo).Initialize()
        ElseIf TypeOf con Is DictionaryCombo Then
            DirectCast(con, DictionaryCombo).Init()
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
            DirectCast(con, GalleryButton).Init()
        ElseIf TypeOf con Is GalleryPanel Then
            DirectCast(con, GalleryPanel).Init()
        ElseIf TypeOf con Is FreeTextControl Then
            DirectCast(con, FreeTextControl).Initialize()
        End If

        ' Only editors whose Tag is the option itself can be re-locked here; editors whose Tag
        ' holds a rich-text box are skipped.
        Dim opt As IOrderCodeOption = TryCast(con.Tag, IOrderCodeOption)
        If opt IsNot Nothing AndAlso opt.LockUi Then
            con.Enabled = False
        End If
    End Sub

#Region "#Update Control"

    ''' <summary>
    ''' Rebuilds the radio items with the same filtering and enabling rules as
    ''' InitRadioButtonControls and selects the current signature by its position among the added
    ''' items. The handler is detached meanwhile, so reselecting does not call SetCurrent back.
    ''' </summary>
    Private Sub UpdateRadioButtons(con As Control)
        Dim opts As IOrderCodeOption = DirectCast(con.Tag, IOrderCodeOption)
        Dim sig As ISignature
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim actIndex As Integer = -1

        For Each dc As Control In con.Controls
            If TypeOf dc Is RadioGroup Then
                Dim brg As RadioGroup = DirectCast(dc, RadioGroup)

                RemoveHandler brg.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged

                brg.Properties.Items.BeginUpdate()
                brg.Properties.Items.Clear()

                For I As Integer = 0 To opts.GetSignatures.Count - 1
                    sig = opts.GetSignatures().Item(I)
                    Dim rbti As New RadioGroupItem
                    With rbti
                        .Description = GetDescription(ts, sig)
                        If sig.SignaturKey = opts.CurrentSignature.SignaturKey Then
                            brg.EditValue = sig
                            brg.Parent.Tag = opts
                            brg.Tag = opts
                        End If
                        .Value = sig
                        Select Case sig.State
                            Case AccessStateSignature.OK
                                .Enabled = True
                            Case AccessStateSignature.Forbidden
                                .Enabled = False
                        End Select

                        Select Case sig.State
                        ' Für ForbiddenByAnlage
                            Case AccessStateSignature.ForbiddenByAppconfig
                                If _showAllOptions Then
                                    .Enabled = False
                                    brg.Properties.Items.Add(rbti)
                                    If sig.SignaturKey = opts.CurrentSignature.SignaturKey Then
                                        ' The index counts only items actually added. For example,
                                        ' with A (ForbiddenByAppconfig), B and C, all options not
                                        ' requested and C current, the items are B and C and the
                                        ' index is 1. When the current signature is not added the
                                        ' index stays -1 and nothing is selected.
                                        actIndex = brg.Properties.Items.Count - 1
                                    End If
                                End If
                            Case Else
                                brg.Properties.Items.Add(rbti)
                                If sig.SignaturKey = opts.CurrentSignature.SignaturKey Then
                                    actIndex = brg.Properties.Items.Count - 1
                                End If
                        End Select
                    End With
                Next

                brg.Enabled = (opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK)
                brg.Properties.Items.EndUpdate()
                brg.AutoSize = True

                brg.SelectedIndex = actIndex
                AddHandler brg.SelectedIndexChanged, AddressOf Me.RadioGroup_SelectedIndexChanged
            End If
        Next
    End Sub

    ''' <summary>
    ''' Re-reads the checked and enabled state from the option, with the handler detached so this
    ''' does not switch the option's signature.
    ''' </summary>
    Private Sub UpdateCheckBox(con As Control)
        Dim opts As IOrderCodeOption = DirectCast(con.Tag, IOrderCodeOption)
        Dim cmb As CheckBox = DirectCast(con, CheckBox)
        RemoveHandler cmb.CheckStateChanged, AddressOf Me.OnCheckStateChanged

        cmb.Checked = (opts.CurrentPresentation <> "")
        cmb.Enabled = (opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK)
        AddHandler cmb.CheckStateChanged, AddressOf Me.OnCheckStateChanged

    End Sub

    ''' <summary>
    ''' Same as UpdateCheckBox for CheckEdit editors, which InitCheckBoxControl creates.
    ''' </summary>
    Private Sub UpdateCheckEdit(con As Control)
        Dim opts As IOrderCodeOption = DirectCast(con.Tag, IOrderCodeOption)
        Dim cmb As CheckEdit = DirectCast(con, CheckEdit)
        RemoveHandler cmb.CheckStateChanged, AddressOf Me.OnCheckStateChanged

        cmb.Checked = (opts.CurrentPresentation <> "")
        cmb.Enabled = (opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK)

        AddHandler cmb.CheckStateChanged, AddressOf Me.OnCheckStateChanged
    End Sub

    ''' <summary>
    ''' Reloads the combo's items and selection with the change handler detached, so the new
    ''' EditValue does not call SetCurrent.
    ''' </summary>
    Private Sub UpdateComboBox(con As Control)
        Dim opts As IOrderCodeOption = DirectCast(con.Tag, IOrderCodeOption)
        Dim cmb As LookUpEdit = DirectCast(con, LookUpEdit)

        RemoveHandler cmb.EditValueChanged, AddressOf Me.cmbOptions_SelectedIndexChanged

        CreateCmbBoxEditItems(cmb, opts)

        cmb.Enabled = (opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK)
        AddHandler cmb.EditValueChanged, AddressOf Me.cmbOptions_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Same as UpdateComboBox for the info variant: the option is reached through the rich-text box
    ''' in the combo's Tag. The description box is not refreshed here.
    ''' </summary>
    Private Sub UpdateComboBoxInfo(con As Control)

        Dim rtb As RichEditControl = DirectCast(con.Tag, RichEditControl)
        Dim opts As IOrderCodeOption = CType(rtb.Tag, IOrderCodeOption)
        Dim cmb As LookUpEdit = DirectCast(con, LookUpEdit)

        RemoveHandler cmb.EditValueChanged, AddressOf Me.cmbInfo_SelectedIndexChanged
        CreateCmbBoxEditItems(cmb, opts)
        cmb.Enabled = (opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK)
        AddHandler cmb.EditValueChanged, AddressOf Me.cmbInfo_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Reloads the grid's rows and focused row with FocusedRowChanged detached, so refocusing does
    ''' not call SetCurrent; the option is found directly or through the rich-text box.
    ''' </summary>
    Private Sub UpdatListBox(con As Control)
        Dim opts As IOrderCodeOption
        Dim richtxt As RichEditControl = TryCast(con.Tag, RichEditControl)

        If richtxt Is Nothing Then
            opts = DirectCast(con.Tag, IOrderCodeOption)
        Else
            opts = DirectCast(richtxt.Tag, IOrderCodeOption)
        End If

        Dim grd As GridControl = DirectCast(con, GridControl)
        Dim grdView As GridView = DirectCast(grd.MainView, GridView)
        RemoveHandler grdView.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged

        CreateListBoxItems(grd, opts)

        grd.Enabled = (opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK)
        AddHandler grdView.FocusedRowChanged, AddressOf Me.grdView_FocusedRowChanged
    End Sub

    ''' <summary>
    ''' Reloads the picker's colors from its option and updates its enabled state.
    ''' </summary>
    Private Sub UpdateRALPicker(con As Control)
        Dim cmb As RALColorPicker = DirectCast(con, RALColorPicker)
        Dim opts As IOrderCodeOption = cmb.OCOption
        cmb.InitColors()
        cmb.Enabled = opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK
    End Sub

    Private Sub UpdateNCSPicker(con As Control)
        Dim cmb As NCSColorPicker = DirectCast(con, NCSColorPicker)
        Dim opts As IOrderCodeOption = cmb.OCOption
        cmb.InitColors()
        cmb.Enabled = opts.AccessState = AccessState.OK AndAlso opts.Parent.AccessState = AccessState.OK
    End Sub


    ''' <summary>
    ''' Builds the same "partKey.optionKey" form used in _dictMapping. An empty string for a view
    ''' without a parent makes OnOrdercodeChanged skip it.
    ''' </summary>
    Private Function GetKey(segview As ISegmentView) As String
        If segview.Parent IsNot Nothing Then
            Dim opt As IOrderCodeOption = DirectCast(segview, IOrderCodeOption)


            Return segview.Parent.Key & "." & opt.Key
        End If
        Return String.Empty
    End Function
#End Region

#Region "#Internal Function"

    ''' <summary>
    ''' Overridable hook for the caption; here the translated part titles are gathered and the
    ''' caption is left empty.
    ''' </summary>
    Protected Overridable Sub SetFormText(partlist As IEnumerable(Of IOrderCodePart))
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim fragmente As New List(Of String)
        For Each part In partlist
            fragmente.Add(ts.Translate(part.Title))
        Next

        Me.Text = String.Empty
    End Sub

#End Region

    ''' <summary>
    ''' Focuses the first selectable control inside the initial option panel, if Init recorded one.
    ''' </summary>
    Private Sub frmOptionStandard_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If _initialSelection IsNot Nothing Then
            Dim firstControl = ControlExtensions.GetSelectableChild(_initialSelection)
            firstControl?.Focus()
        End If
    End Sub
End Class
