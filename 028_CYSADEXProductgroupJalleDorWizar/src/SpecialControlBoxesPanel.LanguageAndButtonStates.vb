' Applies translated captions to the special control box panel and keeps its buttons and lookups
' consistent with the current selection and counts. OnLanguageChanged builds each caption key as
' _sPrefixForTranslation plus the control name, then calls Set_Tabpage_Warnings and
' Set_Tabpage_Data so tab icons, tooltips and the shared grid follow the new language. Each tab
' page carries its SpecialControlBox in Tag, and both tab helpers read it from there.
' ChangeEnablePropertyItemButtons derives the enabled state of the add and delete buttons from the
' count labels, the lookup selections and the expert mode check box. The handler helpers attach
' and detach one shared EditValueChanged handler on seven lookups, so they are meant to be called
' in pairs.
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Data

Partial Public Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

    ''' <summary>
    ''' Retranslates every caption from the supplied service, then rebuilds the tab warnings and the
    ''' data of the selected tab, because the warning tooltip and the grid contents also depend on
    ''' the language.
    ''' </summary>
    Public Sub OnLanguageChanged(ByVal message As Core.LanguageChangedMessage, ByVal service As Core.ITranslatingService)

        'Registerkarten
        lgSpecialControlBoxItems.Text = service.Translate(_sPrefixForTranslation & lgSpecialControlBoxItems.Name.ToString)
        '[ELNOLOR001]+
        lcgSpecialControlBoxes.Text = service.Translate(_sPrefixForTranslation & lcgSpecialControlBoxes.Name.ToString)
        lcgSpecialSystemInfo.Text = service.Translate(_sPrefixForTranslation & lcgSpecialSystemInfo.Name.ToString)
        lcgSpecialControlBoxInfo.Text = service.Translate(_sPrefixForTranslation & lcgSpecialControlBoxInfo.Name.ToString)
        '[ELNOLOR001]-
        'Buttons
        For Each lciChildItem As LayoutControlItem In lgSpecialControlBoxItems.Items
            ' Only layout items whose Tag is the string "translate" get a new caption; untagged
            ' items keep their current text.
            If TypeOf lciChildItem Is LayoutControlItem AndAlso lciChildItem.Tag IsNot Nothing AndAlso lciChildItem.Tag.ToString = "translate" Then
                lciChildItem.Text = service.Translate(_sPrefixForTranslation & lciChildItem.Name.ToString)
            End If
        Next

        btnAddControlBox.Text = service.Translate(_sPrefixForTranslation & btnAddControlBox.Name.ToString)

        If tcControlBoxes.TabPages.Count = 0 Then
            ' With no tab pages the placeholder in the delete caption is filled with an empty
            ' string, and any empty bracket pair that results is removed, so a template with the
            ' name in brackets leaves no bare "[]" behind.
            btnDeleteControlBox.Text = String.Format(Translate(_sPrefixForTranslation & btnDeleteControlBox.Name.ToString), "").Replace("[]", "")
        Else
            ' Uses the private Translate rather than the passed service, so in the development
            ' environment this caption becomes an empty string with the selected tab's text
            ' formatted into it.
            btnDeleteControlBox.Text = String.Format(Translate(_sPrefixForTranslation & btnDeleteControlBox.Name.ToString), tcControlBoxes.SelectedTabPage.Text.ToString)
        End If


        lciSpecialControllerMinCount.Text = service.Translate(_sPrefixForTranslation & lciSpecialControllerMinCount.Name.ToString)
        lciSpecialControllerCount.Text = service.Translate(_sPrefixForTranslation & lciSpecialControllerCount.Name.ToString)
        lciSlaves.Text = service.Translate(_sPrefixForTranslation & lciSlaves.Name.ToString)
        lciReserveModulesSpace.Text = service.Translate(_sPrefixForTranslation & lciReserveModulesSpace.Name.ToString)
        lciExpertMode.Text = service.Translate(_sPrefixForTranslation & lciExpertMode.Name.ToString)
        lciProductImage.Text = service.Translate(_sPrefixForTranslation & lciProductImage.Name.ToString)

        btnDummyCalculateBox.Text = service.Translate(_sPrefixForTranslation & btnDummyCalculateBox.Name.ToString)

        'Grid
        Common.Translate.TranslateGridViewColumns(_gv, _sPrefixForTranslation)

        '[ELNOLOR001]+
        Set_Tabpage_Warnings()

        Set_Tabpage_Data()
        '[ELNOLOR001]-


    End Sub

    ''' <summary>
    ''' Requires every tab page's Tag to hold a SpecialControlBox(Of SpecialControlBoxItem); a Tag
    ''' of Nothing would fail when NotEnoughSpace is read.
    ''' </summary>
    Private Sub Set_Tabpage_Warnings()
        ' Hinweis: Wird hauptsächlich für die Übersetzung benötigt.

        'Set tab warning
        For Each tabpage As XtraTabPage In tcControlBoxes.TabPages

            Dim controlbox As SpecialControlBox(Of SpecialControlBoxItem) = DirectCast(tabpage.Tag, SpecialControlBox(Of SpecialControlBoxItem))

            ' Image and tooltip are cleared first, so a box that has enough space again loses a
            ' warning set earlier.
            tabpage.Image = My.Resources.empty
            tabpage.Tooltip = String.Empty

            If controlbox.NotEnoughSpace Then

                tabpage.Image = My.Resources.Warning18
                ' The tooltip is looked up again on each call, which is why a language change has
                ' to run this method.
                tabpage.Tooltip = String.Format(Translate("ELNOLORMsgClassicControlWarning23"))

            End If


        Next


    End Sub


    Private Sub Set_Tabpage_Data()

        ' Does nothing when there are no tab pages or the selected page has no box in its Tag.
        If tcControlBoxes.TabPages.Count <> 0 AndAlso tcControlBoxes.SelectedTabPage.Tag IsNot Nothing Then
            ' The single grid _exdg is moved into whichever page is selected, because a WinForms
            ' control has only one parent and is removed from the previous page.
            tcControlBoxes.SelectedTabPage.Controls.Add(_exdg)
            ' Binds the box's items sorted by ItemType, so items of one type appear together in
            ' the grid.
            _exdg.DataSource = DirectCast(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).OrderBy(Function(i) i.ItemType)
            _exdg.RefreshDataSource()

            SetValues(tcControlBoxes.SelectedTabPage)

            GetSpecialControlBoxSize()

            ' Runs the calculation by calling the click handler directly with Nothing as event
            ' arguments, so that handler must not rely on its e parameter.
            btnDummyCalculateBox_Click(btnDummyCalculateBox, Nothing)

        End If


    End Sub


    ''' <summary>
    ''' Resolves the translating service from the service locator on each call and returns an empty
    ''' string in the development environment without touching the service.
    ''' </summary>
    Private Function Translate(ByVal _s As String) As String
        If Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment = True Then Return String.Empty
        Dim service As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Return service.Translate(_s)
    End Function


    ''' <summary>
    ''' Enables- or disables a button in case a listitem of a listbox is etiher selected or not
    ''' </summary>
    Private Sub ChangeEnablePropertyItemButtons()

        ' Layout of all fourteen add and delete buttons is suspended and resumed at the end, along
        ' with BeginUpdate on the layout group, so the many Enabled changes below are applied in
        ' one pass.
        btnAddDisplays.SuspendLayout()
        btnAddController.SuspendLayout()
        btnAddRepeater.SuspendLayout()
        btnAddRelay.SuspendLayout()
        btnAddSwitchingPowerSupply.SuspendLayout()
        btnAddASIPowerSupply.SuspendLayout()
        btnAddCable.SuspendLayout()

        btnDeleteDisplays.SuspendLayout()
        btnDeleteController.SuspendLayout()
        btnDeleteRepeater.SuspendLayout()
        btnDeleteRelay.SuspendLayout()
        btnDeleteSwitchingPowerSupply.SuspendLayout()
        btnDeleteASIPowerSupply.SuspendLayout()
        btnDeleteCable.SuspendLayout()

        lgSpecialControlBoxItems.BeginUpdate()

        ' A delete button is first enabled when its count label shows anything other than "0".
        If lblController.Text <> "0" Then
            btnDeleteController.Enabled = True
        Else
            btnDeleteController.Enabled = False
        End If

        If lblDisplays.Text <> "0" Then
            btnDeleteDisplays.Enabled = True
        Else
            btnDeleteDisplays.Enabled = False
        End If

        If lblRepeater.Text <> "0" Then
            btnDeleteRepeater.Enabled = True
        Else
            btnDeleteRepeater.Enabled = False
        End If

        If lblRelay.Text <> "0" Then
            btnDeleteRelay.Enabled = True
        Else
            btnDeleteRelay.Enabled = False
        End If


        ' This check runs after the count checks, so an empty lookup wins: with lblController "2"
        ' and lueController Nothing, btnDeleteController ends up disabled.
        If lueController.EditValue IsNot Nothing Then
            btnAddController.Enabled = True
        Else
            btnAddController.Enabled = False
            btnDeleteController.Enabled = False
        End If

        If lueDisplays.EditValue IsNot Nothing Then
            btnAddDisplays.Enabled = True
        Else
            btnAddDisplays.Enabled = False
            btnDeleteDisplays.Enabled = False
        End If

        If lueRepeater.EditValue IsNot Nothing Then
            btnAddRepeater.Enabled = True
        Else
            btnAddRepeater.Enabled = False
            btnDeleteRepeater.Enabled = False
        End If

        If lueRelay.EditValue IsNot Nothing Then
            btnAddRelay.Enabled = True
        Else
            btnAddRelay.Enabled = False
            btnDeleteRelay.Enabled = False
        End If


        ' Power supply lookups are editable only in expert mode; outside it they are read-only and
        ' their drop-down is blocked as well.
        If chkExpertMode.Checked Then


            lueSwitchingPowerSupply.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.False
            lueSwitchingPowerSupply.Properties.ReadOnly = Not chkExpertMode.Checked
            lueASiPowerSupply.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.False
            lueASiPowerSupply.Properties.ReadOnly = Not chkExpertMode.Checked


            If lueSwitchingPowerSupply.EditValue IsNot Nothing Then
                btnAddSwitchingPowerSupply.Enabled = True
            Else
                btnAddSwitchingPowerSupply.Enabled = False
                btnDeleteSwitchingPowerSupply.Enabled = False
            End If

            ' Here the count check comes after the lookup check, so the label wins: with
            ' lueSwitchingPowerSupply Nothing and lblSwitchingPowerSupply "1", the delete button
            ' ends up enabled.
            If lblSwitchingPowerSupply.Text <> "0" Then
                btnDeleteSwitchingPowerSupply.Enabled = True
            Else
                btnDeleteSwitchingPowerSupply.Enabled = False
            End If


            If lueASiPowerSupply.EditValue IsNot Nothing Then
                btnAddASIPowerSupply.Enabled = True
            Else
                btnAddASIPowerSupply.Enabled = False
                btnDeleteASIPowerSupply.Enabled = False
            End If

            If lblASIPowerSupply.Text <> "0" Then
                btnDeleteASIPowerSupply.Enabled = True
            Else
                btnDeleteASIPowerSupply.Enabled = False
            End If

        Else
            lueSwitchingPowerSupply.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.False
            lueSwitchingPowerSupply.Properties.ReadOnly = Not chkExpertMode.Checked
            lueASiPowerSupply.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.False
            lueASiPowerSupply.Properties.ReadOnly = Not chkExpertMode.Checked

            ' Outside expert mode all four power supply add and delete buttons are disabled
            ' whatever the counts are.
            btnAddSwitchingPowerSupply.Enabled = False
            btnDeleteSwitchingPowerSupply.Enabled = False

            btnAddASIPowerSupply.Enabled = False
            btnAddSwitchingPowerSupply.Enabled = False
            btnDeleteASIPowerSupply.Enabled = False

        End If

        lgSpecialControlBoxItems.EndUpdate()

        btnAddDisplays.ResumeLayout()
        btnAddController.ResumeLayout()
        btnAddRepeater.ResumeLayout()
        btnAddRelay.ResumeLayout()
        btnAddSwitchingPowerSupply.ResumeLayout()
        btnAddASIPowerSupply.ResumeLayout()
        btnAddCable.ResumeLayout()

        btnDeleteDisplays.ResumeLayout()
        btnDeleteController.ResumeLayout()
        btnDeleteRepeater.ResumeLayout()
        btnDeleteRelay.ResumeLayout()
        btnDeleteSwitchingPowerSupply.ResumeLayout()
        btnDeleteASIPowerSupply.ResumeLayout()
        btnDeleteCable.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Returns a new, empty box on each call.
    ''' </summary>
    Private Function CreateSpecialControlxBox() As SpecialControlBox(Of SpecialControlBoxItem)

        Return New SpecialControlBox(Of SpecialControlBoxItem)()


    End Function

    Private Function GETControllerType() As String

        Dim _ControllerType = Common.SpecialContolBoxStuff.GetJalleDorDPController

    End Function


#Region "AddHandler, RemoveHandler"

    ''' <summary>
    ''' Devs seem to call this QuoteFromSelected on combobox a few times while clicking with the
    ''' mouse button on an item; therefor we figure that its better to remove the eventhooks
    ''' completly in a function where the languagehandler is specified; this function RemoveHandler_EditValueChanged
    ''' should be called while adding expressions to the properites zo the combo and  if propertie are changed manually
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveHandler_EditValueChanged()

        ' Detaches the shared lue_EditValueChanged handler from all seven lookups; removing a
        ' handler that is not attached has no effect.
        RemoveHandler lueASiPowerSupply.EditValueChanged, AddressOf lue_EditValueChanged
        RemoveHandler lueDisplays.EditValueChanged, AddressOf lue_EditValueChanged
        RemoveHandler lueController.EditValueChanged, AddressOf lue_EditValueChanged
        RemoveHandler lueRepeater.EditValueChanged, AddressOf lue_EditValueChanged
        RemoveHandler lueRelay.EditValueChanged, AddressOf lue_EditValueChanged
        RemoveHandler lueSwitchingPowerSupply.EditValueChanged, AddressOf lue_EditValueChanged
        RemoveHandler lueCable.EditValueChanged, AddressOf lue_EditValueChanged

    End Sub

    Private Sub AddHandler_EditValueChanged()

        ' VB does not check for an existing subscription, so calling this twice without a
        ' RemoveHandler_EditValueChanged in between makes lue_EditValueChanged run twice per
        ' change.
        AddHandler lueASiPowerSupply.EditValueChanged, AddressOf lue_EditValueChanged
        AddHandler lueDisplays.EditValueChanged, AddressOf lue_EditValueChanged
        AddHandler lueController.EditValueChanged, AddressOf lue_EditValueChanged
        AddHandler lueRepeater.EditValueChanged, AddressOf lue_EditValueChanged
        AddHandler lueRelay.EditValueChanged, AddressOf lue_EditValueChanged
        AddHandler lueSwitchingPowerSupply.EditValueChanged, AddressOf lue_EditValueChanged
        AddHandler lueCable.EditValueChanged, AddressOf lue_EditValueChanged

    End Sub

#End Region

End Class
