' Configures the wizard's tab pages for the selected system and translates layout captions.
' Prepare_Tabpages first hides seven optional pages of the parent tab control. For the selected
' system it then deletes data that belongs to the other systems, shows its own pages, refreshes
' the pages it keeps hidden and calls Check_SelectedELNOLORSystem. ChangeASIPower picks the ASi
' power type from the ASEM module counts. The Process methods walk layout groups recursively,
' setting captions from the key "ELNOLOR" plus the item name and appending one record per item to
' _sTranstlateAbleControls.
Imports CYSADEX.Productgroup.JalleDor.Common
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports CYSADEX.Core.InterLib
Imports CYSADEX.Core.Services
Imports CommonServiceLocator

Partial Public Class FieldModulesPanel
    Inherits AbstractSubPanel

    ''' <summary>
    ''' Signature with a sender and a Boolean flag, matching the arguments ChangeASIPower passes
    ''' when it raises ChangeASI.
    ''' </summary>
    Public Delegate Sub ChangeASIEventHandler(sender As Object, _b As Boolean)


    ''' <summary>
    ''' Expects this panel to sit two levels below an XtraTabControl, and identifies each tab page
    ''' by the type of its first control. A page without controls would fail on Controls.Item(0).
    ''' </summary>
    Private Sub Prepare_Tabpages()
        Dim projectCount As Int32
        'Wir sichern uns hier schonmal, ob es mehr als ein Projekt gibt
        projectCount = ServiceLocator.Current.GetInstance(Of IProjectService)().GetIds.Count

        'Diese Pages sollen beim Start nicht angezeigt werden
        For Each TabPage As DevExpress.XtraTab.XtraTabPage In (CType(Parent.Parent, DevExpress.XtraTab.XtraTabControl)).TabPages


            ' This reset pass hides every optional page first, so each system case below only has
            ' to switch on the pages it needs.
            If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanel Then TabPage.PageVisible = False
            If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanelAdditional Then TabPage.PageVisible = False
            If TypeOf TabPage.Controls.Item(0) Is SpecialControlBoxesPanel Then TabPage.PageVisible = False
            If TypeOf TabPage.Controls.Item(0) Is CableAndAccessoriesPanel Then TabPage.PageVisible = False
            If TypeOf TabPage.Controls.Item(0) Is CommissioningPanel Then TabPage.PageVisible = False
            If TypeOf TabPage.Controls.Item(0) Is GAEBPanel Then TabPage.PageVisible = False
            If TypeOf TabPage.Controls.Item(0) Is ResultsPanel Then TabPage.PageVisible = False

        Next

        ' With no system selected, only the hiding above takes effect, and
        ' Check_SelectedELNOLORSystem is not called.
        If _BindingData.SelectedELNOLORSystem <> MainWizardData.eSelectedELNOLORSystem.none Then
            Select Case _BindingData.SelectedELNOLORSystem


                ' Classic drops the easy control boxes and shows the standard, special, cable and
                ' results pages, plus GAEB when there are several projects. The additional page
                ' stays hidden and is only refreshed.
                Case MainWizardData.eSelectedELNOLORSystem.classic
                    If _BindingData.ELNOLOREasyControlBoxes.Count > 0 Then
                        Dim i As Int32
                        Dim arr As IEnumerable(Of ELNOLOREasyControlBox)

                        ' The source is copied with ToList when the query is built, so deleting
                        ' entries from the live collection does not shift the items walked by
                        ' index below.
                        arr = From _quser In _BindingData.ELNOLOREasyControlBoxes.ToList Select _x = _quser
                        For i = 0 To arr.Count - 1
                            _BindingData.DeleteELNOLOREasyControlBoxData(arr(i))
                        Next
                    End If

                    For Each TabPage As DevExpress.XtraTab.XtraTabPage In (CType(Parent.Parent, DevExpress.XtraTab.XtraTabControl)).TabPages
                        If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanel Then
                            TabPage.PageVisible = True

                        End If
                        If TypeOf TabPage.Controls.Item(0) Is SpecialControlBoxesPanel Then TabPage.PageVisible = True
                        If TypeOf TabPage.Controls.Item(0) Is CableAndAccessoriesPanel Then TabPage.PageVisible = True

                        If TypeOf TabPage.Controls.Item(0) Is CommissioningPanel Then
                            ' The commissioning page stays hidden for every market. Only DE
                            ' calculates the ELNOLOR services; other markets clear CheckedStarting.
                            If _MarketArea = "DE" Then
                                TabPage.PageVisible = False
                                _BindingData.CommissioningPanel.Calculate_ELNOLOR_Services()
                            Else
                                TabPage.PageVisible = False
                                If _BindingData.CheckedStarting Then
                                    _BindingData.CheckedStarting = False
                                End If
                            End If

                        End If
                        ' The plain And evaluates both sides. GAEB appears only when at least two
                        ' projects exist: a project count of 1 leaves it hidden.
                        If TypeOf TabPage.Controls.Item(0) Is GAEBPanel And projectCount > 1 Then
                            TabPage.PageVisible = True

                        End If
                        If TypeOf TabPage.Controls.Item(0) Is ResultsPanel Then TabPage.PageVisible = True

                        If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanelAdditional Then
                            _BindingData.Refresh(TabPage)

                        End If

                    Next

                ' Xcube removes the Fentario data, the easy control boxes and the special boxes.
                ' It shows the cable, results and possibly GAEB pages, and only refreshes the
                ' three control box pages, which stay hidden.
                Case MainWizardData.eSelectedELNOLORSystem.xcube
                    If _BindingData.FentarioNetMainCount > 0 Then


                        Dim i As Int32
                        Dim arr As IEnumerable(Of IFentarioNetData)

                        ' Every entry of ControlBoxDataSource is deleted, not only the Fentario
                        ' main entries that the count above checks.
                        arr = From _quser In _BindingData.ControlBoxDataSource.ToList Select _x = _quser
                        For i = 0 To arr.Count - 1
                            _BindingData.DeleteFentarioNetData(arr(i))

                        Next
                    End If
                    If _BindingData.ELNOLOREasyControlBoxes.Count > 0 Then
                        Dim i As Int32
                        Dim arr As IEnumerable(Of ELNOLOREasyControlBox)

                        arr = From _quser In _BindingData.ELNOLOREasyControlBoxes.ToList Select _x = _quser
                        For i = 0 To arr.Count - 1
                            _BindingData.DeleteELNOLOREasyControlBoxData(arr(i))
                        Next
                    End If
                    _BindingData.SpecialControlBoxes.Clear()

                    For Each TabPage As DevExpress.XtraTab.XtraTabPage In (CType(Parent.Parent, DevExpress.XtraTab.XtraTabControl)).TabPages
                        If TypeOf TabPage.Controls.Item(0) Is CableAndAccessoriesPanel Then TabPage.PageVisible = True

                        If TypeOf TabPage.Controls.Item(0) Is GAEBPanel And projectCount > 1 Then TabPage.PageVisible = True
                        If TypeOf TabPage.Controls.Item(0) Is ResultsPanel Then TabPage.PageVisible = True
                        If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanel Then _BindingData.Refresh(TabPage)
                        If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanelAdditional Then _BindingData.Refresh(TabPage)
                        If TypeOf TabPage.Controls.Item(0) Is SpecialControlBoxesPanel Then
                            _BindingData.Refresh(TabPage)
                        End If
                    Next


                    ' One repeater is added when the four module counts together exceed 28 and
                    ' none is set yet. Example: 20 + 5 + 2 + 2 = 29 sets CountRepeater to 1, while
                    ' a sum of exactly 28 leaves it at 0. An existing nonzero count is kept.
                    If _BindingData.CountASEPModulesFDAbsolut + _BindingData.CountASEMModulesFD + _BindingData.CountASEMCModulesFD + _BindingData.CountASEMModulesSD > 28 And _BindingData.CountRepeater = 0 Then
                        _BindingData.CountRepeater = 1
                    End If

                ' Easycontrol keeps the easy control boxes but removes the Fentario data and the
                ' special boxes. It shows the additional page, results and possibly GAEB, and
                ' refreshes the standard and special pages, which stay hidden.
                Case MainWizardData.eSelectedELNOLORSystem.easycontrol

                    If _BindingData.FentarioNetMainCount > 0 Then
                        Dim i As Int32
                        Dim arr As IEnumerable(Of IFentarioNetData)

                        arr = From _quser In _BindingData.ControlBoxDataSource.ToList Select _x = _quser
                        For i = 0 To arr.Count - 1
                            _BindingData.DeleteFentarioNetData(arr(i))
                        Next
                    End If
                    _BindingData.SpecialControlBoxes.Clear()

                    For Each TabPage As DevExpress.XtraTab.XtraTabPage In (CType(Parent.Parent, DevExpress.XtraTab.XtraTabControl)).TabPages
                        If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanelAdditional Then TabPage.PageVisible = True
                        If TypeOf TabPage.Controls.Item(0) Is GAEBPanel And projectCount > 1 Then TabPage.PageVisible = True
                        If TypeOf TabPage.Controls.Item(0) Is ResultsPanel Then TabPage.PageVisible = True
                        If TypeOf TabPage.Controls.Item(0) Is StandardControlBoxesPanel Then _BindingData.Refresh(TabPage)
                        If TypeOf TabPage.Controls.Item(0) Is SpecialControlBoxesPanel Then _BindingData.Refresh(TabPage)
                    Next
                Case MainWizardData.eSelectedELNOLORSystem.none

            End Select
            ' Runs after any of the three concrete systems has been handled, once the page
            ' visibility is settled.
            Check_SelectedELNOLORSystem()
        End If
    End Sub

    ''' <summary>
    ''' Handles text edits, except for the editors named txeName and txeZipCode. Tag holds the last
    ''' value seen, so it must be set before the first event. A different EditValue marks the data
    ''' as changed, stores the new text in Tag and rebuilds the radio buttons; an unchanged value
    ''' does nothing.
    ''' </summary>
    Private Sub Prepare_System_Options(sender As Object, e As EventArgs)
        If CType(sender, TextEdit).Name <> "txeName" And CType(sender, TextEdit).Name <> "txeZipCode" Then
            If CType(sender, TextEdit).EditValue IsNot Nothing Then
                If CType(sender, TextEdit).Tag.ToString <> CType(sender, TextEdit).EditValue.ToString Then
                    _BindingData.HasChanges = True
                    CType(sender, TextEdit).Tag = CType(sender, TextEdit).EditValue.ToString

                    Prepare_Radiobuttons()

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Detaches the CheckedChanged handlers so that setting the radio buttons from code does not
    ''' re-enter rbtnASI_CheckedChanged. They are reattached at the end, and the whole method does
    ''' nothing while _BindingData is Nothing.
    ''' </summary>
    Private Sub ChangeASIPower()

        If _BindingData IsNot Nothing Then
            RemoveHandler rbtnASIType2.CheckedChanged, AddressOf rbtnASI_CheckedChanged
            RemoveHandler rbtnASIType8.CheckedChanged, AddressOf rbtnASI_CheckedChanged
            _BindingData.SelectedASiPower = "ELNOLOR-A1256"
            rbtnASIType2.Checked = True

            ' The stored power type is reread from whichever radio button ended up checked after
            ' the assignment above.
            If rbtnASIType2.Checked Then _BindingData.SelectedASiPower = "ELNOLOR-A1256"
            If rbtnASIType8.Checked Then _BindingData.SelectedASiPower = "ELNOLOR-A1258"

            Dim n As Int32
            n = _BindingData.CountASEMModulesFD + _BindingData.CountASEMModulesSD

            ' Any ASEM module, whether FD or SD, moves the selection from ELNOLOR-A1256 to ELNOLOR-A1258
            ' and raises ChangeASI with True. Example: 2 FD plus 0 SD gives n = 2, so A1258 is
            ' chosen.
            If rbtnASIType2.Checked And n > 0 And _BindingData.SelectedASiPower = "ELNOLOR-A1256" Then
                _BindingData.SelectedASiPower = "ELNOLOR-A1258"
                RaiseEvent ChangeASI(Me, True)
            End If

            ' ChangeASI(False) is always raised, so after a switch to A1258 listeners receive True
            ' first and then False.
            RaiseEvent ChangeASI(Me, False)

            AddHandler rbtnASIType2.CheckedChanged, AddressOf rbtnASI_CheckedChanged
            AddHandler rbtnASIType8.CheckedChanged, AddressOf rbtnASI_CheckedChanged
        End If
    End Sub

    ''' <summary>
    ''' Shows the lcgELNOLORSystem layout group when the flag is True and hides it completely
    ''' otherwise.
    ''' </summary>
    Private Sub ELNOLORSystem(_b As Boolean)
        If _b = False Then
            lcgELNOLORSystem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never 'false
        Else
            lcgELNOLORSystem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always  'true
        End If
    End Sub


    ' Gets all controls
    Private Function AllSubControls(ByVal control As Control) As List(Of Control)
        ' Collects controls recursively: direct children first, then the descendants of each child
        ' that has children. Example: a panel holding A, which contains B, and C returns A, C, B.
        Dim allControls = control.Controls.OfType(Of Control)().ToList()
        Dim children = allControls _
            .Where(Function(o) o.Controls.Count > 0) _
            .SelectMany(AddressOf AllSubControls) _
            .ToList()
        allControls.AddRange(children)
        Return allControls
    End Function
    ''' <summary>
    ''' Visits every item of a layout group. Nested groups are retitled and recursed into, while
    ''' tabbed groups and control items go to their own handlers. _bCanTranslate is a shared field
    ''' reused as scratch by all three methods, so its value only holds until the next item is
    ''' checked.
    ''' </summary>
    Private Sub ProcessLayoutControlGroup(ByVal group As LayoutControlGroup)
        For Each item As BaseLayoutItem In group.Items
            ' First, deal with the item
            If TypeOf item Is LayoutControlGroup Then
                ' A caption counts as translated only when Translate returns something other than
                ' its key "ELNOLOR" + name. An unchanged key leaves the designer text in place.
                If "ELNOLOR" + item.Name.ToString = Translate("ELNOLOR" + item.Name.ToString) Then
                    _bCanTranslate = False
                Else
                    _bCanTranslate = True
                End If

                ' Each record reads type|name|Text|translation|flag, ended by a line feed.
                ' Carriage returns and line feeds are stripped from the translation so that each
                ' record stays on a single line.
                _sTranstlateAbleControls = _sTranstlateAbleControls & String.Format("{0}|{1}|{2}|{3}|{4}" & vbLf, item.GetType.ToString, item.Name.ToString, "Text", Translate("ELNOLOR" + item.Name.ToString).Replace(vbCr, "").Replace(vbLf, ""), _bCanTranslate.ToString)

                If _bCanTranslate Then
                    ' The caption set here belongs to the nested group, keyed by that group's
                    ' name; the nested group's own items are handled by the recursive call.
                    item.Text = Translate("ELNOLOR" + item.Name.ToString)

                End If
                ProcessLayoutControlGroup(CType(item, LayoutControlGroup))
            End If
            If TypeOf item Is TabbedControlGroup Then
                ProcessTabbedGroup(CType(item, TabbedControlGroup))
            End If
            If TypeOf item Is LayoutControlItem Then
                ProcessLayoutControlItem(CType(item, LayoutControlItem))
            End If


        Next
    End Sub

    ''' <summary>
    ''' Every tab page is a layout group: it gets the same translation check and record, then its
    ''' contents are processed recursively.
    ''' </summary>
    Private Sub ProcessTabbedGroup(ByVal group As TabbedControlGroup)
        For Each page As LayoutControlGroup In group.TabPages
            ' Again, deal with the item in the loop

            If "ELNOLOR" + page.Name.ToString = Translate("ELNOLOR" + page.Name.ToString) Then
                _bCanTranslate = False
            Else
                _bCanTranslate = True
            End If

            _sTranstlateAbleControls = _sTranstlateAbleControls & String.Format("{0}|{1}|{2}|{3}|{4}" & vbLf, page.GetType.ToString, page.Name.ToString, "Text", Translate("ELNOLOR" + page.Name.ToString).Replace(vbCr, "").Replace(vbLf, ""), _bCanTranslate.ToString)

            If _bCanTranslate Then
                ' Each page's caption is set from that page's
                ' name; each page's items are handled by the recursive call.
                page.Text = Translate("ELNOLOR" + page.Name.ToString)

            End If

            ProcessLayoutControlGroup(page)
        Next
    End Sub

    ''' <summary>
    ''' A caption counts as translatable only when Translate returns something other than its own
    ''' key. Example: an item named lciFoo whose lookup returns "ELNOLORlciFoo" unchanged keeps its
    ''' designer text.
    ''' </summary>
    Private Sub ProcessLayoutControlItem(ByVal item As LayoutControlItem)

        If "ELNOLOR" + item.Name.ToString = Translate("ELNOLOR" + item.Name.ToString) Then
            _bCanTranslate = False
        Else
            _bCanTranslate = True
        End If

        ' Empty space items are neither recorded nor retitled, although the flag above is still
        ' computed for them.
        If Not TypeOf item Is EmptySpaceItem Then
            _sTranstlateAbleControls = _sTranstlateAbleControls & String.Format("{0}|{1}|{2}|{3}|{4}" & vbLf, item.GetType.ToString, item.Name.ToString, "Text", Translate("ELNOLOR" + item.Name.ToString).Replace(vbCr, "").Replace(vbLf, ""), _bCanTranslate.ToString)

            If _bCanTranslate Then
                item.Text = Translate("ELNOLOR" + item.Name.ToString)
            End If
        End If

    End Sub

End Class
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
