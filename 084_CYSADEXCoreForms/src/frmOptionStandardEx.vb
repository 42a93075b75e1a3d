' Builds an order-code option dialog. Each visible order-code part gets one panel per option
' group, and the panels are stacked in pnlMain and then spread over as many columns as the screen
' height requires. CreateOrderCodePartsControls walks the parts, calls
' CreateOrderCodePartOptionsControl (which calls CreateNewControl) and then copies pnlMain's
' panels into _partList. SetControlPostions resets _columns and lets CalculateBestControlsPosition
' pick the column count and move those panels. CalculateSize then sizes the form from the _columns
' value that the layout left behind.
Imports System.Linq
Imports System.Math
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.UI
Imports CYSADEX.Extensions
Imports VDI
Imports CYSADEX.Core.Services

Public Class frmOptionStandardEx
    Inherits frmOptionStandard

    ''' <summary>
    ''' Upper limits for the form width and for a column height; the constructor lowers each to the
    ''' screen working area when that is smaller.
    ''' </summary>
    Private _maxWidth As Integer = 1200
    Private _maxColumnHeight As Integer = 500

    ''' <summary>
    ''' Column count of the current layout. SetControlPostions resets it to 1,
    ''' CalculateDefaultColumnHeight raises it, and the panel placement and CalculateSize read it.
    ''' </summary>
    Private _columns As Integer = 1
    ''' <summary>
    ''' Top-level controls of pnlMain in collection order; CreateOrderCodePartsControls refills it
    ''' and CalculateBestControlsPosition positions its entries.
    ''' </summary>
    Private _partList As New List(Of Control)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Starting size and a fixed, non-resizable dialog frame; CalculateSize later replaces both
        ' width and height.
        Width = 550
        Height = 400
        WindowState = FormWindowState.Normal
        FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        MaximizeBox = False
        MinimizeBox = False
        ControlBox = True
        ShowIcon = False
        ShowInTaskbar = False
        CenterToParent()

        Name = "frmOptionStandardEx"
        DefaultColumnWidth = GetDefaultColumnWidth()
        If _maxWidth > Screen.GetWorkingArea(Me).Width Then _maxWidth = Screen.GetWorkingArea(Me).Width
        If _maxColumnHeight > Screen.GetWorkingArea(Me).Height Then _maxColumnHeight = Screen.GetWorkingArea(Me).Height

        WarningAsDialog = True
        FullOrdercode = True
    End Sub
    ''' <summary>
    ''' Keeps 20% of the working-area height as a margin and adds one column at a time until the
    ''' margin, the column height, grbOrdercode and pnlButtons fit. With a working area 1000 high
    ''' (margin 200), 100 for the two boxes and controlsHeight 900: 200+900+100 is not below 1000,
    ''' so _columns becomes 2. With pnlMain 920 high the retry uses 460, and 760 fits.
    ''' </summary>
    Private Function CalculateDefaultColumnHeight(controlsHeight As Integer) As Integer
        Dim _defaultColumnHeight As Integer = Math.Floor(Screen.GetWorkingArea(Me).Height * 0.2)
        If _defaultColumnHeight + (controlsHeight + grbOrdercode.Height + pnlButtons.Height) < Screen.GetWorkingArea(Me).Height Then
            'Systen Height
            Return controlsHeight
        Else
            _columns += 1
            ' Every retry divides the whole pnlMain height rather than the controlsHeight passed
            ' in, so the candidate height shrinks as _columns grows.
            controlsHeight = Math.Ceiling(pnlMain.Height / _columns)
            Return CalculateDefaultColumnHeight(controlsHeight)
        End If
    End Function

    ''' <summary>
    ''' Places each panel of _partList top to bottom in the current column and moves to the next
    ''' column only when the panel would overflow the target height by more than half its own
    ''' height. The last allowed column takes every remaining panel. The result is the tallest
    ''' column plus cTop.
    ''' </summary>
    Private Function CalculateBestControlsPosition(controlsHeight As Integer) As Integer

        Dim defaultColumnHeight As Integer = CalculateDefaultColumnHeight(controlsHeight)

        Dim maxControlHeight As Integer = 0
        Dim totalControlHeight As Integer = 0
        Dim columnControlHeight As Integer = 0
        Dim currentColumn As Integer = 1
        For Each ctrl In _partList
            Dim tmpControlHeightSum = totalControlHeight + ctrl.Height

            If tmpControlHeightSum > defaultColumnHeight Then
                ' With a target of 460 and 420 already used, a 100-high panel overflows by 60/100
                ' = 0.6 and starts a new column. With 400 used it overflows by 0.4 and stays. The
                ' "/" here is floating-point division.
                If (tmpControlHeightSum - defaultColumnHeight) / ctrl.Height > 0.5 Then
                    'Neue Spalte Links = 2 + AktuellerDefaultHelper * CurrentColumn
                    If _columns > currentColumn Then
                        'Standard Line Position
                        maxControlHeight = Math.Max(totalControlHeight, maxControlHeight)
                        currentColumn += 1
                        columnControlHeight = 0
                        totalControlHeight = 0
                    End If
                End If
            End If

            totalControlHeight += ctrl.Height
            ' Columns are spaced DefaultColumnWidth - 8 apart starting at x = 2; CalculateSize
            ' uses the same spacing for the form width.
            ctrl.Left = 2 + (DefaultColumnWidth - 8) * (currentColumn - 1)
            ctrl.Top = columnControlHeight
            columnControlHeight = columnControlHeight + ctrl.Height
        Next

        ' The last column's height is only compared here, because the loop compares it only when a
        ' new column opens.
        maxControlHeight = Math.Max(maxControlHeight, totalControlHeight)
        Return maxControlHeight + cTop
    End Function
    Protected Overrides Function SetControlPostions(controlsHeight As Integer) As Integer
        ' This reset is needed because CalculateDefaultColumnHeight only ever increments _columns.
        _columns = 1
        Return MyBase.SetControlPostions(CalculateBestControlsPosition(controlsHeight))
    End Function

    Protected Overrides Function CreateNewControl(
            con As IControlInfo,
            opt As IOrderCodeOption,
            anzahl As Integer,
            top As Integer,
            parent As Control, Optional changeFromRbToCb As Boolean = False) As DoubleBufferedPanel
        ' Radio groups with more than three signatures become a combo box, and the base method is
        ' told about the switch through changeFromRbToCb.
        If con.ControlType = "RB" AndAlso opt.GetSignatures().Count > 3 Then
            con.ControlType = "CB"
            changeFromRbToCb = True
        End If
        ' These box heights are set before every delegation, so the base method builds its boxes
        ' at these sizes.
        DefaultInfoBoxHeight = 85
        DefaultListBoxHeight = 125
        Return MyBase.CreateNewControl(con, opt, anzahl, top, parent, changeFromRbToCb)
    End Function

    Protected Overrides Sub CreateOrderCodePartOptionsControl(
            part As IOrderCodePart,
            ByRef top As Integer,
            ByRef anzahl As Integer,
            parent As Control,
            Optional initialSelection As IOrderCodePart = Nothing,
                        Optional ShowAllOptions As Boolean = False)

        ' Options are kept when all are requested, when AccessState is 0, or when they belong to a
        ' checkbox group. They are grouped by CheckboxGroupId, falling back to Key when that is
        ' Nothing, and the groups are ordered by the Index of their first option.
        Dim groupedParts =
            part.GetOptions().Where(Function(opts) ShowAllOptions OrElse opts.AccessState = 0 OrElse Not String.IsNullOrWhiteSpace(opts.CheckboxGroupId)) _
            .GroupBy(Function(opts) If(opts.CheckboxGroupId, opts.Key), Function(opts) opts, Function(key, opts) New With {.key = key, .Group = opts}) _
            .OrderBy(Function(opts) opts.Group.First().Index)

        For Each opts In groupedParts

            If opts.Group.Count() = 1 Then

                Dim opt = opts.Group.First()
                Dim con = opt.GetUIControlInfo()
                If con Is Nothing Then con = New ControlInfo With {
                    .Title = "ControlInfo nicht definiert.",
                    .ControlType = "CB"}
                ' List-type or untyped controls without a Definition get no panel, and this does
                ' not advance top or anzahl.
                If (String.IsNullOrWhiteSpace(con.ControlType) OrElse con.ControlType = "LBI" OrElse con.ControlType = "LB") AndAlso con.Definition Is Nothing Then Continue For

                Dim grp As DoubleBufferedPanel = CreateNewControl(con, opt, anzahl, top, parent)
                grp.Left = 2
                ' Only the first panel built for the initially selected part is remembered.
                If part.Equals(initialSelection) AndAlso _initialSelection Is Nothing Then _initialSelection = grp
                ' Panels whose group box got no input control are disposed, so only shown panels
                ' advance top and anzahl.
                If grp.Controls(0).Controls.Count > 0 Then
                    grp.Height = grp.Controls(0).Bottom + 4
                    grp.Top = top
                    top += grp.Height
                    anzahl += 1
                Else
                    grp.Dispose()
                End If
            Else

                ' A group with several options gets one shared panel only when its first option's
                ' control type is CHK; any other multi-option group produces no panel.
                Dim con = opts.Group.First().GetUIControlInfo()
                If con IsNot Nothing AndAlso con.ControlType = "CHK" Then
                    Dim grp As DoubleBufferedPanel = CreateNewControl(opts.Group, anzahl, top, parent)
                    grp.Left = 2
                    If part.Equals(initialSelection) AndAlso _initialSelection Is Nothing Then _initialSelection = grp
                    If grp.Controls(0).Controls.Count > 0 Then
                        grp.Height = grp.Controls(0).Bottom + 4
                        grp.Top = top
                        top += grp.Height
                        anzahl += 1
                    Else
                        grp.Dispose()
                    End If
                End If
            End If
        Next
    End Sub

    Protected Overrides Function CreateOrderCodePartsControls(
            partList As IEnumerable(Of IOrderCodePart),
            Optional initialSelection As IOrderCodePart = Nothing,
            Optional ShowAllOptions As Boolean = False) As Integer

        Dim currentHeight = 0
        Dim currentPartIndex = 0
        _partList.Clear()
        ' Parts with key "666" are never shown.
        For Each part In partList.Where(Function(p) p.Key <> "666").ToList()
            If Not ShowAllOptions Then
                If part.AccessState <> AccessState.Access_Desired_Value Then Continue For
                ' A part with no options fails Any and is skipped as well.
                If Not part.GetOptions.Any(Function(partOption) partOption.AccessState <> AccessState.Deactivated) Then Continue For
            End If
            ' Part "05" always shows all of its options.
            CreateOrderCodePartOptionsControl(part, currentHeight, currentPartIndex, pnlMain, initialSelection, ShowAllOptions OrElse part.Key = "05")
            ' Once pnlMain holds any control, the index also advances after every later part, in
            ' addition to the per-panel increments made through ByRef.
            If pnlMain.Controls.Count > 0 Then currentPartIndex += 1
        Next
        ' Copy order is the order in which CalculateBestControlsPosition fills the columns.
        For Each c As Control In pnlMain.Controls
            _partList.Add(c)
        Next
        pnlMain.Height = currentHeight + cTop
        ' This runs after the copy, so nothing it adds to pnlMain is laid out into columns.
        CreateMessagePanel(0)
        Return currentHeight
    End Function

    Protected Overrides Sub AdjustControlPosition(fromTop As Integer, adjustBy As Integer)
        ' Types are compared exactly, so subclasses of DoubleBufferedPanel or GroupControl are not
        ' moved.
        For Each ui As Object In pnlMain.Controls
            Dim t = ui.[GetType]()
            If t Is GetType(DoubleBufferedPanel) Then
                Dim i = DirectCast(ui, DoubleBufferedPanel)
                If i.Top >= fromTop Then
                    i.Top += adjustBy
                End If
            End If
            If t Is GetType(GroupControl) Then
                Dim i = DirectCast(ui, GroupControl)
                ' The message group box keeps its position while everything below fromTop shifts.
                If i.Top >= fromTop And Not i.Name.Equals(grbMessage.Name) Then
                    i.Top += adjustBy
                End If
            End If
        Next
        ' The form height grows by the same amount but never beyond the working-area height.
        Height += adjustBy
        If Height > Screen.GetWorkingArea(Me).Height Then
            Height = Screen.GetWorkingArea(Me).Height
        End If
    End Sub
    Protected Overrides Sub CalculateSize(orderCodeHeight As Integer, controlsHeight As Integer, standardButtonsHeight As Integer)
        ' Height minus DisplayRectangle.Height gives the frame overhead, to which the content
        ' heights and cTop are added.
        Height = Height -
                 DisplayRectangle.Height +
                 orderCodeHeight +
                 controlsHeight +
                 standardButtonsHeight + cTop

        Dim workingWidth = 550
        If _columns > 1 Then
            ' With cLeft 10, DefaultColumnWidth 400 and two columns the width is 30 + 392 + 400 =
            ' 822. A single column keeps 550.
            workingWidth = cLeft * 3 + (DefaultColumnWidth - 8) * (_columns - 1) + DefaultColumnWidth
        End If

        Width = workingWidth

        If Width > Screen.GetWorkingArea(Me).Width Then
            Height += SystemInformation.HorizontalScrollBarHeight
            Width = Screen.GetWorkingArea(Me).Width
        End If

        ' Width is recomputed here from workingWidth plus the vertical scroll bar, not from the
        ' width clamped above.
        If Height > Screen.GetWorkingArea(Me).Height Then
            Height = Screen.GetWorkingArea(Me).Height
            Width = workingWidth + SystemInformation.VerticalScrollBarWidth
        End If

        CenterToScreen()
    End Sub
    Protected Overrides Sub SetFormText(partlist As IEnumerable(Of IOrderCodePart))
        Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The series alias coalesced with the series forms the translation key after "OC_Trans_"
        ' and is also passed as Translate's second argument.
        Text = ts.Translate("Order code") & " " & ts.Translate("OC_Trans_" & _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie), _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie))
    End Sub

    Protected Overrides Sub CreateMainPanel()
        ' Adds nothing to the base panel creation.
        MyBase.CreateMainPanel()
    End Sub
End Class
