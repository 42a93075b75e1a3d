' Drives system selection on the field modules panel: it parses numeric and postal-code entries,
' lets the user pick one of three system variants by radio button, and writes the chosen variant
' into the shared _BindingData. Each radio button carries its system number in Tag, and that
' number is compared with _BindingData.SelectedELNOLORSystem to decide whether the apply button is
' enabled. Applying goes through btnApplyTroxnetSystem_Click, which checks the module count and
' zip-code zone, asks for confirmation, stores the choice, recalculates services and warnings and
' rebuilds the tab pages. Prepare_Radiobuttons resets the buttons and uses the module counts to
' set _bNoTNCEASYCONTROLS and _bNoTNCXCUBE for variants that cannot be used. It then either hides
' those variants or, when easycontrol is the stored system, offers to reset it and clear the data
' that depends on it. Check_SelectedELNOLORSystem re-checks the button that matches the stored
' selection.
Imports CYSADEX.Core.Settings

Partial Public Class FieldModulesPanel
    Inherits AbstractSubPanel

#Region "Fields"

#End Region


#Region "Private"

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Runs on every resize of the panel, so whatever height this layout item had is set back
        ' to 1 each time.
        Me.esiASEMCModules.Height = 1
    End Sub

    ''' <summary>
    ''' Parse handler for the count fields; it has no Handles clause and is also called directly
    ''' further down. A positive number is converted to an integer and marked handled. Zero, a
    ''' negative number or non-numeric text becomes 0, and Handled is not set to True. For example,
    ''' "5" gives 5 and is handled, while "-3" and "abc" both give 0.
    ''' </summary>
    Private Sub TextEdit_ParseEditValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs)

        If IsNumeric(CType(e.Value, Object)) Then
            If ToInt(e.Value) > 0 Then
                e.Value = ToInt(CType(e.Value, Object))
                e.Handled = True
            Else
                e.Value = 0
            End If
        Else
            e.Value = 0
        End If
    End Sub

    Private Sub TextEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txeZipCode.Click
        ' Selecting the whole entry on click means new typing replaces the old zip code instead of
        ' being added to it.
        CType(sender, DevExpress.XtraEditors.TextEdit).SelectAll()
    End Sub

    Private Sub rbtnASI_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Skipped until _BindingData has been assigned, so no power recalculation runs before
        ' binding data exists.
        If _BindingData Is Nothing = False Then
            ChangeASIPower()
        End If
    End Sub
    ''' <summary>
    ''' Shared by all three system buttons. It runs both for the button that loses the check and for
    ''' the one that gains it, and each run overwrites the apply button's Enabled state and
    ''' _iPreSelectELNOLORSystem. The button is enabled only when the sender's Tag differs from the
    ''' system already stored.
    ''' </summary>
    Private Sub rbtnELNOLORSystem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnELNOLORSystemClassic.CheckedChanged, rbtnELNOLORSystemXCube.CheckedChanged, rbtnELNOLORSystemEasyControl.CheckedChanged

        If _BindingData.SelectedELNOLORSystem = CInt(CType(sender, RadioButton).Tag) Then
            btnApplyTroxnetSystem.Enabled = False
        Else
            btnApplyTroxnetSystem.Enabled = True
        End If
        _iPreSelectELNOLORSystem = CType(sender, RadioButton).Tag
        ' Zip-code checking is done only for the button being checked, and only while the system
        ' group is fully visible.
        If CType(sender, RadioButton).Checked And lcgELNOLORSystem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then


            Select Case CType(CType(sender, RadioButton).Tag, MainWizardData.eSelectedELNOLORSystem)
                Case MainWizardData.eSelectedELNOLORSystem.classic
                    ' The classic variant needs a zip code. An empty box gets the translated error
                    ' text and the handler returns early. The other two variants only clear the
                    ' error.
                    If txeZipCode.Text = "" Then
                        txeZipCode.ErrorText = Translate("ELNOLORClassicErrorPostalCodeRequired")
                        Return
                    Else
                        txeZipCode.ErrorText = String.Empty
                    End If
                Case MainWizardData.eSelectedELNOLORSystem.xcube
                    txeZipCode.ErrorText = String.Empty
                Case MainWizardData.eSelectedELNOLORSystem.easycontrol
                    txeZipCode.ErrorText = String.Empty
            End Select
        End If

    End Sub
    Private Sub txeWithSpringReturnAttenuator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txeWithSpringReturnAttenuator.Validated
        ChangeASIPower()
    End Sub

    ''' <summary>
    ''' Applies the checked variant after a chain of guards: there must be modules, a zip code must
    ''' be entered, and classic in the DE market needs a zone other than 0. The user must also
    ''' confirm. Only after all of these does the choice reach _BindingData, after which services,
    ''' warnings and tab pages are refreshed.
    ''' </summary>
    Private Sub btnApplyTroxnetSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyTroxnetSystem.Click
        ' With no modules there is nothing to apply, so an information box is shown and nothing
        ' changes.
        If _BindingData.TotalModuleCount = 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Translate("ELNOLORMsgNoModulesSelected"), "INFO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim selectedELNOLOR As Integer = 0
        Dim _presystem As Integer = _BindingData.SelectedELNOLORSystem
        Dim _selectedText As String = ""
        Dim _Text As String = ""
        ' If several buttons are checked, the last one wins. If none is checked, selectedELNOLOR
        ' stays 0 and the text stays empty.
        For Each _rb As RadioButton In gbELNOLORSystem.Controls
            If _rb.Checked = True Then
                selectedELNOLOR = ToInt(_rb.Tag)
                _selectedText = _rb.Text.ToString
            End If
        Next

        ' The message for a missing zip code is shown and the method stops before any variant is
        ' stored.
        _Text = Translate("ELNOLORMsgNoZipCode")
        If _BindingData.ZipCodeZone = -1 Then ' Keine PLZ eingegeben
            DevExpress.XtraEditors.XtraMessageBox.Show(_Text, "Easy Product Finder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        _Text = String.Format(Translate("ELNOLORMsgNeedZipCodeToChangeSystem"), _selectedText)
        If _BindingData.SelectedELNOLORSystem <> 0 And _BindingData.SelectedELNOLORSystem <> selectedELNOLOR Then
            _Text = String.Format(Translate("ELNOLORMsgNeedZipCodeToChangeSystem"), _selectedText)
        End If
        ' Classic (Tag 1) in the DE market is rejected when the zip-code zone is 0. The button
        ' whose Tag matches the system stored before the click is then checked again. For example,
        ' with system 2 stored, choosing 1 in zone 0 shows the error and re-checks the button
        ' tagged "2".
        If selectedELNOLOR = 1 And _MarketArea = "DE" And _BindingData.ZipCodeZone = 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(_Text, "Easy Product Finder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            For Each _rb As RadioButton In gbELNOLORSystem.Controls
                If _rb.Tag.ToString = _presystem.ToString Then
                    _rb.Checked = True
                End If
            Next
            Exit Sub


        End If


        _Text = String.Format(Translate("ELNOLORMsgTakeELNOLORSystemConstruction"), _selectedText)

        ' When a system was already applied, the confirmation gains an extra note about changing
        ' an existing construction, and the apply button is disabled before the dialog opens.
        If _BindingData.SelectedELNOLORSystem <> 0 Then
            _Text = _Text & vbLf & Translate("ELNOLORMsgTakeTNCsystemConstructionAdditional")
        End If
        If _BindingData.SelectedELNOLORSystem <> 0 Then btnApplyTroxnetSystem.Enabled = False
        ' Answering No calls Prepare_Radiobuttons, which checks Tag 1 and then re-checks the
        ' stored selection, so the pending choice is dropped.
        If DevExpress.XtraEditors.XtraMessageBox.Show(_Text, "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Prepare_Radiobuttons()
            Exit Sub
        End If
        ' The new system is stored before services and warnings are recalculated, so those calls
        ' work on the new value. Prepare_Tabpages then rebuilds the pages.
        _BindingData.HasChanges = True
        _BindingData.SelectedELNOLORSystemIndex = selectedELNOLOR

        _BindingData.SelectedELNOLORSystem = selectedELNOLOR


        _BindingData.CommissioningPanel.Calculate_ELNOLOR_Services()
        _BindingData.Check_Warnings()
        Prepare_Tabpages()


    End Sub
    ''' <summary>
    ''' A non-negative number is left-padded with '0' and cut to its first two characters, and the
    ''' value becomes a string. For example, "7" gives "07", "0" gives "00" and "52070" gives "52".
    ''' Negative or non-numeric input becomes 0 and is not marked handled.
    ''' </summary>
    Private Sub txeZipCode_ParseEditValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeZipCode.ParseEditValue
        If IsNumeric(CType(e.Value, Object)) Then
            If ToInt(e.Value) >= 0 Then
                e.Value = CType(e.Value, Object).ToString.PadLeft(2, "0"c).Substring(0, 2)
                e.Handled = True
            Else
                e.Value = 0
            End If
        Else
            e.Value = 0
        End If


    End Sub


    ''' <summary>
    ''' Leaving the field empty puts "JALLEDOR" back, so the name is never blank after focus
    ''' leaves.
    ''' </summary>
    Private Sub txeName_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txeName.LostFocus
        If txeName.Text = "" Then
            txeName.Text = "JALLEDOR"
        End If

    End Sub

    ''' <summary>
    ''' Makes every variant visible with Tag 1 checked, re-applies the stored selection, and then
    ''' branches. With no modules it hides the dependent tab pages. Otherwise it tests the module
    ''' counts to decide which variants cannot be used.
    ''' </summary>
    Private Sub Prepare_Radiobuttons()

        For Each _rb As RadioButton In gbELNOLORSystem.Controls
            _rb.Visible = True
            If ToInt(_rb.Tag) = 1 Then
                _rb.Checked = True
            Else
                _rb.Checked = False
            End If
        Next


        ' The flags are cleared before Check_SelectedELNOLORSystem, so that call hides nothing.
        ' Hiding happens later in the Else branch.
        _bNoTNCEASYCONTROLS = False
        _bNoTNCXCUBE = False
        Check_SelectedELNOLORSystem()
        ' More than two easy-control units rules out easycontrol even before the module-count
        ' checks below.
        If _BindingData.CountELNOLOREasyControl > 2 Then
            _bNoTNCEASYCONTROLS = True
        End If

        _BindingData.AllowToGoON = True
        ' With no modules every dependent tab page is hidden and the three control-box panels are
        ' refreshed. Only this loop also hides the results page.
        If _BindingData.TotalModuleCount = 0 Then
            For Each _tb As DevExpress.XtraTab.XtraTabPage In CType(Me.Parent.Parent, DevExpress.XtraTab.XtraTabControl).TabPages
                If TypeOf (_tb.Controls(0)) Is StandardControlBoxesPanel Then
                    _tb.PageVisible = False
                    CType(_tb.Controls(0), StandardControlBoxesPanel).UpdatePanel()
                End If
                If TypeOf (_tb.Controls(0)) Is StandardControlBoxesPanelAdditional Then
                    _tb.PageVisible = False
                    CType(_tb.Controls(0), StandardControlBoxesPanelAdditional).UpdatePanel()
                End If
                If TypeOf (_tb.Controls(0)) Is SpecialControlBoxesPanel Then
                    _tb.PageVisible = False
                    CType(_tb.Controls(0), SpecialControlBoxesPanel).UpdatePanel()
                End If
                If TypeOf (_tb.Controls(0)) Is CableAndAccessoriesPanel Then
                    _tb.PageVisible = False
                End If
                If TypeOf (_tb.Controls(0)) Is CommissioningPanel Then
                    _tb.PageVisible = False
                End If
                If TypeOf (_tb.Controls(0)) Is GAEBPanel Then
                    _tb.PageVisible = False
                End If
                If TypeOf (_tb.Controls(0)) Is ResultsPanel Then
                    _tb.PageVisible = False
                End If

            Next
        Else
            ' bShowMsg turns the easycontrol checks into first-match rules: once one of them sets
            ' it, later checks guarded by "Not bShowMsg" are skipped. The total-count check for
            ' xcube has no such guard, so it is always evaluated. For example, with 30 FD modules
            ' the "> 24" rule fires, the following guarded checks are skipped, and the total check
            ' still runs.
            Dim bShowMsg As Boolean = False
            Dim _text As String = "Ausgewählter JALLEDOR Systemaufbau ist NICHT möglich!" & ControlChars.Lf & "Möchten Sie JALLEDOR Systemaufbau zurück setzen?"
            If _BindingData.CountELNOLOREasyControl > 2 And Not bShowMsg Then
                _bNoTNCEASYCONTROLS = True
                bShowMsg = True
            End If
            If _BindingData.CountASEMModulesFD > 62 And Not bShowMsg Then
                _bNoTNCEASYCONTROLS = True
                bShowMsg = True

            End If
            If _BindingData.CountASEMModulesFD > 24 And Not bShowMsg Then
                _bNoTNCEASYCONTROLS = True
                bShowMsg = True
            End If
            If _BindingData.KAEU + _BindingData.ExplosionProofSpringReturnAttenuator > 0 And Not bShowMsg Then
                _bNoTNCEASYCONTROLS = True
                bShowMsg = True
            End If
            If _BindingData.CountASEMModulesFD > 12 And _BindingData.CountASEPModulesFD > 0 And Not bShowMsg Then
                _bNoTNCEASYCONTROLS = True
                bShowMsg = True
            End If
            If _BindingData.CountASEMCModulesFD > 0 And Not bShowMsg Then
                _bNoTNCEASYCONTROLS = True
                bShowMsg = True
            End If
            If _BindingData.CountASEPModulesFDAbsolut + _BindingData.CountASEMModulesFD + _BindingData.CountASEMCModulesFD + _BindingData.CountASEMModulesSD > 61 Then
                _bNoTNCXCUBE = True
                bShowMsg = True

            End If
            ' When there are fewer than eight FD modules and no earlier rule has fired, the
            ' easycontrol button is checked. This raises its CheckedChanged handler but does not
            ' change the stored system.
            If _BindingData.CountASEMModulesFD < 8 And Not bShowMsg Then
                rbtnELNOLORSystemEasyControl.Checked = True
                bShowMsg = True

            End If

            If Not _BindingData.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.none Then

                _BindingData.Check_Warnings()
            End If
            ' The reset question is asked only when easycontrol is ruled out and is also the
            ' stored system. Otherwise the ruled-out variants are simply hidden in the Else
            ' branch.
            If _bNoTNCEASYCONTROLS = True And _BindingData.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.easycontrol Then

                If DevExpress.XtraEditors.XtraMessageBox.Show(_text, "FEHLER:", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    ' On Yes, the stored system becomes none, all easy-control boxes and net data
                    ' are deleted, special boxes are cleared, and the dependent pages are hidden.
                    _BindingData.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.none
                    If _BindingData.ELNOLOREasyControlBoxes.Count > 0 Then
                        ' ToList takes a snapshot first, so deleting items does not change the
                        ' sequence being walked by index.
                        Dim _boxes As IEnumerable(Of ELNOLOREasyControlBox) = _BindingData.ELNOLOREasyControlBoxes.ToList.[Select](Function(x) x)
                        For _imax = 0 To _boxes.Count - 1
                            _BindingData.DeleteELNOLOREasyControlBoxData(_boxes.ElementAtOrDefault(_imax))
                        Next
                    End If

                    If _BindingData.FentarioNetMainCount > 0 Then
                        Dim _data As IEnumerable(Of IFentarioNetData) = _BindingData.ControlBoxDataSource.ToList.[Select](Function(x) x)
                        For _imax = 0 To _data.Count - 1
                            _BindingData.DeleteFentarioNetData(_data.ElementAtOrDefault(_imax))
                        Next
                    End If

                    _BindingData.SpecialControlBoxes.Clear()
                    For Each _tb As DevExpress.XtraTab.XtraTabPage In CType(Me.Parent.Parent, DevExpress.XtraTab.XtraTabControl).TabPages
                        If TypeOf (_tb.Controls(0)) Is StandardControlBoxesPanel Then
                            _tb.PageVisible = False
                            CType(_tb.Controls(0), StandardControlBoxesPanel).UpdatePanel()
                        End If
                        If TypeOf (_tb.Controls(0)) Is StandardControlBoxesPanelAdditional Then
                            _tb.PageVisible = False
                            CType(_tb.Controls(0), StandardControlBoxesPanelAdditional).UpdatePanel()
                        End If
                        If TypeOf (_tb.Controls(0)) Is SpecialControlBoxesPanel Then
                            _tb.PageVisible = False
                            CType(_tb.Controls(0), SpecialControlBoxesPanel).UpdatePanel()
                        End If
                        If TypeOf (_tb.Controls(0)) Is CableAndAccessoriesPanel Then
                            _tb.PageVisible = False
                        End If
                        If TypeOf (_tb.Controls(0)) Is CommissioningPanel Then
                            _tb.PageVisible = False
                        End If
                        If TypeOf (_tb.Controls(0)) Is GAEBPanel Then
                            _tb.PageVisible = False
                        End If
                    Next


                    Check_SelectedELNOLORSystem()
                    If Not _BindingData.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.none Then

                        _BindingData.Check_Warnings()
                    End If
                    ' This nested call cannot reach the reset dialog again, because the stored
                    ' system is now none and the dialog needs easycontrol to be stored.
                    Prepare_Radiobuttons()
                Else
                    ' On No, the stored system is kept and the two explosion-proof counts that
                    ' feed the rule above are set to zero.
                    _BindingData.KAEU = 0
                    _BindingData.ExplosionProofSpringReturnAttenuator = 0

                    Dim _args As New DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs()
                    _args.Value = 0
                    TextEdit_ParseEditValue(txeKAEU, _args)
                    TextEdit_ParseEditValue(txeExplosionProofSpringReturnAttenuator, _args)
                    For Each _tb As DevExpress.XtraTab.XtraTabPage In CType(Me.Parent.Parent, DevExpress.XtraTab.XtraTabControl).TabPages
                        If TypeOf (_tb.Controls(0)) Is StandardControlBoxesPanel Then
                            _tb.PageVisible = False
                            CType(_tb.Controls(0), StandardControlBoxesPanel).UpdatePanel()
                        End If
                        If TypeOf (_tb.Controls(0)) Is StandardControlBoxesPanelAdditional Then
                            _tb.PageVisible = False
                            CType(_tb.Controls(0), StandardControlBoxesPanelAdditional).UpdatePanel()
                        End If
                        If TypeOf (_tb.Controls(0)) Is SpecialControlBoxesPanel Then
                            _tb.PageVisible = False
                            CType(_tb.Controls(0), SpecialControlBoxesPanel).UpdatePanel()
                        End If
                        If TypeOf (_tb.Controls(0)) Is CableAndAccessoriesPanel Then
                            _tb.PageVisible = False
                        End If
                        If TypeOf (_tb.Controls(0)) Is CommissioningPanel Then
                            _tb.PageVisible = False
                        End If
                        If TypeOf (_tb.Controls(0)) Is GAEBPanel Then
                            _tb.PageVisible = False
                        End If
                    Next
                    If Not _BindingData.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.none Then

                        _BindingData.Check_Warnings()
                    End If
                End If
            Else


                ' No reset was needed, so the ruled-out variants are hidden and the tab pages are
                ' rebuilt for the current state.
                If _bNoTNCEASYCONTROLS = True Then
                    rbtnELNOLORSystemEasyControl.Visible = False
                End If
                If _bNoTNCXCUBE = True Then
                    rbtnELNOLORSystemXCube.Visible = False
                End If
                Prepare_Tabpages()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Brings the buttons back in line with the stored system by checking the button whose Tag
    ''' matches it. The second loop also requires the button to be visible, and it disables apply
    ''' because nothing new is pending.
    ''' </summary>
    Private Sub Check_SelectedELNOLORSystem()
        If _bNoTNCEASYCONTROLS = True Then rbtnELNOLORSystemEasyControl.Visible = False
        If _bNoTNCXCUBE = True Then rbtnELNOLORSystemEasyControl.Visible = False

        Dim intselected As Integer = _BindingData.SelectedELNOLORSystem

        For Each _rb As RadioButton In gbELNOLORSystem.Controls
            If _rb.Tag.ToString = intselected.ToString Then
                _rb.Checked = True
            End If
        Next


        If _BindingData.SelectedELNOLORSystem <> MainWizardData.eSelectedELNOLORSystem.none Then
            For Each _rb As RadioButton In gbELNOLORSystem.Controls
                If _rb.Visible = True And ToInt(_rb.Tag) = _BindingData.SelectedELNOLORSystem Then
                    _rb.Checked = True
                    btnApplyTroxnetSystem.Enabled = False

                End If
            Next

        End If
    End Sub

#End Region


End Class
