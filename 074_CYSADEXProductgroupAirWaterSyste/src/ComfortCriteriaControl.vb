Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.AirWaterSystems.Data

Public Class ComfortCriteriaControl
    Private roomCategories As List(Of RoomCategory)


#Region "Attributes"
    ''' <summary> The IsInitComfortdata </summary>
    Private IsInitComfortdata As Boolean = True

    ''' <summary> The ComfortCriteriaValuesChanged </summary>
    Public Event ComfortCriteriaValuesChanged As EventHandler

#End Region

#Region "Properties"
    ''' <summary> Gets or sets the AirVelocity </summary>
    Public Property AirVelocity As Double

    ''' <summary> Gets or sets the SoundPressureLevel </summary>
    Public Property SoundPressureLevel As Double

    ''' <summary> Gets or sets the RoomAttenuation </summary>
    Public Property RoomAttenuation As Double

    ''' <summary> Gets or sets the AirVelocityMaxValue </summary>
    Public Property AirVelocityMaxValue As Double

    ''' <summary> Gets or sets A value indicating whether comfort critiera values are based on a room type or not </summary>
    Public Property IsComfortCriteriaBasedOn() As Boolean
        Get
            ' The popup's Enabled state is the only storage for this flag, so enabling or
            ' disabling the editor changes the property too.
            Return roomTypePopupContainerEdit.Enabled
        End Get
        Set(value As Boolean)
            roomTypePopupContainerEdit.Enabled = value
        End Set
    End Property

    ''' <summary> Gets or sets the RoomCategory </summary>
    Public Property RoomCategory As String

    ''' <summary> Gets or sets the ComfortNormCategory </summary>
    Public Property ComfortNormCategory As ComfortNormCategory

#End Region

#Region "Methods"

    'Added handling if loaded in development environment
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' This is skipped at design time, so the factories and the data bindings are only used at
        ' runtime.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            InitializeDatabinding()
            InitializeControls()
            AddEventHandler()
        End If
    End Sub

    Private Sub InitializeDatabinding()
        roomCategories = RoomCategoryFactory.Create()
        roomCategoryTreeList.DataSource = roomCategories

        ' FindNodeByKeyID matches against the "Key" field, and "ParentKey" builds the hierarchy.
        roomCategoryTreeList.KeyFieldName = "Key"
        roomCategoryTreeList.ParentFieldName = "ParentKey"

        roomCategoryTreeList.ExpandAll()
    End Sub

    Private Sub InitializeControls()
        InitializeRoomTypePopupControl()
        InitializeComfortNormComboBox()
        InitializeInputControls()
    End Sub

    Private Sub InitializeRoomTypePopupControl()
        Dim categoryKey As String = Me.RoomCategory
        ' RoomCategory holds a key. If nothing matches, the popup stays empty and the sound
        ' pressure range keeps its current limits.
        Dim node As TreeListNode = roomCategoryTreeList.FindNodeByKeyID(categoryKey)
        If node Is Nothing Then
            Return
        End If
        Dim value = node.GetValue("Value")
        'Set Roomtype from RoomCategory
        roomTypePopupContainerEdit.EditValue = categoryKey
        'Set Sound pressure values from roomcategory
        If Not value Is Nothing Then
            ' Value is Nothing for categories that carry no limits.
            UpdateSoundPressureLevelValues(CType(value, MinMaxValue))
        End If
    End Sub

    Private Sub InitializeComfortNormComboBox()
        Dim items As List(Of ComfortNormCategory) = ComfortNormCategoryFactory.Create()
        normComboBoxEdit.Properties.Items.AddRange(items)
        ' Setting EditValue here fires OnNormComboBoxEditValueChanged. The IsInitComfortdata flag
        ' keeps that first pass from raising ComfortCriteriaValuesChanged.
        normComboBoxEdit.EditValue = Me.ComfortNormCategory
    End Sub

    Private Sub InitializeInputControls()
        ' Runs after the range updates, so the bound values show in their inputs.
        roomAttenuationInputControl.InternalValue = RoomAttenuation
        airVelocityInputControl.InternalValue = AirVelocity
        soundPressureLevelInputControl.InternalValue = SoundPressureLevel
    End Sub

    Private Sub AddEventHandler()
    End Sub

#Region "Events / Handlers"

    'Handles FocusNodeChanged event to update comfort crieria values (if room category has values)
    Private Sub OnRoomCategoryFocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles roomCategoryTreeList.FocusedNodeChanged
        If e.Node Is Nothing Then
            Return
        End If
        roomTypePopupContainerEdit.EditValue = e.Node.GetValue("Key")
        Dim value = e.Node.GetValue("Value")
        ' A category without limits only updates the displayed name. RoomCategory is not written
        ' back and no event is raised.
        If value Is Nothing Then
            Return
        End If
        'Update Sound pressure level values 
        UpdateSoundPressureLevelValues(CType(value, MinMaxValue))

        'Set Property RoomCategory with Key value and Write to Databinding 
        Dim categoryKey = CStr(e.Node.GetValue("Key"))
        Me.RoomCategory = categoryKey
        ' This requires a binding named "RoomCategory"; without one, this call fails. The other
        ' DataBindings(...).WriteValue calls have the same requirement for their names.
        Me.DataBindings("RoomCategory").WriteValue()

        'Invoke ComfortCriterriaValuesChanged event
        RaiseEvent ComfortCriteriaValuesChanged(Me, e)
    End Sub

    'Handle ComfortNormCategory (Guideline) changed event 
    Private Sub OnNormComboBoxEditValueChanged(sender As Object, e As EventArgs) Handles normComboBoxEdit.EditValueChanged
        'Get selected Guideline/Norm from Combo box and write to databinding
        Dim selectedNorm As ComfortNormCategory = TryCast(normComboBoxEdit.EditValue, ComfortNormCategory)
        If (selectedNorm Is Nothing) Then
            Me.IsComfortCriteriaBasedOn = False
            Return
        End If

        ' The key "<without>" means no guideline. The room type popup is disabled then, and
        ' IsComfortCriteriaBasedOn reads back False.
        Me.IsComfortCriteriaBasedOn = selectedNorm.Key <> "<without>"

        If Not Me.IsComfortCriteriaBasedOn Then
            'If "No Norm" is selected set default min and max values
            SetSoundPressureLevelDefaultMinMaxValues()
            SetAirVelocityDefaultMinMaxValues()
            Return
        End If
        'Update Air velocity values for all other Norms
        UpdateAirVelocityValues(selectedNorm.Value)

        Dim title As String = CStr(roomTypePopupContainerEdit.EditValue)
        'Set Sound pressure level values from RoomCategory that satisfies current Norm
        Dim roomCat = roomCategories.FirstOrDefault(Function(rc) rc.Key = title)
        If Not roomCat Is Nothing Then
            UpdateSoundPressureLevelValues(roomCat.Value)
        End If

        ' The guideline is written back only when one is selected; the "<without>" path returns
        ' before this line.
        Me.DataBindings("ComfortNormCategory").WriteValue()
        'Do not call eventhandler when control gets initialized
        If Not IsInitComfortdata Then
            RaiseEvent ComfortCriteriaValuesChanged(Me, e)
        Else
            ' The flag is cleared only on this path. The early returns above leave it set, so the
            ' next change that reaches here is still treated as initialization and raises no
            ' event.
            IsInitComfortdata = False
        End If
    End Sub

    Private Sub UpdateSoundPressureLevelValues(value As MinMaxValue)
        'update Sound Pressure level values for current value and ensures that it is within new min and max range
        soundPressureLevelInputControl.MinValue = value.MinValue
        soundPressureLevelInputControl.MaxValue = value.MaxValue
        ' The value is reset to the category default only when it falls outside the new range. For
        ' example, with a range of 30 to 40 and a default of 35, a value of 45 becomes 35 and a
        ' value of 33 stays.
        If (soundPressureLevelInputControl.InternalValue < value.MinValue) Or (soundPressureLevelInputControl.InternalValue > value.MaxValue) Then
            soundPressureLevelInputControl.InternalValue = value.Value
        End If
        'Update Soundpressurelevel to databinding
        Me.DataBindings("SoundPressureLevel").WriteValue()
    End Sub

    Private Sub UpdateAirVelocityValues(value As MinMaxValue)
        'update Air velocity
        airVelocityInputControl.MinValue = value.MinValue
        airVelocityInputControl.MaxValue = value.MaxValue
        ' Unlike the sound pressure level, the air velocity is always overwritten with the
        ' guideline default, even when the old value is inside the new range.
        airVelocityInputControl.InternalValue = value.Value
    End Sub

    Private Sub SetSoundPressureLevelDefaultMinMaxValues()
        'set default values and minmax values for soundpressure level
        Dim spLvl As Double = soundPressureLevelInputControl.InternalValue
        ' These are the fallback limits used when no guideline is selected.
        soundPressureLevelInputControl.MinValue = 19
        soundPressureLevelInputControl.MaxValue = 55
        soundPressureLevelInputControl.InternalValue = spLvl
    End Sub

    Private Sub SetAirVelocityDefaultMinMaxValues()
        'set default values and minmax values for air velocity
        Dim velocity As Double = airVelocityInputControl.InternalValue
        ' These match the limits set in the designer.
        airVelocityInputControl.MinValue = 0.1
        airVelocityInputControl.MaxValue = 0.5
        airVelocityInputControl.InternalValue = velocity
    End Sub

    'Set language form controls
    Public Sub SetLanguage()
        Dim translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        'Translate control captions 
        groupControl.Text = translationService.Translate("Comfort criteria")

        'Translate tablelayout 
        baseOnSimpleLabel.Text = translationService.Translate("Based on")
        roomTypeSimpleLabel.Text = translationService.Translate("Type of space")
        ' LabelID receives the untranslated key, while the labels above receive translated text.
        airVelocityInputControl.LabelID = "Air velocity"
        soundPressureLevelInputControl.LabelID = "Sound pressure level"
        roomAttenuationInputControl.LabelID = "Room attenuation"

        ' Update room categories for selected language
        roomCategories = RoomCategoryFactory.Create()
        roomCategoryTreeList.DataSource = roomCategories
    End Sub

    Private Sub OnAirVelocityValidated(sender As Object, e As EventArgs) Handles airVelocityInputControl.Validated
        Me.AirVelocity = airVelocityInputControl.InternalValue
        'Manual updating databinding on changing value solves problem when validation fails
        Me.DataBindings("AirVelocity").WriteValue()
        RaiseEvent ComfortCriteriaValuesChanged(Me, e)
    End Sub

    Private Sub OnSoundPressureLevelValidated(sender As Object, e As EventArgs) Handles soundPressureLevelInputControl.Validated
        Me.SoundPressureLevel = soundPressureLevelInputControl.InternalValue
        'Manual updating databinding on changing value solves problem when validation fails
        Me.DataBindings("SoundPressureLevel").WriteValue()
        RaiseEvent ComfortCriteriaValuesChanged(Me, e)
    End Sub

    Private Sub OnRoomAttenuationValidated(sender As Object, e As EventArgs) Handles roomAttenuationInputControl.Validated
        Me.RoomAttenuation = roomAttenuationInputControl.InternalValue
        'Manual updating databinding on changing value solves problem when validation fails
        Me.DataBindings("RoomAttenuation").WriteValue()
        RaiseEvent ComfortCriteriaValuesChanged(Me, e)
    End Sub


#Region "RoomCategory Control Event handler"
    'Prevents focused node change if this is a parent with children
    Private Sub OnRoomCategoryTreeListBeforeFocusNode(sender As Object, e As BeforeFocusNodeEventArgs) Handles roomCategoryTreeList.BeforeFocusNode
        If e.Node.HasChildren Then
            e.CanFocus = False
            ' Clicking a parent toggles its expansion instead of selecting it, so only leaf
            ' categories can be chosen.
            e.Node.Expanded = Not e.Node.Expanded
        End If
    End Sub

    Private Sub OnRoomCategoryTreeListFocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles roomCategoryTreeList.FocusedNodeChanged
        Dim node = e.Node
        If node Is Nothing Then
            Return
        End If
        ' CustomDisplayText and QueryPopUp both treat EditValue as a category key.
        roomTypePopupContainerEdit.EditValue = node.GetValue("Key")
        roomTypePopupContainerEdit.ClosePopup()
    End Sub
    'Pre-set popup window property
    Private Sub OnRoomTypePopupContainerEditQueryPopUp(sender As Object, e As CancelEventArgs) Handles roomTypePopupContainerEdit.QueryPopUp
        ' This matches the popup width to the editor before it opens.
        roomCategoriesPopupContainerControl.Width = roomTypePopupContainerEdit.Width
        Dim node = roomCategoryTreeList.FindNodeByKeyID(roomTypePopupContainerEdit.EditValue)

        If node IsNot Nothing Then
            roomCategoryTreeList.FocusedNode = node
        End If
    End Sub

    Private Sub OnRoomTypePopupContainerEditCustomDisplayText(sender As Object, e As CustomDisplayTextEventArgs) Handles roomTypePopupContainerEdit.CustomDisplayText
        If e.Value Is Nothing Then
            Return
        End If
        Dim roomCatList = roomCategories.Where(Function(rc) rc.Key = e.Value.ToString)

        If roomCatList.Count > 0 Then
            e.DisplayText = roomCatList.First().Name
        End If
    End Sub

#End Region
#End Region

    'Update system of units
    Public Overloads Sub UpdateSystemOfUnits()
        airVelocityInputControl.ConvertToUIMetric()
        soundPressureLevelInputControl.ConvertToUIMetric()
        roomAttenuationInputControl.ConvertToUIMetric()
    End Sub
#End Region

End Class
