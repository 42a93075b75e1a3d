' A WinForms layout control that shows four DevExpress lookup combos (module, device function,
' additional functions, external flow-rate specification) bound to a LabControl binding-data
' object, and passes user selections back to that object. The constructor stores the services,
' subscribes to language-changed messages and casts the binding data. One of the InitGui overloads
' must then run to dock the control, rebuild all bindings, size the dropdowns and set captions.
' After that, PropertyChanged from the binding data resizes the dropdowns, and EditValueChanged
' handlers write selections into it. Cleanup runs through a DisposerComponent in the components
' container.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common

''' <summary>
''' Layout control for the LabControl control component.
''' </summary>
''' <remarks>There is no designing related code!</remarks>
Friend Class LabControlControlComponentLayout

    Implements IControlComponentControl


#Region "Fields"


    Public Event TitleInfoChanged As IControlComponentControl.TitleInfoChangedEventHandler _
        Implements IControlComponentControl.TitleInfoChanged


    ''' <summary>
    ''' Owned by this control: recreated by each InitDataBinding and disposed in OnDisposing. It
    ''' carries only some Visible/Enabled bindings, while the EditValue bindings go straight to
    ''' _BindingData.
    ''' </summary>
    Private _BindingSource As BindingSource

    ''' <summary>
    ''' Because the field is WithEvents, assigning it hooks PropertyChanged to
    ''' OnBindingDataPropertyChanged, and reassigning it moves the handler to the new object.
    ''' </summary>
    Private WithEvents _BindingData As ILabControlControlComponentBindingData

    ''' <summary>
    ''' Used only by OnLanguageChanged, which calls Translate without a null check, so it must be
    ''' set before InitGui runs.
    ''' </summary>
    Private _TranslationService As ITranslatingService

    Private WithEvents _NotificationService As INotificationService

#End Region

    Public ReadOnly Property TitleInfo As String Implements IControlComponentControl.TitleInfo
        Get
            ' The title is always empty, whatever the binding data holds.
            Return String.Empty
        End Get
    End Property


    Public ReadOnly Property PreferredParentHeight As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            ' A constant height that does not depend on how many combos or layout items are
            ' visible.
            Return 76
        End Get
    End Property
    ''' <summary>
    ''' Stores if the panel is expanded
    ''' </summary>
    ''' <remarks>
    ''' This information is required due to the noticed erraneous behaivour of the xtra accordion control
    ''' </remarks>
    Public Overridable ReadOnly Property IsPanelExpanded As Boolean Implements IControlComponentControl.IsPanelExpanded
        Get
            ' Read live from the binding data, so it reflects the current state rather than a
            ' cached value; it fails once OnDisposing has cleared the field.
            Return _BindingData.IsPanelExpanded
        End Get
    End Property

#Region "Construction and Destruction"

    Public Sub New(ByVal bindingData As ICommonBindingData, ByVal translation As ITranslatingService, ByVal notification As INotificationService)
        MyBase.New()

        'This call ist required by the Windows Form Designer.
        InitializeComponent()

        'The instance of the type “System.ComponentModel.Container” is used for releasing all components on closing the form.
        If components Is Nothing Then components = New Container
        ' Registering OnDisposing in the container makes it run when the designer's components
        ' container is disposed along with the control; the Container is created here if the
        ' designer did not create one.
        components.Add(New DisposerComponent(AddressOf OnDisposing))

        Me._TranslationService = translation
        Me._NotificationService = notification
        If _NotificationService IsNot Nothing Then
            ' The subscription is added before _BindingData is assigned, and the handler ignores
            ' the message argument.
            Me._NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        End If
        ' CType throws InvalidCastException if bindingData does not implement the LabControl
        ' interface; a Nothing argument leaves the field empty until InitGui(bindingData) supplies
        ' one.
        Me._BindingData = CType(bindingData, ILabControlControlComponentBindingData)

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Runs for every property name, so the row counts are recomputed on each change; with 3 device
    ''' functions, DropDownRows becomes 3 and the whole list shows without scrolling. The module
    ''' combo is sized only in InitDataBinding.
    ''' </summary>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _BindingData.PropertyChanged

        Me.cmbController.Properties.DropDownRows = Me._BindingData.DeviceFunctions.Count
        Me.cmbAdditionalFunctions.Properties.DropDownRows = Me._BindingData.AdditionalFunctions.Count
        Me.cmbExtFlowRateSignatures.Properties.DropDownRows = Me._BindingData.ExtFlowRateSpecSignatures.Count
    End Sub


    Private Sub cmbModule_EditValueChanged(sender As Object, e As EventArgs) Handles cmbModule.EditValueChanged

        ' EditValue is DBNull when nothing is selected; the guard keeps the current module instead
        ' of casting DBNull. The module binding uses updateMode Never, so this handler is the only
        ' path from the combo to the binding data.
        If Not IsDBNull(cmbModule.EditValue) Then
            Me._BindingData.CurrentModule = CType(cmbModule.EditValue, ISignature)
        End If

    End Sub


    Private Sub cmbController_EditValueChanged(sender As Object, e As EventArgs) Handles cmbController.EditValueChanged

        ' Same DBNull guard; the device function binding is also Never, so this assignment is the
        ' only write-back.
        If Not IsDBNull(cmbController.EditValue) Then
            Me._BindingData.CurrentDeviceFunction = CType(cmbController.EditValue, ISignature)
        End If

    End Sub


    Private Sub cmbAdditionalFunctions_EditValueChanged(sender As Object, e As EventArgs) Handles cmbAdditionalFunctions.EditValueChanged

        If Not IsDBNull(cmbAdditionalFunctions.EditValue) Then
            ' This binding already writes through OnPropertyChanged, so the handler mainly ensures
            ' the DBNull guard. The following line then refreshes the layout item's visibility,
            ' which is copied rather than bound.
            Me._BindingData.CurrentAdditionalFunction = CType(cmbAdditionalFunctions.EditValue, ISignature)
        End If
        lcAdditionalFunctions.Visibility = Me._BindingData.AdditionalFunctionsVisibility
    End Sub

    Private Sub cmbExtFlowRateSignatures_EditValueChanged(sender As Object, e As EventArgs) Handles cmbExtFlowRateSignatures.EditValueChanged

        If Not IsDBNull(cmbExtFlowRateSignatures.EditValue) Then
            ' As with additional functions, the assignment repeats the OnPropertyChanged
            ' write-back before the layout item visibility is recopied.
            Me._BindingData.CurrentExtFlowRateSpecification = CType(cmbExtFlowRateSignatures.EditValue, ISignature)
        End If
        lcExtFlowRateSpecification.Visibility = Me._BindingData.ExtFlowRateSpecificationVisibility
    End Sub


    ''' <summary>
    ''' Handles the language changed message.
    ''' </summary>
    ''' <param name="message">The language changed message.</param>
    ''' <remarks>The subscription on the notification service is always done using Weak link, no strongly 
    ''' linked events are required to be wired to the notification service. The notification service uses the 
    ''' parent control to synchronize the events with the UI thread. If the current threat is the UI thread then 
    ''' invokation is added to the windows message queue and is executed when the UI thread is renewing itself.</remarks>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ' A queued notification can arrive after disposal, when the labels and the translation
        ' service are gone. InitGui calls this with Nothing as the message.
        If Not Me.IsDisposed Then
            With Me._TranslationService
                Me.lcModul.Text = .Translate("Module")
                Me.lcController.Text = .Translate("Device function")
                Me.lcAdditionalFunctions.Text = .Translate("Additional functions")
                Me.lcExtFlowRateSpecification.Text = .Translate("External flow rate specification")
            End With

        End If
    End Sub


#End Region

#Region "Public Methods"

    Public Sub InitGui() Implements ILayoutComponent.InitGui

        Me.AdjustLayout()
        ' InitDataBinding reads the binding data's collections, so _BindingData must be non-null
        ' by now.
        Me.InitDataBinding()
        ' For panels non bound items update on language changed notification
        OnBindingDataPropertyChanged(Me, New PropertyChangedEventArgs(String.Empty))
        ' Sets the captions once at start-up; later language changes arrive through the
        ' notification subscription.
        OnLanguageChanged(Nothing)
    End Sub


    Public Sub InitGui(bindingData As ICommonBindingData) Implements IControlComponentControl.InitGui
        ' Replacing the WithEvents field detaches PropertyChanged from the old binding data before
        ' the full rebuild.
        Me._BindingData = CType(bindingData, ILabControlControlComponentBindingData)
        Me.InitGui()
    End Sub

#End Region

    ''' <summary> Initializes the data binding. </summary>
    Private Sub InitDataBinding()

        ' Disposing the previous source keeps a repeated InitGui from leaving bindings on the old
        ' data.
        If Me._BindingSource IsNot Nothing Then Me._BindingSource.Dispose()
        Me._BindingSource = New BindingSource
        Me._BindingSource.DataSource = Me._BindingData

        ' Module
        '--------
        Me.cmbModule.Visible = False
        ' WinForms throws ArgumentException when the same control property is bound twice, so
        ' clearing first makes repeated InitGui calls work.
        Me.cmbModule.DataBindings.Clear()
        Me.cmbModule.Properties.DataSource = Me._BindingData.Modules
        ' Never means the binding only pushes data-source values into the combo; changes go back
        ' through cmbModule_EditValueChanged.
        Me.cmbModule.DataBindings.Add("EditValue", Me._BindingData, "CurrentModule",
                                      formattingEnabled:=False,
                                      updateMode:=DataSourceUpdateMode.Never)
        Me.cmbModule.Properties.DisplayMember = "Description"

        Me.cmbModule.Properties.Columns.Clear()
        ' Visible goes through _BindingSource, while the Enabled binding below targets
        ' _BindingData directly.
        Me.cmbModule.DataBindings.Add("Visible", Me._BindingSource, "ShowModuleSelection")
        Dim Column As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description")
        Me.cmbModule.Properties.Columns.Add(Column)
        Me.cmbModule.Properties.DropDownRows = Me._BindingData.Modules.Count

        Me.cmbModule.DataBindings.Add("Enabled", Me._BindingData, "EnableModuleSelection")
        ' Unlike the other combos, this block ends with Visible = False while the
        ' ShowModuleSelection binding stays in place.
        Me.cmbModule.Visible = False


        ' Functions
        '------------
        Me.cmbController.Visible = False
        Me.cmbController.DataBindings.Clear()
        Me.cmbController.Properties.DataSource = Me._BindingData.DeviceFunctions
        Me.cmbController.DataBindings.Add("EditValue", Me._BindingData, "CurrentDeviceFunction",
                                          formattingEnabled:=False,
                                          updateMode:=DataSourceUpdateMode.Never)
        Me.cmbController.Properties.DisplayMember = "Description"

        Me.cmbController.Properties.Columns.Clear()
        Me.cmbController.DataBindings.Add("Visible", Me._BindingSource, "ShowDeviceFunctionSelection")
        Dim ColumnFunctions As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description")
        Me.cmbController.Properties.Columns.Add(ColumnFunctions)
        Me.cmbController.Properties.DropDownRows = Me._BindingData.DeviceFunctions.Count

        Me.cmbController.DataBindings.Add("Enabled", Me._BindingData, "EnableDeviceFunctionSelection")
        Me.cmbController.Visible = True
        ' The layout item visibility is copied once here. Unlike the last two layout items, no
        ' handler refreshes it afterwards.
        Me.lcController.Visibility = Me._BindingData.DeviceFunctionSelectionVisibility

        ' AdditionalFunctions
        '------------
        Me.cmbAdditionalFunctions.Visible = False
        Me.cmbAdditionalFunctions.DataBindings.Clear()
        Me.cmbAdditionalFunctions.Properties.DataSource = Me._BindingData.AdditionalFunctions
        Me.cmbAdditionalFunctions.DataBindings.Add("EditValue", Me._BindingData, "CurrentAdditionalFunction",
                                                   formattingEnabled:=False,
                                                   updateMode:=DataSourceUpdateMode.OnPropertyChanged)
        Me.cmbAdditionalFunctions.Properties.DisplayMember = "Description"

        Me.cmbAdditionalFunctions.Properties.Columns.Clear()
        Dim ColumnAdditionalFunctions As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description")
        Me.cmbAdditionalFunctions.Properties.Columns.Add(ColumnAdditionalFunctions)
        ' Visible follows HasAnyAdditionalFunctions, while Enabled, on the next line, follows
        ' HasSomeAdditionalFunctions.
        Me.cmbAdditionalFunctions.DataBindings.Add("Visible", Me._BindingSource, "HasAnyAdditionalFunctions")
        Me.cmbAdditionalFunctions.DataBindings.Add("Enabled", Me._BindingSource, "HasSomeAdditionalFunctions")
        Me.cmbAdditionalFunctions.Properties.DropDownRows = Me._BindingData.AdditionalFunctions.Count

        Me.cmbAdditionalFunctions.Visible = True
        Me.lcAdditionalFunctions.Visibility = Me._BindingData.AdditionalFunctionsVisibility

        ' ExtFlowRateSignatures
        '------------
        Me.cmbExtFlowRateSignatures.Visible = False
        Me.cmbExtFlowRateSignatures.DataBindings.Clear()
        Me.cmbExtFlowRateSignatures.Properties.DataSource = Me._BindingData.ExtFlowRateSpecSignatures
        Me.cmbExtFlowRateSignatures.DataBindings.Add("EditValue", Me._BindingData, "CurrentExtFlowRateSpecification",
                                                   formattingEnabled:=False,
                                                   updateMode:=DataSourceUpdateMode.OnPropertyChanged)
        Me.cmbExtFlowRateSignatures.Properties.DisplayMember = "Description"

        Me.cmbExtFlowRateSignatures.Properties.Columns.Clear()
        Dim ColumnExtFlowRateSpecs As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description")
        Me.cmbExtFlowRateSignatures.Properties.Columns.Add(ColumnExtFlowRateSpecs)
        ' This combo binds Enabled only; its shown state comes from the layout item visibility
        ' below.
        Me.cmbExtFlowRateSignatures.DataBindings.Add("Enabled", Me._BindingData, "EnableExtFlowRateSelection")
        Me.cmbExtFlowRateSignatures.Properties.DropDownRows = Me._BindingData.ExtFlowRateSpecSignatures.Count

        Me.cmbExtFlowRateSignatures.Visible = True
        Me.lcExtFlowRateSpecification.Visibility = Me._BindingData.ExtFlowRateSpecificationVisibility

    End Sub

    Private Sub AdjustLayout()
        Me.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ' With Dock set to Fill, the parent's size decides this control's bounds, and the anchor
        ' has no effect.
        Me.Dock = DockStyle.Fill
    End Sub


    Private Sub OnDisposing(disposing As Boolean)

        ' Managed references are released only on an explicit Dispose, not during finalization.
        If disposing Then
            If Me._BindingSource IsNot Nothing Then
                Me._BindingSource.Dispose()
                Me._BindingSource = Nothing
            End If
            ' Clearing the WithEvents field also detaches the PropertyChanged handler.
            Me._BindingData = Nothing
            If Me._NotificationService IsNot Nothing Then
                ' Removes the language-changed subscription that the constructor added for this
                ' instance.
                Me._NotificationService.RemoveSubscriber(Me)
                Me._NotificationService = Nothing
            End If
            Me._TranslationService = Nothing
        End If

    End Sub

End Class
