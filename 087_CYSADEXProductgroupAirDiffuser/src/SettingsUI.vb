' Binds a settings panel for room, raster, result and comfort values to a SettingsData object.
' Assigning Data copies each stored value into its input control, and each control's Validated or
' EditValueChanged handler writes its value back into that object, doing nothing while no object
' is assigned. The room type is picked from a tree of room categories inside a popup: group nodes
' only expand or collapse, and a chosen leaf stores its Key and closes the popup. Translate
' relabels the panel and reloads the category tree, and the Default button asks the settings
' service to reset SettingsData.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports Tools.Interchange

Public Class SettingsUI
    Implements ISettingsUI(Of SettingsData)

    ''' <summary>
    ''' Nothing until Data is assigned; every write-back handler checks it first, so edits made
    ''' before then are not stored anywhere.
    ''' </summary>
    Private _Data As SettingsData

    Public Property Data As SettingsData Implements ISettingsUI(Of SettingsData).Data
        Get
            Return _Data
        End Get
        Set(value As SettingsData)
            _Data = value
            ' Refreshes all controls from the newly assigned object straight away.
            SynchronizeControlData()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' The lookup rows and standard values are set here, before any Data assignment, so that
        ' SynchronizeControlData has rows in cboNorm to match.
        InitializeControlValues()
    End Sub

    Private Sub InitializeControlValues()
        RasterInput.StandardValues      = SettingsValues.RasterValues
        ResultCountInput.StandardValues = SettingsValues.NumbersPerSeries
        InitializeLookUpEditWithValues(cboNorm, SettingsValues.NormValues)
        InitializeRoomCategories()
    End Sub

    Private Sub InitializeLookUpEditWithValues(ByVal lue As LookUpEdit, ByVal data() As Object)
        ' Each entry's ToString text is used for both the stored value and the shown text;
        ' translation later changes only the shown text.
        lue.Properties.DataSource = CreateLookupEditValues(data)
        ' The drop-down is sized to the entry count, so three entries give three visible rows with
        ' no scrolling.
        lue.Properties.DropDownRows = data.Count
        lue.Properties.Columns.Add(New LookUpColumnInfo("Text"))
        lue.Properties.ValueMember = "Value"
        lue.Properties.DisplayMember = "Text"
    End Sub

    Private Sub InitializeRoomCategories()
        ' The flat list becomes a hierarchy: a row whose ParentKey equals another row's Key is
        ' shown as that row's child.
        roomCategoryTreeList.DataSource = RoomCategoryFactory.Create()
        roomCategoryTreeList.KeyFieldName = "Key"
        roomCategoryTreeList.ParentFieldName = "ParentKey"

        Dim x = roomCategoryTreeList.Appearance.FocusedCell
    End Sub

    Private Sub SynchronizeControlData()
        ' With no settings object there is nothing to show, so the controls keep their current
        ' values.
        If _Data Is Nothing Then
            Exit Sub
        End If

        RasterInput.InternalValue         = _Data.Raster
        RoomWidthInput.InternalValue      = _Data.RoomWidth
        RoomLengthInput.InternalValue     = _Data.RoomLength
        RoomHeightInput.InternalValue     = _Data.RoomHeight
        ResultCountInput.InternalValue    = _Data.ResultCount
        ResultCountInput.NoValueProvidedText   = "n.def."
        SupplyAirTemperatureInput.InternalValue      = _Data.SupplyAirTemperature
        RoomAirTemperatureInput.InternalValue       = _Data.RoomAirTemperature
        AirChangeRateInput.InternalValue                  = _Data.AirChangeRate
        MaxAirVelocityInput.InternalValue        = _Data.MaxAirVelocity
        SoundPowerLevelInput.InternalValue            = _Data.SoundPowerLevel
        ' Norm is stored as an index into NormValues, so Norm = 1 selects the second entry; an
        ' index outside the array throws.
        cboNorm.EditValue            = SettingsValues.NormValues(_Data.Norm)
        ' RoomType holds a category Key; the visible name comes from the CustomDisplayText
        ' handler.
        roomTypePopupContainerEdit.EditValue = _Data.RoomType
    End Sub

    Public Sub Translate(ByVal service As ITranslatingService) Implements ISettingsUI(Of SettingsData).Translate
        grpRoom.Text = service.Translate("Room- / Raster dimensions")
        grpResults.Text = service.Translate("Result display")
        grpComfortData.Text = service.Translate("Comfort data / target values")
        btnReset.Text = service.Translate("Default")
        lblRoomType.Text             = service.Translate("Type of space")
        ' Keeps only the second whitespace-separated word of the translated phrase, so a result of
        ' "EN15251 Category I" gives "Category"; a one-word translation makes First throw.
        lblNorm.Text = service.Translate("EN15251 Category I").Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).First
        ResultCountInput.Text        = service.Translate("Products displayed per Series")
        RasterInput.NoValueProvidedText   = service.Translate("None")
        ' Unlike the labels above, these LabelIDs get the untranslated English keys and are not
        ' passed through service.
        RoomHeightInput.LabelID            = "Room height"
        RoomLengthInput.LabelID           = "Room length"
        RoomWidthInput.LabelID            = "Room width"
        RasterInput.LabelID               = "Raster"
        AirChangeRateInput.LabelID                  = "Air change rate"
        RoomAirTemperatureInput.LabelID       = "Room air temperature"
        SupplyAirTemperatureInput.LabelID           = "Supply air temperature"
        SoundPowerLevelInput.LabelID  = "Sound power level"
        MaxAirVelocityInput.LabelID  = "Air velocity Max."
        ResultCountInput.LabelID         = "Products displayed per Series"
        TranslateLookupEditValues(service, cboNorm)

        ' Gives the tree a fresh list from RoomCategoryFactory; CustomDisplayText reads category
        ' names from this list.
        roomCategoryTreeList.DataSource = RoomCategoryFactory.Create()
    End Sub

    Private Function CreateLookupEditValues(ByVal data() As Object) As SettingsLookUpEditValue()
        ' The array is sized to the input, so an empty input gives an empty array.
        Dim result(0 To data.Count - 1) As SettingsLookUpEditValue
        For i As Integer = 0 To data.Count - 1
            result(i)      = New SettingsLookUpEditValue With _
                 {
                     .Value = data(i).ToString(),
                     .Text = data(i).ToString()
                 }
        Next
        Return result
    End Function

    Private Sub TranslateLookupEditValues(ByVal service As ITranslatingService, ByVal lookUpEdit As LookUpEdit)
        If lookUpEdit.Properties.DataSource IsNot Nothing Then
            ' The cast expects the array built by CreateLookupEditValues; any other data source
            ' type throws here.
            Dim x = CType(lookUpEdit.Properties.DataSource, SettingsLookUpEditValue())
            For Each dataEntry As SettingsLookUpEditValue In x
                ' Value stays the untranslated key, so EditValue matching and the Norm index stay
                ' the same; only the shown Text changes.
                dataEntry.Text = service.Translate(dataEntry.Value)
            Next
            lookUpEdit.Refresh()
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Resolves the settings service through the global ServiceLocator at click time and asks
        ' it to reset SettingsData.
        ServiceLocator.Current.GetInstance(Of ISettingsService).Reset(Of SettingsData)(Nothing)
    End Sub

    Private Sub roomCategoryTreeList_BeforeFocusNode(sender As Object, e As BeforeFocusNodeEventArgs) Handles roomCategoryTreeList.BeforeFocusNode
        ' Group nodes can't take focus, so a click on one only toggles it open or closed, and only
        ' leaves can become the room type.
        If e.Node.HasChildren Then
            e.CanFocus = False
            e.Node.Expanded = Not e.Node.Expanded
        End If
    End Sub

    Private Sub roomCategoryTreeList_FocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles roomCategoryTreeList.FocusedNodeChanged
        Dim n As TreeListNode = e.Node

        If Not n Is Nothing Then
            ' Writing the leaf's Key raises EditValueChanged, which stores it in RoomType.
            roomTypePopupContainerEdit.EditValue = n.GetValue("Key")
            roomTypePopupContainerEdit.ClosePopup()
        End If
    End Sub

    Private Sub roomTypePopupContainerEdit_QueryPopUp(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles roomTypePopupContainerEdit.QueryPopUp
        ' The popup is made as wide as the editor it drops down from.
        roomCategoriesPopupContainerControl.Width = roomTypePopupContainerEdit.Width

        'Restoring Treelist focus
        Dim query As TreeListNode = roomCategoryTreeList.FindNodeByKeyID(roomTypePopupContainerEdit.EditValue)
        ' When the current value matches no node key, the tree keeps its previous focus.
        If Not query Is Nothing Then
            roomCategoryTreeList.FocusedNode = query
        End If
    End Sub

    Private Sub roomTypePopupContainerEdit_CustomDisplayText(sender As Object, e As CustomDisplayTextEventArgs) Handles roomTypePopupContainerEdit.CustomDisplayText
        If e.Value IsNot Nothing Then
            ' Shows the Name of the category whose Key equals the value's text; if none matches,
            ' the default display text stays. This requires the tree's DataSource to be a List(Of
            ' RoomCategory).
            Dim query = CType(roomCategoryTreeList.DataSource, List(Of RoomCategory)).Where(Function(i) i.Key = e.Value.ToString())
            If query.Count > 0 Then
                e.DisplayText = query.First().Name
            End If
        End If
    End Sub

    Private Sub RasterInput_Validated(sender As Object, e As EventArgs) Handles RasterInput.Validated
        ' Each numeric input is written back only when it raises Validated, not on every
        ' keystroke.
        If Not _Data Is Nothing Then
            _Data.Raster = RasterInput.InternalValue
        End If
    End Sub

    Private Sub RoomWidthInput_Validated(sender As Object, e As EventArgs) Handles RoomWidthInput.Validated
        If Not _Data Is Nothing Then
            _Data.RoomWidth = RoomWidthInput.InternalValue
        End If
    End Sub
    Private Sub RoomLengthInput_Validated(sender As Object, e As EventArgs) Handles RoomLengthInput.Validated
        If Not _Data Is Nothing Then
            _Data.RoomLength = RoomLengthInput.InternalValue
        End If
    End Sub
    Private Sub RoomHeightInput_Validated(sender As Object, e As EventArgs) Handles RoomHeightInput.Validated
        If Not _Data Is Nothing Then
            _Data.RoomHeight = RoomHeightInput.InternalValue
        End If
    End Sub
    Private Sub ResultCountInput_Validated(sender As Object, e As EventArgs) Handles ResultCountInput.Validated
        If Not _Data Is Nothing Then
            _Data.ResultCount = ResultCountInput.InternalValue
        End If
    End Sub


    Private Sub SupplyAirTemperatureInput_Validated(sender As Object, e As EventArgs) Handles SupplyAirTemperatureInput.Validated
        If Not _Data Is Nothing Then
            _Data.SupplyAirTemperature = SupplyAirTemperatureInput.InternalValue
        End If
    End Sub
    Private Sub RoomAirTemperatureInput_Validated(sender As Object, e As EventArgs) Handles RoomAirTemperatureInput.Validated
        If Not _Data Is Nothing Then
            _Data.RoomAirTemperature = RoomAirTemperatureInput.InternalValue
        End If
    End Sub
    Private Sub AirChangeRateInput_Validated(sender As Object, e As EventArgs) Handles AirChangeRateInput.Validated
        If Not _Data Is Nothing Then
            _Data.AirChangeRate = AirChangeRateInput.InternalValue
        End If
    End Sub
    Private Sub MaxAirVelocityInput_Validated(sender As Object, e As EventArgs) Handles MaxAirVelocityInput.Validated
        If Not _Data Is Nothing Then
            _Data.MaxAirVelocity = MaxAirVelocityInput.InternalValue
        End If
    End Sub
    Private Sub SoundPowerLevelInput_Validated(sender As Object, e As EventArgs) Handles SoundPowerLevelInput.Validated
        If Not _Data Is Nothing Then
            _Data.SoundPowerLevel = SoundPowerLevelInput.InternalValue
        End If
    End Sub
    Private Sub cboNorm_EditValueChanged(sender As Object, e As EventArgs) Handles cboNorm.EditValueChanged
        If Not _Data Is Nothing Then
            ' Array.IndexOf gives -1 when the chosen value is not in NormValues.
            _Data.Norm = Array.IndexOf(SettingsValues.NormValues, cboNorm.EditValue)
        End If
        ' The sound power level and maximum air velocity inputs are visible only when the chosen
        ' norm is "none"; this runs even while Data is Nothing.
        SoundPowerLevelInput.Visible = (CStr(cboNorm.EditValue) = "none")
        MaxAirVelocityInput.Visible = (CStr(cboNorm.EditValue) = "none")
    End Sub
    Private Sub roomTypePopupContainerEdit_EditValueChanged(sender As Object, e As EventArgs) Handles roomTypePopupContainerEdit.EditValueChanged
        If Not _Data Is Nothing Then
            ' Stores the chosen category Key, whether it came from the tree or from
            ' SynchronizeControlData.
            _Data.RoomType = roomTypePopupContainerEdit.EditValue
        End If
    End Sub
End Class
