' A DevExpress user control that edits the comfort criteria held in a ComfortCriteriaBuisness
' object. It offers a norm category combo box, a room category tree inside a popup edit, and three
' numeric inputs for air velocity, sound pressure level and room attenuation. Assigning Buisness
' fills the editor lists and adds bindings that only flow from the business object into the
' editors. Values go back to the object only through the event handlers. Load and UpdateLanguage
' set captions and rebuild the lists, and both expect Buisness to be assigned already. Every setup
' routine returns early when EnvironmentHelper reports the development environment.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports CYSADEX.Services.AirDiffuser.Wizards.Generic
Imports CYSADEX.Services.Wizard.Data.AirDiffuser
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms

<System.ComponentModel.ToolboxItem(False)>
Public Class ComfortCriteriaControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Private _Buisness As Data.ComfortCriteriaBuisness
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Buisness() As Data.ComfortCriteriaBuisness
        Get
            Return Me._Buisness
        End Get
        Set(ByVal value As Data.ComfortCriteriaBuisness)
            ' Each assignment fills the lists first and then rebuilds the bindings, so the values
            ' read by the new bindings arrive in editors that are already populated. Reassigning
            ' is allowed because every binding collection is cleared first.
            Me._Buisness = value

            Me.InitializeControls()
            Me.InitializeDataBinding()
        End Set
    End Property

    ''' <summary>
    ''' Recreated on each Buisness assignment and shared by all the editor bindings set up in
    ''' InitializeDataBinding.
    ''' </summary>
    Private _BindingSource As BindingSource
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.UpdateLanguage()
    End Sub

    Private Sub normComboBoxEdit_EditValueChanged(sender As Object, e As EventArgs) Handles normComboBoxEdit.EditValueChanged
        ' A DBNull edit value leaves the stored category unchanged. TryCast turns any value that
        ' is not a ComfortNormCategory into Nothing.
        If Not IsDBNull(Me.normComboBoxEdit.EditValue) Then
            Me.Buisness.ComfortNormCategory = TryCast(Me.normComboBoxEdit.EditValue, ComfortNormCategory)
        End If
    End Sub

    Private Sub roomCategoryTreeList_BeforeFocusNode(ByVal sender As Object, ByVal e As BeforeFocusNodeEventArgs) Handles roomCategoryTreeList.BeforeFocusNode
        ' A node with children is a group, so clicking it toggles its expansion instead of
        ' focusing it. Only leaf nodes can become the selection.
        If e.Node.HasChildren Then
            e.CanFocus = False
            e.Node.Expanded = Not e.Node.Expanded
        End If
    End Sub

    Private Sub roomCategoryTreeList_FocusedNodeChanged(ByVal sender As Object, ByVal e As FocusedNodeChangedEventArgs) Handles roomCategoryTreeList.FocusedNodeChanged
        Dim node As TreeListNode = Me.roomCategoryTreeList.FocusedNode
        If node Is Nothing Then Exit Sub

        ' The name is always shown, but the key is stored only when the node's Value is a
        ' MinMaxValue.
        Me.roomTypePopupContainerEdit.EditValue = node.GetValue("Name")

        If TypeOf node.GetValue("Value") Is MinMaxValue Then
            Me._Buisness.RoomCategoryKey = CStr(node.GetValue("Key"))
        End If

        Me.roomTypePopupContainerEdit.ClosePopup()

    End Sub

    Private Sub roomTypePopupContainerEdit_QueryPopUp(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles roomTypePopupContainerEdit.QueryPopUp
        With Me.roomTypePopupContainerEdit
            Me.roomCategoriesPopupContainerControl.Width = .Width
            ' The popup fills the space below the edit down to the parent's bottom. For example, a
            ' parent client height of 400, an edit bottom of 120 and margins of 3 and 3 give 274.
            Me.roomCategoriesPopupContainerControl.Height = .Parent.ClientSize.Height - .Bottom - .Margin.Top - .Margin.Bottom
        End With

        ' Highlights the stored room category when the popup opens.
        Dim node As TreeListNode = Me.roomCategoryTreeList.FindNodeByKeyID(Me._Buisness.RoomCategoryKey)
        If node IsNot Nothing Then
            Me.roomCategoryTreeList.FocusedNode = node
        End If

    End Sub

    ''' <summary>
    ''' The bindings use DataSourceUpdateMode.Never, so these Validated handlers are the only path
    ''' from the three inputs back to the business object. A value is copied only after validation
    ''' passes.
    ''' </summary>
    Private Sub airVelocityInputControl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles airVelocityInputControl.Validated
        Me._Buisness.AirVelocity = Me.airVelocityInputControl.InternalValue
    End Sub

    Private Sub soundPressureLevelInputControl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles soundPressureLevelInputControl.Validated
        Me._Buisness.SoundPressureLevel = Me.soundPressureLevelInputControl.InternalValue
    End Sub

    Private Sub roomAttenuationInputControl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles roomAttenuationInputControl.Validated
        Me._Buisness.RoomAttenuation = Me.roomAttenuationInputControl.InternalValue
    End Sub

    Private Sub InitializeControls()
        ' At design time no business data or factories are touched.
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        Me.InitializeComfortNormComboBox()
        Me.InitializeRoomCategoryTreeList()
        Me.InitializeRoomTypePopupControl()
    End Sub

    Private Sub InitializeComfortNormComboBox()
        Me.normComboBoxEdit.Properties.Items.Clear()
        Me.normComboBoxEdit.Properties.Items.AddRange(ComfortNormCategoryFactory.Create(Nothing))
    End Sub

    Private Sub InitializeRoomCategoryTreeList()
        Me.roomCategoryTreeList.DataSource = CYSADEX.Services.Wizard.Data.AirDiffuser.RoomCategoryFactory.Create(Nothing)
        ' Key and ParentKey turn the flat factory result into a hierarchy. FindNodeByKeyID
        ' elsewhere depends on the Key field.
        Me.roomCategoryTreeList.KeyFieldName = "Key"
        Me.roomCategoryTreeList.ParentFieldName = "ParentKey"
        ' Groups start expanded so the leaf categories are visible at once.
        Me.roomCategoryTreeList.ExpandAll()
    End Sub

    Private Sub InitializeRoomTypePopupControl()
        Dim treeListNode As TreeListNode = Me.roomCategoryTreeList.FindNodeByKeyID(Me._Buisness.RoomCategoryKey)
        If treeListNode IsNot Nothing Then
            Me.roomTypePopupContainerEdit.EditValue = treeListNode.GetValue("Name")
        End If
    End Sub

    Private Sub InitializeDataBinding()

        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        Me._BindingSource = New BindingSource With {
            .DataSource = Me._Buisness
        }

        With Me.normComboBoxEdit.DataBindings
            .Clear()
            ' This binding is one-way. The combo's changes reach ComfortNormCategory through
            ' EditValueChanged, not through the binding.
            .Add("EditValue", Me._BindingSource, "ComfortNormCategory", False, DataSourceUpdateMode.Never)
        End With

        With Me.roomTypePopupContainerEdit.DataBindings
            .Clear()
            ' The room type picker is enabled only while the business object reports
            ' IsBasedOnComfortCriteria.
            .Add("Enabled", Me._BindingSource, "IsBasedOnComfortCriteria", False, DataSourceUpdateMode.Never)
        End With

        With Me.airVelocityInputControl.DataBindings
            .Clear()
            ' Each input takes its allowed range and its current value from the business object.
            .Add("MinValue", Me._BindingSource, "AirVelocityMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", Me._BindingSource, "AirVelocityMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", Me._BindingSource, "AirVelocity", False, DataSourceUpdateMode.Never)
        End With

        With Me.soundPressureLevelInputControl.DataBindings
            .Clear()
            .Add("MinValue", Me._BindingSource, "SoundPressureLevelMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", Me._BindingSource, "SoundPressureLevelMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", Me._BindingSource, "SoundPressureLevel", False, DataSourceUpdateMode.Never)
        End With

        With Me.roomAttenuationInputControl.DataBindings
            .Clear()
            .Add("MinValue", Me._BindingSource, "RoomAttenuationMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", Me._BindingSource, "RoomAttenuationMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", Me._BindingSource, "RoomAttenuation", False, DataSourceUpdateMode.Never)
        End With

    End Sub

    Private Sub UpdateControls()

    End Sub

    Friend Sub UpdateLanguage()
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        ' Resolved on every call, so a language switch uses the service's current translation.
        Dim translater As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.groupControl.Text = translater.Translate("Comfort criteria")
        Me.baseOnSimpleLabel.Text = translater.Translate("Based on")
        Me.roomTypeSimpleLabel.Text = translater.Translate("Type of space")
        ' The input controls receive the untranslated label text as LabelID instead of a
        ' translated caption.
        Me.airVelocityInputControl.LabelID = "Air velocity"
        Me.soundPressureLevelInputControl.LabelID = "Sound pressure level"
        Me.roomAttenuationInputControl.LabelID = "Room attenuation"

        Me.InitializeComfortNormComboBox()
        ' Clearing and refilling the items can drop the selection, so the bound value is read
        ' again from the business object.
        Dim normBinding As Binding = Me.normComboBoxEdit.DataBindings("EditValue")
        If normBinding IsNot Nothing Then
            normBinding.ReadValue()
        End If

        Me.InitializeRoomCategoryTreeList()
        ' With no stored key, the lookup is skipped and the popup text stays as it is.
        Dim key As String = Me._Buisness.RoomCategoryKey
        If key IsNot Nothing Then
            Dim treeListNode As TreeListNode = Me.roomCategoryTreeList.FindNodeByKeyID(key)
            If treeListNode IsNot Nothing Then
                Dim nodeText As Object = treeListNode.GetValue("Name")
                Me.roomTypePopupContainerEdit.EditValue = nodeText
            End If
        End If
    End Sub

    Friend Sub UpdateSystemOfUnits(ByVal systemOfUnits As SystemOfUnits)
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        ' Each input converts its own display through ConvertToUIMetric.
        Me.airVelocityInputControl.ConvertToUIMetric()
        Me.soundPressureLevelInputControl.ConvertToUIMetric()
        Me.roomAttenuationInputControl.ConvertToUIMetric()
    End Sub

End Class
