' Lays out the order-code option dialog as a fixed-size window whose option controls flow into as
' many columns as the screen needs. CreateOrderCodePartsControls builds one stacked panel per
' option group into pnlMain and records them in _partList. SetControlPostions then resets _columns
' and calls CalculateBestControlsPosition. That method calls CalculateDefaultColumnHeight, which
' raises _columns until the layout fits the working area, and then places each control.
' CalculateSize later reads _columns to set the form width. The shared state between these steps
' is _partList and _columns.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.UI

Partial Public Class frmOptionStandardEx
    Inherits frmOptionStandard

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Width = 550
        Me.Height = 400
        Me.WindowState = FormWindowState.Normal

        Me.FormBorderStyle = FormBorderStyle.Fixed3D

        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ControlBox = True
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.CenterToParent()
        Me.Name = "frmOptionStandardEx"

        ' Both limits are clamped to the current screen's working area so later layout never
        ' targets more space than the monitor offers.
        Me.DefaultColumnWidth = GetDefaultColumnWidth()

        If _maxWidth > Screen.GetWorkingArea(Me).Width Then _maxWidth = Screen.GetWorkingArea(Me).Width
        If _maxColumnHeight > Screen.GetWorkingArea(Me).Height Then _maxColumnHeight = Screen.GetWorkingArea(Me).Height

        Me.WarningAsDialog = True
        Me.FullOrdercode = True

    End Sub

    ''' <summary>
    ''' Recurses with one more column each time until 20% of the screen height plus the fixed panels
    ''' fits; e.g. screen 1000, order code 100, buttons 50, controls 800 gives 1150, so two columns;
    ''' pnlMain 800 then yields 400, and 750 fits.
    ''' </summary>
    Private Function CalculateDefaultColumnHeight(controlsHeight As Integer) As Integer
        Dim gridOptimum As Integer = Math.Floor(Screen.GetWorkingArea(Me).Height * 0.2)
        Dim fixes As Integer = controlsHeight + grbOrdercode.Height + pnlButtons.Height

        Dim returnColumn As Integer

        If gridOptimum + fixes < Screen.GetWorkingArea(Me).Height Then
            returnColumn = controlsHeight
        Else
            ' Increments the shared _columns, which is why SetControlPostions resets it first.
            _columns += 1
            controlsHeight = Math.Ceiling(pnlMain.Height / _columns)
            returnColumn = CalculateDefaultColumnHeight(controlsHeight)
        End If

        Return returnColumn
    End Function

    ''' <summary>
    ''' Places _partList controls top-down, moving to a new column only when a control would
    ''' overflow the column by more than half its own height and more columns remain; e.g. limit
    ''' 400, column at 350: an 80 px control overflows 30/80 and stays, a 120 px one overflows
    ''' 70/120 and wraps.
    ''' </summary>
    Private Function CalculateBestControlsPosition(controlsHeight As Integer) As Integer

        Dim defaultColumnHeight As Integer = CalculateDefaultColumnHeight(controlsHeight)

        Dim maxHeight As Integer = 0
        Dim maxColumnHeight As Integer = 0
        Dim top As Integer = 0

        Dim columnNumber As Integer = 1

        For Each ctrl As Control In _partList
            Dim maxSetHeight As Integer = maxColumnHeight + ctrl.Height
            If maxSetHeight > defaultColumnHeight Then
                If ((maxSetHeight - defaultColumnHeight) / ctrl.Height) > 0.5 AndAlso _columns > columnNumber Then
                    maxHeight = Math.Max(maxColumnHeight, maxHeight)
                    columnNumber += 1
                    top = 0
                    maxColumnHeight = 0
                End If
            End If

            maxColumnHeight += ctrl.Height
            ' Columns are spaced DefaultColumnWidth minus 8 apart, e.g. width 300 puts column 2 at
            ' x=294.
            ctrl.Left = 2 + (Me.DefaultColumnWidth - 8) * (columnNumber - 1)
            ctrl.Top = top
            top += ctrl.Height

        Next

        maxHeight = Math.Max(maxHeight, maxColumnHeight)

        Return maxHeight + CompatibilityConstants.cTop
    End Function

    Protected Overrides Function SetControlPostions(controlsHeight As Integer) As Integer

        ' Without this reset, repeated layouts would keep adding columns.
        _columns = 1
        Return MyBase.SetControlPostions(CalculateBestControlsPosition(controlsHeight))
    End Function

    Protected Overrides Function CreateNewControl(con As IControlInfo, opt As IOrderCodeOption, anzahl As Integer, top As Integer, parent As Control) As DoubleBufferedPanel
        ' Radio groups with more than three signatures are built as "CB" instead.
        If con.ControlType = "RB" AndAlso opt.GetSignatures.Count > 3 Then con.ControlType = "CB"

        Me.DefaultInfoBoxHeight = 85
        Me.DefaultListBoxHeight = 125

        Return MyBase.CreateNewControl(con, opt, anzahl, top, parent)

    End Function


    Protected Overrides Sub CreateOrderCodePartOptionsControl(part As IOrderCodePart, ByRef top As Integer, ByRef anzahl As Integer, parent As Control, Optional initialSelection As IOrderCodePart = Nothing, Optional ShowAllOptions As Boolean = False)
        ' Options sharing a CheckboxGroupId form one group; a null id falls back to the option's
        ' own Key, and groups are ordered by their first option's Index.
        For Each infos In From opts As IOrderCodeOption In part.GetOptions
                          Where ShowAllOptions OrElse opts.AccessState = 0 OrElse Not String.IsNullOrWhiteSpace(opts.CheckboxGroupId)
                          Group By groupKey = If(opts.CheckboxGroupId, opts.Key) Into Group
                          Order By Group.First.Index
            Dim ctrl As DoubleBufferedPanel

            If infos.Group.Count = 1 Then
                Dim opt As IOrderCodeOption = infos.Group.First
                Dim con As IControlInfo = opt.GetUIControlInfo
                ' A missing ControlInfo becomes a placeholder "CB" control so the option still
                ' appears.
                If con Is Nothing Then
                    con = New ControlInfo
                    con.Title = "ControlInfo nicht definiert."
                    con.ControlType = "CB"
                End If

                If (String.IsNullOrWhiteSpace(con.ControlType) OrElse con.ControlType = "LBI" OrElse con.ControlType = "LB") AndAlso con.Definition Is Nothing Then
                    Continue For
                End If

                ctrl = CreateNewControl(con, opt, anzahl, top, parent)
            Else
                Dim con As IControlInfo = infos.Group.First.GetUIControlInfo
                ' Multi-option groups are only rendered when their first option is a "CHK"
                ' control.
                If con Is Nothing OrElse con.ControlType <> "CHK" Then
                    Continue For
                Else
                    ctrl = CreateNewControl(infos.Group, anzahl, top, parent)
                End If
            End If

            ctrl.Left = 2
            ' Only the first control built for the initially selected part is remembered.
            If part.Equals(initialSelection) AndAlso Me._initialSelection Is Nothing Then
                Me._initialSelection = ctrl
            End If

            ' Panels that produced no child controls are disposed and take no vertical space;
            ' otherwise height is the first child's bottom plus 4.
            If ctrl.Controls.Count > 0 Then
                ctrl.Height = ctrl.Controls(0).Bottom + 4
                ctrl.Top = top
                top += ctrl.Height
                anzahl += 1
            Else
                ctrl.Dispose()
            End If

        Next

        Return
    End Sub


    Protected Overrides Function CreateOrderCodePartsControls(partList As IEnumerable(Of IOrderCodePart), Optional initialSelection As IOrderCodePart = Nothing, Optional ShowAllOptions As Boolean = False) As Integer
        Dim top As Integer = 0
        Dim anzahl As Integer = 0

        ' _partList is rebuilt here and later drives CalculateBestControlsPosition.
        _partList.Clear()

        For Each part As IOrderCodePart In (From p As IOrderCodePart In partList Where p.Key <> "666").ToList

            If Not ShowAllOptions Then
                If part.AccessState Then Continue For
                ' Parts with no options, or only AdministrationHidden ones, are skipped.
                If Not part.GetOptions.Any(Function(partOption As IOrderCodeOption) partOption.AccessState <> AccessState.AdministrationHidden) Then Continue For
            End If

            ' Part "05" always shows all of its options.
            CreateOrderCodePartOptionsControl(part, top, anzahl, Me.pnlMain, initialSelection, ShowAllOptions OrElse part.Key = "05")
            ' This checks all of pnlMain, not just this part, so it increments for every part
            ' after the first control exists.
            If pnlMain.Controls.Count > 0 Then
                anzahl += 1

            End If
        Next

        For Each c As Control In pnlMain.Controls
            _partList.Add(c)
        Next

        pnlMain.Height = top + CompatibilityConstants.cTop

        CreateMessagePanel(0)

        Return top
    End Function


    Protected Overrides Sub AdjustControlPosition(fromTop As Integer, adjustBy As Integer)
        ' Exact type comparison, so derived panel or group types are not shifted; grbMessage stays
        ' put.
        For Each o As Object In pnlMain.Controls
            If o.GetType Is GetType(DoubleBufferedPanel) Then
                Dim ctrl As DoubleBufferedPanel = CType(o, DoubleBufferedPanel)
                If ctrl.Top >= fromTop Then ctrl.Top += adjustBy
            End If

            If o.GetType Is GetType(DevExpress.XtraEditors.GroupControl) Then
                Dim gc As DevExpress.XtraEditors.GroupControl = CType(o, DevExpress.XtraEditors.GroupControl)
                If gc.Top >= fromTop And Not gc.Name.Equals(grbMessage.Name) Then gc.Top += adjustBy
            End If

        Next

        Me.Height += adjustBy
        If Me.Height > Screen.GetWorkingArea(Me).Height Then
            Me.Height = Screen.GetWorkingArea(Me).Height
        End If

    End Sub

    Protected Overrides Sub CalculateSize(orderCodeHeight As Integer, controlsHeight As Integer, standardButtonsHeight As Integer)

        ' Height minus DisplayRectangle.Height keeps the window chrome, and the content heights
        ' are added on top of it.
        Me.Height = Me.Height - Me.DisplayRectangle.Height + orderCodeHeight + controlsHeight + standardButtonsHeight + CompatibilityConstants.cTop

        Dim width As Integer = 550
        If _columns > 1 Then
            ' For two columns with DefaultColumnWidth 300 this gives 3·cLeft + 292 + 300.
            width = CompatibilityConstants.cLeft * 3 + ((Me.DefaultColumnWidth - 8) * (_columns - 1)) + Me.DefaultColumnWidth
        End If
        Me.Width = width

        If Me.Width > Screen.GetWorkingArea(Me).Width Then
            ' When clamped to the screen width, extra height is added for the horizontal
            ' scrollbar.
            Me.Height += SystemInformation.HorizontalScrollBarHeight
            Me.Width = Screen.GetWorkingArea(Me).Width
        End If

        If Me.Height > Screen.GetWorkingArea(Me).Height Then
            Me.Height = Screen.GetWorkingArea(Me).Height
            ' Room for the vertical scrollbar is added to the computed width, not to the clamped
            ' width.
            Me.Width = width + SystemInformation.VerticalScrollBarWidth
        End If

        Me.CenterToScreen()

    End Sub

    Protected Overrides Sub SetFormText(partlist As IEnumerable(Of IOrderCodePart))
        Dim ts As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The title joins translated "Order code" with the translation of "OC_Trans_" plus the
        ' value Coalesce yields from SerieAlias and Serie; that same value is also passed to
        ' Translate as its second argument.
        Me.Text = ts.Translate("Order code") & " " & ts.Translate("OC_Trans_" & _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie), _Ordercode.SerieAlias.Coalesce(_Ordercode.Serie))
    End Sub


    Protected Overrides Sub CreateMainPanel()

        ' Adds no behaviour beyond the base implementation.
        MyBase.CreateMainPanel()

    End Sub

End Class
