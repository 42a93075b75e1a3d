' Sets up the lookup captions and builds the standard control box configuration on the wizard
' panel. OnLanguageChanged translates every caption, button and tab, then calls RefreshComboboxes
' so that items already loaded in the lookups are translated too. CreateStandardConfiguration
' reads the counts held in _BindingData and asks the user to confirm. It then clears the grid and
' fills the panel's own input controls, as a user would, before each row is fetched and added. It
' finally resets the inputs and flags and runs the warning check.
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.JalleDor.Common
Imports System.ComponentModel
Imports System.Linq
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils

Partial Friend Class StandardControlBoxesPanelAdditional
    Inherits CYSADEX.Productgroup.JalleDor.Wizards.AbstractSubPanel

#Region "Properties"

    ''' <summary>
    ''' Reads the count straight from _BindingData. The setter ignores the assigned value and only
    ''' refreshes the boxes grid, so setting this property through binding just redraws the grid.
    ''' </summary>
    Public Property CountASEMModulesFD() As Integer
        Get
            Return _BindingData.CountASEMModulesFD
        End Get
        Set(value As Integer)
            'Do not remove the prameter
            gridBoxesAndComponents.RefreshDataSource()
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as CountASEMModulesFD: reads the value from _BindingData, and the setter only
    ''' refreshes the grid.
    ''' </summary>
    Public Property CountASEMModulesSD() As Integer
        Get
            Return _BindingData.CountASEMModulesSD
        End Get
        Set(value As Integer)
            'Do not remove the prameter
            gridBoxesAndComponents.RefreshDataSource()
        End Set
    End Property
#End Region

#Region "Internal Methods"

    ''' <summary>
    ''' Change Language to selected language
    ''' </summary>
    ''' <param name="message">message send from UI</param>
    ''' <param name="service">translating service</param>
    ''' <remarks></remarks>
    Public Sub OnLanguageChanged(ByVal message As LanguageChangedMessage, ByVal service As CYSADEX.Core.ITranslatingService)
        ' Each caption is looked up by a fixed key. Several controls share a key, such as "Add",
        ' "Apply" and "ControllerConsole", so they always show the same text.
        lcgSystemInfo.Text = service.Translate("SystemInfo")
        lciControllerMinCount.Text = service.Translate("ASiControllerMinCount")
        lciControllerCount.Text = service.Translate("ASiControllerCount")
        lciControllerNet.Text = service.Translate("ASiControllerNet")


        lcgELNOLORBoxesAndComponents.Text = service.Translate("TNClcgELNOLORBoxesAndComponents")
        btnDelete.Text = service.Translate("Delete")
        btnDeleteAll.Text = service.Translate("DeleteAll")

        tpStandardControlBoxes.Text = service.Translate("TNCtpStandardControlBoxes")
        lciSCBController.Text = service.Translate("ASiControllerMaster")
        ' This caption is overwritten further down with the "TNClciTNCECBasicSystem" key, so the
        ' text set here never stays on screen after the method finishes.
        lciTNCECBasicSystem.Text = service.Translate("RelayModule")
        lciSCBCount.Text = service.Translate("Quantity")
        btnSCBAdd.Text = service.Translate("Add")
        btnSCBApply.Text = service.Translate("Apply")

        tpLooseComponents.Text = service.Translate("TNCtpLooseComponents")
        btnLCAdd.Text = service.Translate("Add")
        btnLCApply.Text = service.Translate("Apply")

        tpDisplaysAndControllers.Text = service.Translate("TNCtpDisplaysAndControllers")
        lciDACController.Text = service.Translate("ControllerConsole")
        lciDACControllerEthernet.Text = service.Translate("ControllerConsole")
        lciDACInstalledInControlBox.Text = service.Translate("ELNOLORInstalledInControlBox")
        lciLooseComponentsEthernet.Text = service.Translate("JalleDorponents")
        lciLooseComponentsDP.Text = service.Translate("JalleDorponents")
        lciLooseComponentCount.Text = service.Translate("FentarioNetLooseCompCount")
        btnDACAdd.Text = service.Translate("Add")
        btnDACApply.Text = service.Translate("Apply")

        CType(picControllerNetInfo.SuperTip.Items(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_StandardControlBoxes_ControllerNet")

        'Start: translating label for RBAs 30-Jul-2020
        lciControlboxName.Text = service.Translate("TNClciControlboxName")
        lciLooseComponetsName.Text = service.Translate("TNClciLooseComponetsName")
        lciDisplayName.Text = service.Translate("TNClciDisplayName")
        lciSlaves.Text = service.Translate("TNClciSlaves")
        lcgSummaryModules.Text = service.Translate("TNClcgSummaryModules")
        ' The key is built from the control's own Name. Renaming the layout item changes the key
        ' that is looked up.
        lciSumASEPModulesFD.Text = service.Translate("TNCEASY" & lciSumASEPModulesFD.Name.ToString)
        lciSumASEMModulesFD.Text = service.Translate("TNCEASY" & lciSumASEMModulesFD.Name.ToString)
        ' These items use the prefix "ELNOLOR", while the two above use "TNCEASY".
        lciSumASEMCModulesFD.Text = service.Translate("ELNOLOR" & lciSumASEMCModulesFD.Name.ToString)
        lciSumASEMModulesSD.Text = service.Translate("ELNOLOR" & lciSumASEMModulesSD.Name.ToString)
        lciSumRelay.Text = service.Translate("ELNOLOR" & lciSumRelay.Name.ToString)
        lciSumLightSwitches.Text = service.Translate("ELNOLOR" & lciSumLightSwitches.Name.ToString)
        ' This is the second assignment to this caption in the method, so this key's text is the
        ' one displayed.
        lciTNCECBasicSystem.Text = service.Translate("TNClciTNCECBasicSystem")
        'End: translating label for RBAs 30-Jul-2020

        CYSADEX.Productgroup.JalleDor.Common.Translate.TranslateGridViewColumns(gridViewBoxesAndComponents, _sPrefixForTranslation)

        'Start: translating dynamic combobox data
        RefreshComboboxes()
        'End: translating dynamic combobox data


    End Sub

    ''' <summary>
    ''' Each lookup is handled only when it has a DataSource. The source is cast to a BindingList of
    ''' the item type expected for that lookup, so any other source type throws an
    ''' InvalidCastException. After each item's Tranlate call, Refresh and RefreshEditValue make the
    ''' box show the new display text of the current selection.
    ''' </summary>
    Private Sub RefreshComboboxes()
        'translation of Standard controller combobox content. 14-Feb-2023
        If lueSCBController.Properties.DataSource IsNot Nothing Then
            For Each item As ControllerNumberItem In CType(lueSCBController.Properties.DataSource, BindingList(Of ControllerNumberItem))
                item.Tranlate()
            Next
            lueSCBController.Refresh()
            lueSCBController.RefreshEditValue()
        End If

        'translation of Standard controller network combobox content. 14-Feb-2023
        If lueControllerNet.Properties.DataSource IsNot Nothing Then
            For Each item As CrossLinkItem In CType(lueControllerNet.Properties.DataSource, BindingList(Of CrossLinkItem))
                item.Tranlate()
            Next
            lueControllerNet.Refresh()
            lueControllerNet.RefreshEditValue()
        End If

        'translation of Loose components dacp tabpage content. 14-Feb-2023
        If lueLooseComponentsDP.Properties.DataSource IsNot Nothing Then
            For Each item As LooseComponentItem In CType(lueLooseComponentsDP.Properties.DataSource, BindingList(Of LooseComponentItem))
                item.Tranlate()
            Next
            lueLooseComponentsDP.Refresh()
            lueLooseComponentsDP.RefreshEditValue()
        End If

        'translation of Loose components Ethernet/casacding tabpage content. 14-Feb-2023
        If lueLooseComponentsEthernet.Properties.DataSource IsNot Nothing Then
            For Each item As LooseComponentItem In CType(lueLooseComponentsEthernet.Properties.DataSource, BindingList(Of LooseComponentItem))
                item.Tranlate()
            Next
            lueLooseComponentsEthernet.Refresh()
            lueLooseComponentsEthernet.RefreshEditValue()
        End If

    End Sub


    ''' <summary>
    ''' Create for every active module a separate dataset for the standard configuration
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateStandardConfiguration()
        ' With no modules there is nothing to configure, so the method returns before any prompt,
        ' even when HasChanges is True.
        If _BindingData.TotalModuleCount = 0 Then
            Exit Sub
        End If
        ' This check is what stops a repeated prompt, because both the No answer and the normal
        ' end of this method clear HasChanges.
        If Not _BindingData.HasChanges Then
            Exit Sub
        End If

        Dim sMessage As String = Nothing

        ' The two conditions cannot both be true, so exactly one message is chosen: "create" when
        ' no boxes exist yet and "update" otherwise.
        If _BindingData.ELNOLOREasyControlBoxes.Count() = 0 Then
            sMessage = Translate("ELNOLORMsgCreateTNCEASYCONTROLStandardConfiguration")
        End If

        If _BindingData.ELNOLOREasyControlBoxes.Count() > 0 Then
            sMessage = Translate("ELNOLORMsgUpdateTNCEASYCONTROLStandardConfiguration")
        End If

        ' On No, nothing in the grid changes. The flags are reset so that the panel behaves as
        ' after a completed run.
        If XtraMessageBox.Show(sMessage, "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            _bShowMedia = True
            _BindingData.HasChanges = False
            Exit Sub
        End If

        ' _bShowMedia stays False while rows are deleted and re-added, and is set back to True at
        ' the end of the method.
        _bShowMedia = False

        ' All previously inserted rows are removed before new ones are added, so the configuration
        ' is rebuilt rather than appended to.
        DeleteAllInsertedRows()

        Dim elnolorEasyControlBoxData As ELNOLOREasyControlBox = Nothing

        ' A count of 1 adds one box with ELNOLOR-EC-Z02. A count of 2 adds a box with quantity 2 and
        ' ELNOLOR-EC-Z00, plus one TP070EC display. Any other value, including a fraction, adds
        ' nothing, but the old rows are still deleted.
        Dim mod20 As Double = _BindingData.CountELNOLOREasyControl

        ' The tab, name, count and relay module are set on the controls first, and only then is
        ' GetConfiguredSCBData called and its result passed to AddToGrid.
        If mod20 = 1 Then
            tcProductTypes.SelectedTabPage = tpStandardControlBoxes
            txeControlboxName.Text = "Standard 1"
            txeSCBCount.Text = "1"
            'Wird richtig über die Properties übersetzt
            lueSCBRelayModule.EditValue = lueSCBRelayModule.Properties.GetKeyValueByDisplayText("ELNOLOR-EC-Z02")

            elnolorEasyControlBoxData = GetConfiguredSCBData()
            AddToGrid(elnolorEasyControlBoxData, False)
        ElseIf mod20 = 2 Then
            tcProductTypes.SelectedTabPage = tpStandardControlBoxes
            txeControlboxName.Text = "Standard 1"
            txeSCBCount.Text = "2"
            lueSCBRelayModule.EditValue = lueSCBRelayModule.Properties.GetKeyValueByDisplayText("ELNOLOR-EC-Z00")
            elnolorEasyControlBoxData = GetConfiguredSCBData()
            AddToGrid(elnolorEasyControlBoxData, False)

            ' The second row is built on the displays tab. The count is set back to 1 for the
            ' display, while the name stays "Standard 1".
            tcProductTypes.SelectedTabPage = tpDisplaysAndControllers
            txeControlboxName.Text = "Standard 1"
            txeSCBCount.Text = "1"
            lueDACControllerDP.EditValue = lueDACControllerDP.Properties.GetKeyValueByDisplayText("TP070EC")

            elnolorEasyControlBoxData = GetConfiguredDacData()

            AddToGrid(elnolorEasyControlBoxData, False)

        End If

        ' These inputs are reset to their defaults so that values from the automatic configuration
        ' do not remain in the fields for manual entries.
        txeSCBCount.Text = "1"
        txeControlboxName.Text = ""
        txeLooseComponetsName.Text = ""
        txeDisplayName.Text = ""

        MyBase.ResumeLayout()

        ' The standard boxes tab is selected again, whichever tab was used last. The flags are
        ' then restored and Check_Warnings runs against the rebuilt data.
        tcProductTypes.SelectedTabPage = tpStandardControlBoxes
        _bShowMedia = True
        _BindingData.HasChanges = False
        _BindingData.Check_Warnings()

    End Sub

#End Region

End Class
