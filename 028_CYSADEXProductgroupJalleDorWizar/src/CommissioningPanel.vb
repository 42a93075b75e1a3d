' Builds a commissioning-services panel. It binds checkboxes, price editors and layout-item
' visibility to the inherited _BindingData object, and it keeps two DataTables: _dtServices, which
' backs a hidden grid and the report, and _dtMainServices, which is handed to
' _BindingData.TTNCServices. The constructor must run before AddDataBindings, because it creates
' _dtServices and the grid that AddServices and the export read. Each checkbox change re-runs
' _BindingData.Check_Warnings and then Calculate_ELNOLOR_Services. Price editors replace
' non-numeric or non-positive input with fixed defaults. The export button writes the grid to an
' Excel file, or opens a report preview or designer when Ctrl is held.
Imports System.ComponentModel
Imports DevExpress.XtraGrid
Imports CYSADEX.Data
Imports CYSADEX.Productgroup.JalleDor.Common.CommissioningData
Imports CYSADEX.Core
Imports Tools
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports DevExpress.XtraGrid.Columns
Imports CYSADEX.Core.Forms
Imports DevExpress.XtraGrid.Views.Grid
Imports evrilix.ListLabel23
Imports DevExpress.XtraEditors
Imports CommonServiceLocator

Partial Public Class CommissioningPanel
    Inherits AbstractSubPanel

    ''' <summary>
    ''' Hourly rate that the per-minute rate below is derived from.
    ''' </summary>
    Private Const _costs_per_hour As Double = 110.0R
    ''' <summary>
    ''' 110 / 60 gives about 1.8333 per minute, computed at compile time from the same hourly
    ''' figure.
    ''' </summary>
    Private Const _costs_per_minute As Double = 110.0R / 60.0R

    ''' <summary>
    ''' Fallback that txeTrainingPrice_ParseEditValue writes when the entered training price is not
    ''' a positive number.
    ''' </summary>
    Private Const _cost_default_trainingprice As Double = 1458.0R
    ''' <summary>
    ''' Fallback that txeEstimatedTimeSystemConnection_ParseEditValue writes when the entered time
    ''' is not a positive number.
    ''' </summary>
    Private Const _cost_default_morefunctiontime As Double = 120.0R

    ''' <summary>
    ''' Fallback price for the technical-inspection editor and, below, for the building-discussion
    ''' editor; both follow the same rule as the training price.
    ''' </summary>
    Private Const _cost_default_technicalinspection As Double = 1458.0R
    Private Const _cost_default_buildingdiscussion As Double = 1458.0R

    ''' <summary>
    ''' Created and configured in the constructor and owned by _exdg as its MainView; the export and
    ''' the group-row walk in SimpleButton1_Click read it.
    ''' </summary>
    Private WithEvents _gv As GridView
    Private _exdg As GridControl

    ''' <summary>
    ''' Schema is fixed in the constructor and rows are appended by AddServices. The same table is
    ''' both the grid's DataSource and the report's DataSource, so the column names written by
    ''' AddServices must match the ones added here exactly, or DataRow indexing throws.
    ''' </summary>
    Private _dtServices As System.Data.DataTable
    ''' <summary>
    ''' Recreated on every AddDataBindings call and then assigned to _BindingData.TTNCServices;
    ''' AddMainServices appends to whichever table is current.
    ''' </summary>
    Private _dtMainServices As DataTable

    ''' <summary>
    ''' Not assigned anywhere in the shown code, so it stays Nothing unless set elsewhere.
    ''' </summary>
    Private ELNOLORServicePrices As List(Of ELNOLORServicePrice)
    ''' <summary>
    ''' Stays Nothing until the first AddDataBindings call, which fills it once; the Double values
    ''' are copied at that moment, so later changes to the counts on _BindingData are not reflected
    ''' here.
    ''' </summary>
    Private AllFieldElements As Dictionary(Of String, Double) = Nothing

    ''' <summary>
    ''' Created on the first Ctrl-click of the export button and reused on later clicks.
    ''' </summary>
    Private WithEvents LL As ListLabel

    Public Sub New()
        MyBase.New()

        ' required for designer support - do not add custom code before or after 
        ' the call to initializecomponent
        InitializeComponent()

        ' The table is built before the grid is bound, so the grid picks up its columns when
        ' DataSource is assigned.
        _dtServices = New DataTable

        _dtServices.TableName = "ELNOLORServices"
        _dtServices.Columns.Add("MainType", Type.GetType("System.String"))
        _dtServices.Columns.Add("ParentType", Type.GetType("System.String"))
        _dtServices.Columns.Add("Type", Type.GetType("System.String"))
        _dtServices.Columns.Add("Caption", Type.GetType("System.String"))
        _dtServices.Columns.Add("Quantity", Type.GetType("System.Double"))
        _dtServices.Columns.Add("Offset", Type.GetType("System.Double"))
        _dtServices.Columns.Add("Price", Type.GetType("System.Double"))
        _dtServices.Columns.Add("Factor", Type.GetType("System.Double"))
        _dtServices.Columns.Add("Total Time", Type.GetType("System.Double"))
        _dtServices.Columns.Add("Total Price", Type.GetType("System.Double"))
        ' Holds Math.Ceiling of "Total Price" as set in AddServices, e.g. 1478.2 becomes 1479.
        _dtServices.Columns.Add("Total Price Integer", Type.GetType("System.Double"))


        ' The view is configured as a read-only, grouped display: no adding, deleting or editing,
        ' and no filter menus.
        _gv = New GridView

        '----- CONFIGURE GridView _gv -----
        _gv.Name = "gridViewMain"

        ' One-pixel separator line for fixed columns.
        _gv.FixedLineWidth = 1
        ' Focus is drawn around the whole row rather than a single cell, matching the row-select
        ' mode set below.
        _gv.FocusRectStyle = DrawFocusRectStyle.RowFullFocus

        _gv.OptionsMenu.EnableFooterMenu = False
        _gv.OptionsMenu.ShowAutoFilterRowItem = False

        ' Together with Editable = False below, the grid is display-only; every row comes from
        ' code.
        _gv.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        _gv.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        ' Groups open expanded, so grouped rows are visible without user action.
        _gv.OptionsBehavior.AutoExpandAllGroups = True
        _gv.OptionsBehavior.Editable = False

        _gv.OptionsFilter.AllowColumnMRUFilterList = False
        _gv.OptionsFilter.AllowFilterEditor = False
        _gv.OptionsFilter.AllowMRUFilterList = False

        ' Multiple whole rows can be selected, e.g. for copying, while cells stay non-editable.
        _gv.OptionsSelection.MultiSelect = True
        _gv.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect

        _gv.OptionsSelection.EnableAppearanceFocusedCell = False

        _gv.OptionsSelection.EnableAppearanceFocusedRow = False
        _gv.OptionsSelection.EnableAppearanceHideSelection = False
        ' In a DevExpress group format, {1} is the group value's display text, so group rows show
        ' only the value without the column caption.
        _gv.GroupFormat = "{1}"

        _gv.OptionsView.ShowGroupPanel = False
        '------------------------------


        _exdg = New GridControl
        _exdg.MainView = _gv
        _exdg.Dock = DockStyle.Fill
        _exdg.Size = New System.Drawing.Size(500, 500)
        _exdg.Visible = True

        ' Clears any earlier binding before assigning the table, so the grid always rebuilds its
        ' columns from _dtServices.
        _exdg.DataSource = Nothing
        _exdg.DataSource = _dtServices

        ' At this point the table has no rows, so columns are sized to their headers.
        _gv.BestFitColumns()

        ' The grid is placed in pnlGrid, whose layout item is later forced hidden in
        ' AddDataBindings.
        pnlGrid.Controls.Add(_exdg)
    End Sub

    ''' <summary>
    ''' Called by the base panel to bind controls to _BindingData, which must already be set. Every
    ''' binding is cleared before it is added again, because WinForms throws when a second binding
    ''' targets the same property, so the method can run more than once.
    ''' </summary>
    Protected Overrides Sub AddDataBindings()
        InitPictureEditControls(peAddressingInfo, peAddressingInfo, peAdditionalCommissioningInfo, peTrainingPriceInfo,
                                peGLTInfo, pe1to1Info, peTechnicalInspectionInfo, peTechnicalInspectionInputInfo,
                                peBuildingDiscussionInfo, peBuildingDiscussionInputInfo)


        chbStarting.DataBindings.Clear()
        ' OnPropertyChanged writes the checkbox value back to _BindingData as soon as the editor
        ' value changes, not when the control loses focus.
        chbStarting.DataBindings.Add("EditValue", _BindingData, "CheckedStarting", False, DataSourceUpdateMode.OnPropertyChanged)
        lciAddressing.DataBindings.Clear()
        ' Every item in the starting group is bound to the same ShowStarting property, so one
        ' property on the data object shows or hides the whole group at once.
        lciAddressing.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciAddressingInfo.DataBindings.Clear()
        lciAddressingInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciConfiguration.DataBindings.Clear()
        lciConfiguration.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciConfigurationInfo.DataBindings.Clear()
        lciConfigurationInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciGLT.DataBindings.Clear()
        lciGLT.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciGLTInfo.DataBindings.Clear()
        lciGLTInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciInOperation.DataBindings.Clear()
        lciInOperation.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciInOperationInfo.DataBindings.Clear()
        lciInOperationInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciCheck.DataBindings.Clear()
        lciCheck.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciCheckInfo.DataBindings.Clear()
        lciCheckInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lci1to1.DataBindings.Clear()
        lci1to1.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lci1to1Info.DataBindings.Clear()
        lci1to1Info.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciAdditionalCommissioning.DataBindings.Clear()
        lciAdditionalCommissioning.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciAdditionalCommissioningInfo.DataBindings.Clear()
        lciAdditionalCommissioningInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciTechnicalInspection.DataBindings.Clear()
        lciTechnicalInspection.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciTechnicalInspectionInfo.DataBindings.Clear()
        lciTechnicalInspectionInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciBuildingDiscussion.DataBindings.Clear()
        lciBuildingDiscussion.DataBindings.Add("Visibility", _BindingData, "ShowStarting")
        lciBuildingDiscussionInfo.DataBindings.Clear()
        lciBuildingDiscussionInfo.DataBindings.Add("Visibility", _BindingData, "ShowStarting")

        ' The grid's layout item and LayoutControlItem1 are set to Never without any binding, so
        ' the services grid is not shown in the panel whatever the data says.
        lciGrid.DataBindings.Clear()
        lciGrid.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        lciTrainingPrice.DataBindings.Clear()
        ' The training-price editor and its info icon follow ShowAdditionalCommissioning; the
        ' inspection and discussion inputs below follow their own Show properties in the same way.
        lciTrainingPrice.DataBindings.Add("Visibility", _BindingData, "ShowAdditionalCommissioning")
        lciTrainingPriceInfo.DataBindings.Clear()
        lciTrainingPriceInfo.DataBindings.Add("Visibility", _BindingData, "ShowAdditionalCommissioning")
        lciTechnicalInspectionInput.DataBindings.Clear()
        lciTechnicalInspectionInput.DataBindings.Add("Visibility", _BindingData, "ShowTechnicalInspection")
        lciTechnicalInspectionInputInfo.DataBindings.Clear()
        lciTechnicalInspectionInputInfo.DataBindings.Add("Visibility", _BindingData, "ShowTechnicalInspection")
        lciBuildingDiscussionInput.DataBindings.Clear()
        lciBuildingDiscussionInput.DataBindings.Add("Visibility", _BindingData, "ShowBuildingDiscussion")
        lciBuildingDiscussionInputInfo.DataBindings.Clear()
        lciBuildingDiscussionInputInfo.DataBindings.Add("Visibility", _BindingData, "ShowBuildingDiscussion")

        ' The checkbox still holds its value from before this call, because its binding is only
        ' re-created further down. When it is checked, the training items are forced to Always,
        ' overriding the value the binding just pulled in until ShowAdditionalCommissioning
        ' changes.
        If chbAdditionalCommissioning.Checked Then
            peAdditionalCommissioningInfo.ToolTip = "... commissioning ..."
            peAdditionalCommissioningInfo.Image = My.Resources.info
            lciTrainingPrice.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            lciTrainingPriceInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If

        chbConfiguration.DataBindings.Clear()
        chbConfiguration.DataBindings.Add("EditValue", _BindingData, "CheckedConfiguration", False, DataSourceUpdateMode.OnPropertyChanged)
        chbGLT.DataBindings.Clear()
        chbGLT.DataBindings.Add("EditValue", _BindingData, "CheckedGLT", False, DataSourceUpdateMode.OnPropertyChanged)
        chbAddressing.DataBindings.Clear()
        chbAddressing.DataBindings.Add("EditValue", _BindingData, "CheckedAddressing", False, DataSourceUpdateMode.OnPropertyChanged)

        chbInOperation.DataBindings.Clear()
        chbInOperation.DataBindings.Add("EditValue", _BindingData, "CheckedInOperation", False, DataSourceUpdateMode.OnPropertyChanged)
        chbSystemCheck.DataBindings.Clear()
        chbSystemCheck.DataBindings.Add("EditValue", _BindingData, "CheckedSystemCheck", False, DataSourceUpdateMode.OnPropertyChanged)
        chb1to1.DataBindings.Clear()
        chb1to1.DataBindings.Add("EditValue", _BindingData, "Checked1to1", False, DataSourceUpdateMode.OnPropertyChanged)
        chbAdditionalCommissioning.DataBindings.Clear()
        chbAdditionalCommissioning.DataBindings.Add("EditValue", _BindingData, "CheckedAdditionalCommissioning", False, DataSourceUpdateMode.OnPropertyChanged)
        chbTechnicalInspection.DataBindings.Clear()
        chbTechnicalInspection.DataBindings.Add("EditValue", _BindingData, "CheckedTechnicalInspection", False, DataSourceUpdateMode.OnPropertyChanged)
        chbBuildingDiscussion.DataBindings.Clear()
        chbBuildingDiscussion.DataBindings.Add("EditValue", _BindingData, "CheckedBuildingDiscussion", False, DataSourceUpdateMode.OnPropertyChanged)

        txeTrainingPrice.DataBindings.Clear()
        ' No update mode is given, so the default OnValidation applies: the price reaches
        ' _BindingData only when the editor validates, after its ParseEditValue handler has
        ' replaced invalid input.
        txeTrainingPrice.DataBindings.Add("EditValue", _BindingData, "TrainingPrice")
        txeTechnicalInspectionInput.DataBindings.Clear()
        txeTechnicalInspectionInput.DataBindings.Add("EditValue", _BindingData, "TechnicalInspectionPrice")
        txeBuildingDiscussionInput.DataBindings.Clear()
        txeBuildingDiscussionInput.DataBindings.Add("EditValue", _BindingData, "BuildingDiscussionPrice")

        ' Filled only on the first call. Dictionary.Add would throw on a duplicate key, so each
        ' literal key below must stay distinct.
        If AllFieldElements Is Nothing Then
            AllFieldElements = New Dictionary(Of String, Double)
            AllFieldElements.Add("BSK1L", _BindingData.FusibleLinkOneSwitch)
            AllFieldElements.Add("BSK2L", _BindingData.FusibleLinkTwoSwitches)
            AllFieldElements.Add("BSK", _BindingData.WithSpringReturnAttenuator)
            AllFieldElements.Add("ÜBSK", _BindingData.AirTransferApplication)
            AllFieldElements.Add("JZ", _BindingData.LeafDampers)
            AllFieldElements.Add("KÜSCHENBSK", _BindingData.KAEU)
            AllFieldElements.Add("EXBSK", _BindingData.ExplosionProofSpringReturnAttenuator)
            AllFieldElements.Add("RM", _BindingData.SmokeDetectors)
            AllFieldElements.Add("LightSwitch", _BindingData.LightSwitches)
            AllFieldElements.Add("Relay", _BindingData.CountRelays)
        End If

        ' A fresh table on every call replaces the one previously assigned to TTNCServices, so
        ' rows added by AddMainServices before this point are no longer reachable from
        ' _BindingData.
        _dtMainServices = New DataTable

        _dtMainServices.TableName = "MainELNOLORServices"
        _dtMainServices.Columns.Add("Caption", Type.GetType("System.String"))
        _dtMainServices.Columns.Add("Description", Type.GetType("System.String"))
        _dtMainServices.Columns.Add("AdditionalDescription", Type.GetType("System.String"))
        _dtMainServices.Columns.Add("Quantity", Type.GetType("System.Double"))
        _dtMainServices.Columns.Add("Price", Type.GetType("System.Double"))

        _BindingData.TTNCServices = _dtMainServices
    End Sub

    ''' <summary>
    ''' Refreshes the group caption, the tagged item captions and the info tooltips from the given
    ''' translating service.
    ''' </summary>
    Public Sub OnLanguageChanged(ByVal message As CYSADEX.Core.LanguageChangedMessage, ByVal service As CYSADEX.Core.ITranslatingService)

        ' The key is "ELNOLOR" plus the control name, e.g. "TNClcgAdditionalCommissioningQuestions".
        ' Renaming a control in the designer changes its key.
        lcgAdditionalCommissioningQuestions.Text = service.Translate("ELNOLOR" & lcgAdditionalCommissioningQuestions.Name.ToString)

        ' Only items whose Tag is the string "translate" get new text; untagged items keep
        ' whatever caption they already have.
        For Each itm As DevExpress.XtraLayout.LayoutControlItem In lcgAdditionalCommissioningQuestions.Items
            If TypeOf itm Is DevExpress.XtraLayout.LayoutControlItem Then
                If Not itm.Tag Is Nothing AndAlso itm.Tag.ToString = "translate" Then
                    itm.Text = service.Translate("ELNOLOR" & itm.Name.ToString)
                End If
            End If
        Next

        ' Tooltips use fixed keys rather than control names, so renaming these picture edits does
        ' not change their translation keys.
        peBuildingDiscussionInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionBuildingDiscussion")
        peTechnicalInspectionInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionTechnicalInspection")
        pe1to1Info.ToolTip = service.Translate("ELNOLORServiceDescription1to1Check")
        peInOperationInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionInOperationCosts")
        peAddressingInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionAddressingCosts")
        pelciConfigurationInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionDocumentationCosts")
        peAdditionalCommissioningInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionAdditionalTraining")
        peGLTInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionGLTCosts")
        peCheckInfo.ToolTip = service.Translate("ELNOLORServiceDescriptionSystemCheck")
    End Sub

    ''' <summary>
    ''' Public entry point that every checkbox handler and every valid price entry calls after the
    ''' warnings are refreshed.
    ''' </summary>
    Public Sub Calculate_ELNOLOR_Services()

    End Sub

    ''' <summary>
    ''' Visibility of the starting group comes from the ShowStarting bindings, not from this
    ''' handler.
    ''' </summary>
    Private Sub chbStarting_CheckedChanged(sender As Object, e As EventArgs) Handles chbStarting.CheckedChanged
    End Sub

    ''' <summary>
    ''' Each checkbox handler follows the same order: refresh warnings on the data object if one is
    ''' attached, then call Calculate_ELNOLOR_Services even when _BindingData is Nothing.
    ''' </summary>
    Private Sub chbSystemCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chbSystemCheck.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    Private Sub chb1to1_CheckedChanged(sender As Object, e As EventArgs) Handles chb1to1.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    Private Sub chbTechnicalInspection_CheckedChanged(sender As Object, e As EventArgs) Handles chbTechnicalInspection.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    Private Sub chbBuildingDiscussion_CheckedChanged(sender As Object, e As EventArgs) Handles chbBuildingDiscussion.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    Private Sub chbAddressing_CheckedChanged(sender As Object, e As EventArgs) Handles chbAddressing.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    Private Sub chbAdditionalCommissioning_CheckedChanged(sender As Object, e As EventArgs) Handles chbAdditionalCommissioning.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    ''' <summary>
    ''' Wired to chbGLT through its Handles clause, despite the handler's name.
    ''' </summary>
    Private Sub chbMoreFunction_CheckedChanged(sender As Object, e As EventArgs) Handles chbGLT.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    Private Sub chbConfiguration_CheckedChanged(sender As Object, e As EventArgs) Handles chbConfiguration.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    Private Sub chbInOperation_CheckedChanged(sender As Object, e As EventArgs) Handles chbInOperation.CheckedChanged
        If _BindingData IsNot Nothing Then
            Call _BindingData.Check_Warnings()
        End If
        Calculate_ELNOLOR_Services()
    End Sub

    ''' <summary>
    ''' Returns a new list of the items in ControlBoxDataSource whose runtime type is T; OfType
    ''' skips null entries and other types. _BindingData must not be Nothing.
    ''' </summary>
    Private Function GetData(Of T As IFentarioNetData)() As IList(Of T)
        Return _BindingData.ControlBoxDataSource.OfType(Of T).ToList
    End Function

    ''' <summary>
    ''' Invalid input is replaced rather than rejected: "abc", "0" or "-3" become 1458, while "250"
    ''' is kept and triggers a recalculation. OrElse short-circuits, so CDbl only runs on values
    ''' IsNumeric accepted.
    ''' </summary>
    Private Sub txeTrainingPrice_ParseEditValue(sender As Object, e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeTrainingPrice.ParseEditValue

        If Not IsNumeric(e.Value) OrElse CDbl(e.Value) <= 0 Then
            e.Value = _cost_default_trainingprice
        Else
            e.Value = e.Value
            If _BindingData IsNot Nothing Then
                Call Calculate_ELNOLOR_Services()
            End If
            ' Handled is set only for accepted input; for replaced input the editor continues its
            ' own parsing with the default value.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule with the time default, e.g. "-5" becomes 120. This handler has no Handles clause,
    ''' so it only runs if it is attached to an editor elsewhere.
    ''' </summary>
    Private Sub txeEstimatedTimeSystemConnection_ParseEditValue(sender As Object, e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs)
        If Not IsNumeric(e.Value) OrElse CDbl(e.Value) <= 0 Then
            e.Value = _cost_default_morefunctiontime
        Else
            e.Value = e.Value
            If _BindingData IsNot Nothing Then
                Call Calculate_ELNOLOR_Services()
            End If
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the training price, with the technical-inspection default of 1458.
    ''' </summary>
    Private Sub txeTechnicalInspectionInput_ParseEditValue(sender As Object, e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeTechnicalInspectionInput.ParseEditValue
        If Not IsNumeric(e.Value) OrElse CDbl(e.Value) <= 0 Then
            e.Value = _cost_default_technicalinspection
        Else
            e.Value = e.Value
            If _BindingData IsNot Nothing Then
                Call Calculate_ELNOLOR_Services()
            End If
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule again, with the building-discussion default.
    ''' </summary>
    Private Sub txeBuildingDiscussionInput_ParseEditValue(sender As Object, e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeBuildingDiscussionInput.ParseEditValue
        If Not IsNumeric(e.Value) OrElse CDbl(e.Value) <= 0 Then
            e.Value = _cost_default_buildingdiscussion
        Else
            e.Value = e.Value
            If _BindingData IsNot Nothing Then
                Call Calculate_ELNOLOR_Services()
            End If
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Selecting all text on click lets typing replace the whole price in these two editors.
    ''' </summary>
    Private Sub TextEdit_Click(sender As Object, e As EventArgs) Handles txeBuildingDiscussionInput.Click, txeTechnicalInspectionInput.Click
        CType(sender, TextEdit).SelectAll()
    End Sub

    Private Sub InitPictureEditControls(ParamArray items As PictureEdit())
        For Each item In items
        Next
    End Sub

    ''' <summary>
    ''' Appends one service row. Every row gets MainType "10 - Root", so all rows share a single
    ''' top-level value. Total Price adds the offset to the given total; e.g. total 1458.4 with
    ''' offset 20 gives 1478.4, and Total Price Integer gives 1479. A whole number such as 1478.0
    ''' stays 1478.
    ''' </summary>
    Private Sub AddServices(_ParentType As String, _Caption As String, _Type As String, _Quantity As Double, _TotalTime As Double, _Preis As Double, _Factor As Double, _Total As Double, _Offset As Double)
        Dim drSERVICES As DataRow
        drSERVICES = _dtServices.NewRow
        drSERVICES("MainType") = "10 - Root"
        drSERVICES("ParentType") = _ParentType
        drSERVICES("Type") = _Type
        drSERVICES("Caption") = _Caption
        drSERVICES("Factor") = _Factor
        drSERVICES("Offset") = _Offset
        drSERVICES("Quantity") = _Quantity
        drSERVICES("Price") = _Preis
        drSERVICES("Total Time") = _TotalTime
        drSERVICES("Total Price") = _Total + _Offset
        drSERVICES("Total Price Integer") = Math.Ceiling(_Total + _Offset)

        _dtServices.Rows.Add(drSERVICES)
    End Sub

    ''' <summary>
    ''' Appends one row to the table currently held by TTNCServices. Caption, Description and
    ''' AdditionalDescription are translated; Quantity and Price are stored as given.
    ''' </summary>
    Private Sub AddMainServices(_Caption As String, _Decsription As String, _AdditionalDecsription As String, _Quantity As Double, _Preis As Double)
        Dim drMainSERVICES As DataRow
        drMainSERVICES = _dtMainServices.NewRow
        ' Keys are built by prefix, e.g. a caption "Training" is looked up as
        ' "ELNOLORServiceTraining". Descriptions use the "ELNOLORServiceDescription" prefix instead.
        drMainSERVICES("Caption") = Translate("ELNOLORService" & _Caption)
        drMainSERVICES("Description") = Translate("ELNOLORServiceDescription" & _Decsription)
        ' The additional description uses the plain "ELNOLORService" prefix, not the Description
        ' prefix.
        drMainSERVICES("AdditionalDescription") = Translate("ELNOLORService" & _AdditionalDecsription)
        drMainSERVICES("Quantity") = _Quantity
        drMainSERVICES("Price") = _Preis
        _dtMainServices.Rows.Add(drMainSERVICES)
    End Sub

    ''' <summary>
    ''' Resolves the translating service from the global ServiceLocator on every call, so the
    ''' locator must be configured before rows are added.
    ''' </summary>
    Private Function Translate(ByVal _s As String) As String
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(_s)
    End Function

    ''' <summary>
    ''' The Ctrl key state at click time picks the path: with Ctrl held, the services table is sent
    ''' to the ListLabel report preview (Shift as well opens the report designer); otherwise the
    ''' grid is exported to an Excel file and opened.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        Dim do_debug As Boolean = True
        Me.Cursor = Cursors.WaitCursor

        Select Case My.Computer.Keyboard.CtrlKeyDown
            Case True
                If do_debug = True Then

                    ' A new form and preview control are built on every click; the form is shown
                    ' without blocking once printing returns.
                    Dim LL_Form As System.Windows.Forms.Form = New DevExpress.XtraEditors.XtraForm
                    Dim LL_PreviewControl As New evrilix.ListLabel23.ListLabelPreviewControl

                    ' The report component is created once and kept in LL for later clicks.
                    If LL Is Nothing Then
                        LL = New ListLabel
                    End If

                    LL_PreviewControl.SetZoom(evrilix.ListLabel23.LlZoomMode.FitPageWidth, 150)
                    LL_PreviewControl.BackColor = System.Drawing.SystemColors.Window
                    LL_PreviewControl.CloseMode = evrilix.ListLabel23.LlPreviewControlCloseMode.Immediately
                    LL_PreviewControl.CurrentPage = CType(0, Short)
                    LL_PreviewControl.Dock = System.Windows.Forms.DockStyle.Fill
                    LL_PreviewControl.ForceReadOnly = False
                    LL_PreviewControl.Location = New System.Drawing.Point(0, 128)
                    LL_PreviewControl.Name = "LLPreviewControl"
                    LL_PreviewControl.Size = New System.Drawing.Size(712, 475)
                    LL_PreviewControl.SlideshowMode = False
                    LL_PreviewControl.TabIndex = 13
                    LL_PreviewControl.Text = "listLabelPreviewControl1"
                    LL_PreviewControl.ToolbarButtons.Exit = LlButtonState.Default
                    LL_PreviewControl.ToolbarButtons.GotoFirst = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.GotoLast = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.GotoNext = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.GotoPrev = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.NextFile = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.PageRange = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.PreviousFile = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.PrintAllPages = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.PrintCurrentPage = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.PrintToFax = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.SaveAs = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.SearchNext = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.SearchOptions = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.SearchStart = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.SearchText = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.SendTo = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.SlideshowMode = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.ZoomCombo = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.ZoomReset = LlButtonState.Visible
                    LL_PreviewControl.ToolbarButtons.ZoomRevert = LlButtonState.Visible
                    LL_PreviewControl.UseWaitCursor = False
                    LL_PreviewControl.ToolbarButtons.ZoomTimes2 = LlButtonState.Visible

                    LL_Form.Size = New System.Drawing.Size(1000, 1100)
                    LL_Form.StartPosition = FormStartPosition.CenterScreen
                    LL_Form.Controls.Add(LL_PreviewControl)

                    Try
                        LL.DataSource = _dtServices
                        LL.AutoShowSelectFile = True
                        LL.AutoProjectFile = "C:\temp\list_and_label_test\MySimple_B.lst"

                        ' The flags are combined with Or, so both preview output and
                        ' print-to-current-start apply.
                        LL.AutoDestination = LlPrintMode.Preview Or LlPrintMode.PrintToCurrentStart

                        LL.AutoShowPrintOptions = False

                        LL.PreviewControl = LL_PreviewControl

                        ' Makes varShowOnlyTotal available to the report project with the value
                        ' False.
                        LL.Variables.Add("varShowOnlyTotal", False)

                        If My.Computer.Keyboard.ShiftKeyDown Then
                            LL.Design()
                        Else
                            ' Renders the list project into the preview control attached above,
                            ' with a "C:\temp" directory passed as the final argument.
                            LL.Print(LlProject.List, LL.AutoProjectFile, False, LlPrintMode.Preview, LlBoxType.None, "LL-Preview", False, "C:\temp")
                        End If

                    Catch ex As ListLabelException
                        ' Only ListLabelException is caught here; any other exception leaves the
                        ' method, with the cursor reset by Finally.
                        MessageBox.Show("Information: " & ex.Message & Chr(13) & Chr(10) & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Finally
                        Me.Cursor = Cursors.Default
                    End Try


                    ' The preview form is shown even when a ListLabelException was caught.
                    LL_Form.Show()

                    Exit Sub
                End If

            Case Else
                Try
                    ' A Nothing result skips the export and only resets the cursor.
                    Dim ExcelExportFile As System.IO.FileInfo = CYSADEX.Productgroup.JalleDor.Common.Translate.ExcelExportFile()
                    If ExcelExportFile IsNot Nothing Then

                        ' Turning off AutoWidth lets exported columns keep their own widths
                        ' instead of being squeezed to the page width.
                        _gv.OptionsPrint.AutoWidth = False

                        ' The extension is compared ignoring case; any other extension exports
                        ' nothing.
                        Select Case ExcelExportFile.Extension.ToLowerInvariant()
                            ' The grid control exports through its MainView, so the file reflects
                            ' _gv's current grouping and layout.
                            Case ".xlsx" : _exdg.ExportToXlsx(ExcelExportFile.FullName)

                            Case ".xls" : _exdg.ExportToXls(ExcelExportFile.FullName)

                            Case Else
                                Exit Select
                        End Select

                        Me.Cursor = Cursors.Default
                        ' Opens the file with the shell's associated application.
                        System.Diagnostics.Process.Start(ExcelExportFile.FullName)
                    End If

                    Me.Cursor = Cursors.Default

                Catch ex As Exception
                    ' Any failure during export or opening is shown with a translated "File IO
                    ' Error" title after the cursor is restored.
                    Me.Cursor = Cursors.Default
                    Dim _Translate As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
                    DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, _Translate.Translate("File IO Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Walks the grid's visible rows and, for every group row after the first, shows its display
    ''' text and the value of the first group summary item. With three group rows, messages appear
    ''' for the second and third. _gv.GroupSummary must contain at least one item.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs)
        Dim i As Integer
        Dim intCounter As Integer = 0
        For i = 0 To _gv.RowCount - 1
            ' RowCount counts visible rows, including group rows, so index i is turned into a row
            ' handle before testing whether it is a group row.
            Dim rowHandle As Integer = _gv.GetVisibleRowHandle(i)
            If _gv.IsGroupRow(rowHandle) Then
                intCounter = intCounter + 1
                If intCounter > 1 Then
                    MsgBox(_gv.GetGroupRowDisplayText(rowHandle) _
                    + Microsoft.VisualBasic.ControlChars.Lf + _gv.GetGroupSummaryValue(rowHandle, _gv.GroupSummary(0)).ToString())
                End If
            End If
        Next
    End Sub

End Class
