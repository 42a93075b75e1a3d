' Handles the panel's layout visibility, UI-thread dispatch, teardown and the empty-grid message,
' and routes item access to whichever binding-data field is set. Six binding fields are checked in
' a fixed order (fume cupboard, variable, constant, additional, room control input, room control
' output), and the first one that is not Nothing decides every answer. _IsDisposed is set by
' Dispose and read by ChangeGuiThreadSafe, so GUI work queued after teardown is skipped.
' BeginLayoutChange and EndLayoutChange suspend and resume the same containers and must be called
' as a pair.
Imports DevExpress.XtraLayout
Imports DevExpress.XtraGrid.Views.Base
Imports CommonServiceLocator

Partial Class SupplyExtractAirPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Acts only for the SOMETIMES mode and then toggles the editor and its caption together; for
    ''' any other Visibility value the item is left exactly as it is.
    ''' </summary>
    Private Sub SetLayoutControlVisibility(ByVal control As LayoutControlItem, ByVal visible As Boolean, ByVal visibility As ISupplyExtractAirPanelDatabinding.Visibility)
        If ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES.Equals(visibility) Then
            SetContentVisibility(control, visible, visibility)
            If Not control.TextVisible = visible Then control.TextVisible = visible
        End If
    End Sub

    ''' <summary>
    ''' Hides or shows only the editor part of the item and keeps its caption space;
    ''' SetLayoutControlVisibility calls this for the content half of its work.
    ''' </summary>
    Private Sub SetContentVisibility(ByVal control As LayoutControlItem, ByVal visible As Boolean, ByVal visibility As ISupplyExtractAirPanelDatabinding.Visibility)
        If ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES.Equals(visibility) Then
            If Not control.ContentVisible = visible Then control.ContentVisible = visible
        End If
    End Sub

    ''' <summary>
    ''' Removes a NEVER item from its layout group rather than hiding it; an item whose Parent is
    ''' Nothing is skipped, so it is not removed twice.
    ''' </summary>
    Private Sub SetVisibilityByRemoval(ByVal control As LayoutControlItem, ByVal visibility As ISupplyExtractAirPanelDatabinding.Visibility)
        If ISupplyExtractAirPanelDatabinding.Visibility.NEVER.Equals(visibility) AndAlso control.Parent IsNot Nothing Then control.Parent.Remove(control)
    End Sub

    ''' <summary>
    ''' Overload for plain WinForms controls, which are taken out of their parent's Controls
    ''' collection instead of a layout group.
    ''' </summary>
    Private Sub SetVisibilityByRemoval(ByVal control As System.Windows.Forms.Control, ByVal visibility As ISupplyExtractAirPanelDatabinding.Visibility)
        If ISupplyExtractAirPanelDatabinding.Visibility.NEVER.Equals(visibility) AndAlso control.Parent IsNot Nothing Then control.Parent.Controls.Remove(control)
    End Sub

    ''' <summary>
    ''' Overload for whole layout groups, so every item inside the group goes along with it.
    ''' </summary>
    Private Sub SetVisibilityByRemoval(ByVal control As LayoutControlGroup, ByVal visibility As ISupplyExtractAirPanelDatabinding.Visibility)
        If ISupplyExtractAirPanelDatabinding.Visibility.NEVER.Equals(visibility) AndAlso control.Parent IsNot Nothing Then control.Parent.Remove(control)
    End Sub

    ''' <summary>
    ''' Suspends the outer layout control, the nested layouts, the split container and the user
    ''' control itself; every call needs a matching EndLayoutChange or these containers stay
    ''' suspended.
    ''' </summary>
    Private Sub BeginLayoutChange()
        lcMain.SuspendLayout()
        scpVolumeflowOverview.ContentArea.SuspendLayout()
        lcVolumeflowOverview.SuspendLayout()
        grpVolumeflowControllers.SuspendLayout()
        lcProductDialog.SuspendLayout()
        sccVolumeflowControllersSplit.SuspendLayout()
        lcVolumeflowControllerLeft.SuspendLayout()
        lcVolumeflowControllerRight.SuspendLayout()
        MyBase.SuspendLayout()
    End Sub

    ''' <summary>
    ''' Applies a changed binding property to the layout and to the editors and lists that show it
    ''' (Nothing: all of them).
    ''' </summary>
    Private Sub ComboValidateAndAdd(ByVal propertyName As String)
        ' Both steps get the same property name; the layout is updated before the editor data.
        UpdateControls(propertyName)
        UpdateControlData(propertyName)
    End Sub

    ''' <summary>
    ''' Redraws the devices' state images, which show whether each device is valid.
    ''' </summary>
    Private Sub ShowControlState()
        ' RefreshData makes the fume cupboard grid view re-read its rows, so their images are
        ' drawn again.
        gridViewFumeCupboards.RefreshData()
    End Sub

    ''' <summary>
    ''' Resumes the same containers that BeginLayoutChange suspended; passing False means none of
    ''' these calls forces an immediate layout pass.
    ''' </summary>
    Private Sub EndLayoutChange()
        lcMain.ResumeLayout(False)
        scpVolumeflowOverview.ContentArea.ResumeLayout(False)
        lcVolumeflowOverview.ResumeLayout(False)
        grpVolumeflowControllers.ResumeLayout(False)
        lcProductDialog.ResumeLayout(False)
        sccVolumeflowControllersSplit.ResumeLayout(False)
        lcVolumeflowControllerLeft.ResumeLayout(False)
        lcVolumeflowControllerRight.ResumeLayout(False)
        MyBase.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Runs a delegate that takes no arguments on the UI thread. Off the UI thread with a handle,
    ''' it is marshalled with a blocking Invoke. On the UI thread, it is called directly. Off the UI
    ''' thread with no handle yet, it is dropped without running. After Dispose has set _IsDisposed,
    ''' nothing runs.
    ''' </summary>
    Private Sub ChangeGuiThreadSafe(ByVal dlgt As [Delegate])
        If Not _IsDisposed Then
            Try
                If MyBase.InvokeRequired AndAlso MyBase.IsHandleCreated Then
                    MyBase.Invoke(dlgt)
                ElseIf Not MyBase.InvokeRequired Then
                    dlgt.DynamicInvoke()
                End If
            Catch ex As Exception
                ' An exception is swallowed if the control was disposed while the delegate ran;
                ' otherwise it is passed on to the caller.
                If Not _IsDisposed Then Throw ex
            End Try
        End If
    End Sub

    ''' <summary>
    ''' One flag switches both the focused-row highlight and the selection look while the grid is
    ''' unfocused.
    ''' </summary>
    Private Sub ChangeSelectionAppearance(ByVal gridView As DevExpress.XtraGrid.Views.Grid.GridView, ByVal visible As Boolean)
        gridView.OptionsSelection.EnableAppearanceFocusedRow = visible
        gridView.OptionsSelection.EnableAppearanceHideSelection = visible
    End Sub

    ''' <summary>
    ''' Reports which kind of device the panel edits, taken from the first binding field that is
    ''' set. For example, if only _roomControlOutputData is set, the result is RoomControlOutput.
    ''' FumeCupboard is also returned when no field is set, so that result alone does not prove a
    ''' fume cupboard binding exists.
    ''' </summary>
    Public ReadOnly Property LabControlPart As CYSADEX.Core.ProjectSetting.LabControlParts
        Get
            If _fumeCupboardBindingData IsNot Nothing Then
                Return CYSADEX.Core.ProjectSetting.LabControlParts.FumeCupboard
            ElseIf _variableSupplyExtractAirBindingData IsNot Nothing Then
                Return CYSADEX.Core.ProjectSetting.LabControlParts.VariableSupply
            ElseIf _constantSupplyExtractAirBindingData IsNot Nothing Then
                Return CYSADEX.Core.ProjectSetting.LabControlParts.ConstantSupply
            ElseIf _additionalSupplyExtractAirBindingData IsNot Nothing Then
                Return CYSADEX.Core.ProjectSetting.LabControlParts.AdditionalSupply
            ElseIf _roomControlInputData IsNot Nothing Then
                Return CYSADEX.Core.ProjectSetting.LabControlParts.RoomControlInput
            ElseIf _roomControlOutputData IsNot Nothing Then
                Return CYSADEX.Core.ProjectSetting.LabControlParts.RoomControlOutput
            Else
                Return CYSADEX.Core.ProjectSetting.LabControlParts.FumeCupboard
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same precedence as LabControlPart but returns Nothing when no binding is set, so
    ''' callers must allow for Nothing.
    ''' </summary>
    Private ReadOnly Property SupplyExtractAirItems As IEnumerable(Of AbstractSupplyExtractAirData)
        Get
            If _fumeCupboardBindingData IsNot Nothing Then
                Return _fumeCupboardBindingData.SupplyExtractAirItems
            ElseIf _variableSupplyExtractAirBindingData IsNot Nothing Then
                Return _variableSupplyExtractAirBindingData.SupplyExtractAirItems
            ElseIf _constantSupplyExtractAirBindingData IsNot Nothing Then
                Return _constantSupplyExtractAirBindingData.SupplyExtractAirItems
            ElseIf _additionalSupplyExtractAirBindingData IsNot Nothing Then
                Return _additionalSupplyExtractAirBindingData.SupplyExtractAirItems
            ElseIf _roomControlInputData IsNot Nothing Then
                Return _roomControlInputData.SupplyExtractAirItems
            ElseIf _roomControlOutputData IsNot Nothing Then
                Return _roomControlOutputData.SupplyExtractAirItems
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the selected item through the active binding. The setter casts to that
    ''' binding's concrete type, so a value of another subtype raises InvalidCastException; with no
    ''' binding set, the setter does nothing.
    ''' </summary>
    Private Property CurrentSupplyExtractAirItem As AbstractSupplyExtractAirData
        Get
            If _fumeCupboardBindingData IsNot Nothing Then
                Return _fumeCupboardBindingData.CurrentSupplyExtractAirItem
            ElseIf _variableSupplyExtractAirBindingData IsNot Nothing Then
                Return _variableSupplyExtractAirBindingData.CurrentSupplyExtractAirItem
            ElseIf _constantSupplyExtractAirBindingData IsNot Nothing Then
                Return _constantSupplyExtractAirBindingData.CurrentSupplyExtractAirItem
            ElseIf _additionalSupplyExtractAirBindingData IsNot Nothing Then
                Return _additionalSupplyExtractAirBindingData.CurrentSupplyExtractAirItem
            ElseIf _roomControlInputData IsNot Nothing Then
                Return _roomControlInputData.CurrentSupplyExtractAirItem
            ElseIf _roomControlOutputData IsNot Nothing Then
                Return _roomControlOutputData.CurrentSupplyExtractAirItem
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As AbstractSupplyExtractAirData)
            If _fumeCupboardBindingData IsNot Nothing Then
                _fumeCupboardBindingData.CurrentSupplyExtractAirItem = DirectCast(value, FumeCupboardData)
            ElseIf _variableSupplyExtractAirBindingData IsNot Nothing Then
                _variableSupplyExtractAirBindingData.CurrentSupplyExtractAirItem = DirectCast(value, VariableSupplyExtractAirData)
            ElseIf _constantSupplyExtractAirBindingData IsNot Nothing Then
                _constantSupplyExtractAirBindingData.CurrentSupplyExtractAirItem = DirectCast(value, ConstantSupplyExtractAirData)
            ElseIf _additionalSupplyExtractAirBindingData IsNot Nothing Then
                _additionalSupplyExtractAirBindingData.CurrentSupplyExtractAirItem = DirectCast(value, AdditionalSupplyExtractAirData)
            ElseIf _roomControlInputData IsNot Nothing Then
                _roomControlInputData.CurrentSupplyExtractAirItem = DirectCast(value, RoomControlInputData)
            ElseIf _roomControlOutputData IsNot Nothing Then
                _roomControlOutputData.CurrentSupplyExtractAirItem = DirectCast(value, RoomControlOutputData)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds a new item for the room through the active binding and names it from that binding's
    ''' translated selection label. It returns Nothing when no binding is set. The translating
    ''' service is fetched before the branches, so it is looked up even in that case.
    ''' </summary>
    Private Function createSupplyExtractAirData(ByVal system As SystemData) As AbstractSupplyExtractAirData
        Dim item As AbstractSupplyExtractAirData
        Dim labelText As String = String.Empty
        Dim translatingService As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        If _fumeCupboardBindingData IsNot Nothing Then
            labelText = translatingService.Translate(_fumeCupboardBindingData.ItemSelectionLabelText)
            item = _fumeCupboardBindingData.createSupplyExtractAirData(_assistentData.Room)
        ElseIf _variableSupplyExtractAirBindingData IsNot Nothing Then
            labelText = translatingService.Translate(_variableSupplyExtractAirBindingData.ItemSelectionLabelText)
            item = _variableSupplyExtractAirBindingData.createSupplyExtractAirData(_assistentData.Room)
        ElseIf _constantSupplyExtractAirBindingData IsNot Nothing Then
            labelText = translatingService.Translate(_constantSupplyExtractAirBindingData.ItemSelectionLabelText)
            item = _constantSupplyExtractAirBindingData.createSupplyExtractAirData(_assistentData.Room)
        ElseIf _additionalSupplyExtractAirBindingData IsNot Nothing Then
            labelText = translatingService.Translate(_additionalSupplyExtractAirBindingData.ItemSelectionLabelText)
            item = _additionalSupplyExtractAirBindingData.createSupplyExtractAirData(_assistentData.Room)
        ElseIf _roomControlInputData IsNot Nothing Then
            labelText = translatingService.Translate(_roomControlInputData.ItemSelectionLabelText)
            item = _roomControlInputData.createSupplyExtractAirData(_assistentData.Room)
        ElseIf _roomControlOutputData IsNot Nothing Then
            labelText = translatingService.Translate(_roomControlOutputData.ItemSelectionLabelText)
            item = _roomControlOutputData.createSupplyExtractAirData(_assistentData.Room)
        Else
            Return Nothing
        End If
        ' The name is the translated label plus one trailing space; for example, the label "X"
        ' gives the name "X ".
        item.Name = labelText & " "
        Return item
    End Function

    ''' <summary>
    ''' _IsDisposed is set first so GUI calls still queued are dropped. The nested Try/Finally
    ''' blocks make sure the base Dispose still runs if cancelling the price task, removing handlers
    ''' or unsubscribing throws. Notification unsubscription and component disposal happen only when
    ''' disposing is True, while mevSelectedProdukt is released in either case.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            _IsDisposed = True
            If _bindingData IsNot Nothing Then
                _bindingData.cancelPriceTask()
                _bindingData.RemoveEventHandler()
            End If
        Finally
            Try
                If disposing Then
                    Dim notificationService As CYSADEX.Core.INotificationService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)()
                    If notificationService IsNot Nothing Then notificationService.RemoveSubscriber(Me)
                    If components IsNot Nothing Then components.Dispose()
                End If
            Finally
                ' References are cleared in the final Finally, so this runs even when an earlier
                ' cleanup step fails.
                _assistentData = Nothing
                If mevSelectedProdukt IsNot Nothing Then mevSelectedProdukt.Dispose()
                mevSelectedProdukt = Nothing
                MyBase.Dispose(disposing)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Gets the message text from translateProperty for the grid's current status and breaks it
    ''' into two lines at the first ". ". The period stays on the first line and the space is
    ''' dropped. For example, "A. B. C." becomes "A." and "B. C.". Text with no ". " is returned
    ''' unchanged, and if emptyText stays empty, an empty string comes back.
    ''' </summary>
    Private Function GetEmptyText() As String
        Dim emptyText As String = String.Empty
        translateProperty(emptyText, _bindingData.ResultGridStatus, Nothing, False, Nothing, Nothing, Nothing)
        If emptyText.Contains(". ") Then
            Dim firstLine As String = emptyText.Substring(0, emptyText.IndexOf(". ") + 1)
            Dim secondLine As String = emptyText.Substring(emptyText.IndexOf(". ") + 2, emptyText.Length - (emptyText.IndexOf(". ") + 2))
            emptyText = firstLine & Environment.NewLine & secondLine
        End If
        Return emptyText
    End Function

    ''' <summary>
    ''' The grid's own empty-state drawing runs first, then each message line is painted over it in
    ''' 14 pt Tahoma, using a lighter colour while the grid is disabled.
    ''' </summary>
    Private Sub gridViewVolumeflowControllers_CustomDrawEmptyForeground(ByVal sender As Object, ByVal e As CustomDrawEventArgs) Handles gridViewVolumeflowControllers.CustomDrawEmptyForeground
        e.DefaultDraw()
        e.Appearance.Options.UseFont = True
        e.Appearance.Font = New System.Drawing.Font("Tahoma", 14.0F, System.Drawing.FontStyle.Regular)
        e.Appearance.ForeColor = If(gridVolumeflowControllers.Enabled, System.Drawing.Color.FromArgb(255, 132, 157, 189), System.Drawing.Color.FromArgb(255, 216, 222, 229))
        ' Splitting on each newline character and dropping empty entries keeps a carriage return
        ' followed by a line feed from making a blank line between them.
        Dim lines As String() = GetEmptyText().Split(Environment.NewLine.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 0 To lines.Length - 1
            ' The measurement is capped at the grid's width, so a long line is wrapped inside that
            ' width instead of running past it.
            Dim textSize As System.Drawing.Size = e.Appearance.CalcTextSize(e.Cache, lines(i), e.Bounds.Width).ToSize()
            Dim x As Integer = e.Bounds.X + (e.Bounds.Width - textSize.Width) \ 2
            ' Each line is centred on its own width; vertically the first line is centred and each
            ' following line sits one line-height lower. For example, with Bounds.Y 0, height 200
            ' and line height 20, the lines start at y 90 and 110.
            Dim y As Integer = e.Bounds.Y + (e.Bounds.Height - textSize.Height) \ 2 + textSize.Height * i
            e.Appearance.DrawString(e.Cache, lines(i), New System.Drawing.Rectangle(New System.Drawing.Point(x, y), textSize))
        Next
    End Sub
End Class
