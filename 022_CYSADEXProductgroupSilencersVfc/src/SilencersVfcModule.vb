' Provides the product module for this product group: it holds a SilencersVfcData object, builds a
' SilencersVfcLayout control and an order-code button bar, and keeps them in step with the data.
' ProductDataObject must be set before Init and SetData, since both dereference the data. Init
' builds the layout, and SetData then shows the buttons, rebinds the layout, adds it to the page
' and sets the photo. After that, each order-code Changed or StateInitialized event runs one
' shared path. That path refreshes the buttons, marks the data dirty, publishes notification
' messages and synchronizes a parent project item.
Imports CommonServiceLocator

Imports NLog

Imports CYSADEX.Core
Imports CYSADEX.Core.Config.Options
Imports CYSADEX.Core.Interface.Handle
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Service.Language
Imports CYSADEX.Core.Shared
Imports CYSADEX.Core.Model.Misc
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Interface
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service.UI
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Gui
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Tools
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.SilencersVfc.Data
Imports CYSADEX.Core.Model.Projects

Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Forms.Controls.MediaViewer

Public Class SilencersVfcModule
    Inherits CYSADEX.Productgroup.Compatibility.ProductModuleBase

#Region "Private Member"

    ''' <summary>
    ''' Used only in Dispose, to record an exception raised while releasing resources.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(SilencersVfcModule).FullName)
    Private Shared ReadOnly LogTypeName As String = "SilencersVfcModule"

    ''' <summary>
    ''' WithEvents wires the Handles clause of ModuleLayout_RefreshOrderCodeButtons to whichever
    ''' layout is assigned here.
    ''' </summary>
    Private WithEvents _ModuleLayout As SilencersVfcLayout

    Private WithEvents _SilencerData As SilencersVfcData

    ''' <summary>
    ''' Stays Nothing until DisplayOrderCodeButtons first creates the bar; WithEvents connects
    ''' ButtonClick to OCButtons_ButtonClick.
    ''' </summary>
    Private WithEvents OCButtons As Forms.OrderCodeBar.ButtonDescriptions

    Private _accessoryButton As Control

    Private myRessourcesDisposed As Boolean = False

#End Region

    Public Property AccessoryButton() As Control
        Get
            Return Me._accessoryButton
        End Get
        Set(ByVal value As Control)
            Me._accessoryButton = value
        End Set
End Property

#Region "Interface Methods"

    Public Overrides Property ProductDataObject() As CYSADEX.Core.ProductData.IProductDataBase
        Get
            Return _SilencerData
        End Get
        Set(ByVal value As CYSADEX.Core.ProductData.IProductDataBase)
            ' TryCast yields Nothing for both a null value and a data object of another type, so
            ' either case throws ArgumentNullException.
            Dim silencerData As SilencersVfcData = TryCast(value, SilencersVfcData)

            If silencerData Is Nothing Then
                Throw New ArgumentNullException("value")
            End If

            _SilencerData = silencerData
        End Set
    End Property

    ''' <summary>
    ''' Rewrites the existing button captions from the current order code, then recalculates prices.
    ''' </summary>
    Public Overrides Sub RefreshOrderCodeButtonsText()

        OCButtons.SetButtonProperties(_SilencerData.NewOrdercode, False)

        UpdatePrices()

    End Sub

    Public Overrides Sub DisplayOrderCodeButtons(parentPanel As DevExpress.XtraEditors.XtraPanel)
        ' The buttons are created only once; while OCButtons is set, later calls do nothing and
        ' updates go through RefreshOrderCodeButtonsText.
        If OCButtons Is Nothing Then
            OCButtons = New CYSADEX.Core.Forms.OrderCodeBar.ButtonDescriptions(_SilencerData.NewOrdercode)

            OCButtons.CreateControls(parentPanel)

            UpdatePrices()
        End If
    End Sub

    Public Overrides ReadOnly Property Thumb() As Drawing.Bitmap
        Get
            Return My.Resources.SilencersVfc_16
        End Get
    End Property

    Public Overrides Function Calculate(ByVal DataObject As CYSADEX.Core.ProductData.IProductDataBase) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Overrides Sub Init(parent As Control)

        Me.Parent = parent

        Me.CreateGUI(Me)

    End Sub

    ''' <summary>
    ''' The caption comes from the first order-code part (index 0), and the media list comes from
    ''' the data object.
    ''' </summary>
    Protected Sub SetPhoto(Optional parentControl As Control = Nothing)

        _ModuleLayout.MediaViewer1.Text = _SilencerData.NewOrdercode.GetPart(0).CurrentPresentation
        _ModuleLayout.MediaViewer1.Media = _SilencerData.GetMedia()
    End Sub

    ''' <summary>
    ''' The buttons are created first, so the handlers attached in SetPositionData find OCButtons
    ''' set and only refresh captions.
    ''' </summary>
    Public Overrides Sub SetData()

        Me.pnlOrdercode.Tag = _SilencerData.NewOrdercode
        DisplayOrderCodeButtons(Me.pnlOrdercode)

        RefreshAccessoriesButtonsText()

        SetPositionData()

        SetPhoto(_ModuleLayout.grpMediaControl)

    End Sub

    Protected Overrides Sub SetPositionData()

        ' Detaching before attaching keeps a single subscription when SetPositionData runs
        ' repeatedly. Detaching a handler that is not attached has no effect.
        RemoveHandler _SilencerData.NewOrdercode.Changed, AddressOf OrderCodeChanged
        RemoveHandler _SilencerData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

        ' The data is updated before InitGui, so the layout binds to current values and publishes
        ' them.
        _SilencerData.UpdateData()

        _ModuleLayout.InitGui(_SilencerData)

        _productPage.Controls.Add(_ModuleLayout)

        AddHandler _SilencerData.NewOrdercode.Changed, AddressOf OrderCodeChanged
        AddHandler _SilencerData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
    End Sub

    Public Overrides Sub InitAccessoriesButtonToolTipps()
        Throw New NotImplementedException()
    End Sub

#End Region

#Region "Private Methods"

    Private Sub OCButtons_ButtonClick(sender As Object, e As Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs) Handles OCButtons.ButtonClick
        ' Only parts shown to the user open the dialog. The dialog edits a clone, so the live
        ' order code changes only on OK, when the clone's state is copied into it.
        If e.Button.Part.AccessState = AccessState.show Then

            Dim optionsForm As Core.Forms.frmOptionStandard = BuildOptionsForm(e.Button.Part, _SilencerData.NewOrdercode)

            Dim DialogResult As System.Windows.Forms.DialogResult = optionsForm.ShowDialog()
            optionsForm.Dispose()

            If DialogResult = Windows.Forms.DialogResult.OK Then
                Dim ocServiceInstance = OCService.GetInstance()
                ocServiceInstance.SetState(_SilencerData.NewOrdercode, ocServiceInstance.GetState(optionsForm.Ordercode))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The layout raises this event only for a named property change on the bound data.
    ''' </summary>
    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles _ModuleLayout.RefreshOrderCodeButtons

        Me.RefreshOrderCodeButtonsText()

        SetPhoto(_ModuleLayout.grpMediaControl)

    End Sub

    ''' <summary>
    ''' Handler for the Ordercode-Changed event. Calls OrderCodeChanged to trigger the setting of a dirty-flag and the update of project data
    ''' </summary>
    Private Sub OrderCodeChanged(sender As CYSADEX.Core.Model.IOC.IOrderCode, changes As List(Of CYSADEX.Core.Model.OC.OrdercodeChangeInfo))
        OrderCodeChanged()
    End Sub

    ''' <summary>
    ''' Handler for the Ordercode-Initialized event. Calls OrderCodeChanged to trigger the setting of a dirty-flag and the update of project data
    ''' </summary>
    Private Sub OrderCodeInitialized(sender As CYSADEX.Core.Model.IOC.IOrderCode)
        OrderCodeChanged()
    End Sub

    ''' <summary>
    ''' This is the common path for both order-code events. On the first call it creates the
    ''' buttons; on later calls it only refreshes them. It then sets the dirty flag under
    ''' "Ordercode", publishes the order-code and product-data messages, and syncs the parent.
    ''' </summary>
    Private Sub OrderCodeChanged()
        If OCButtons Is Nothing Then
            DisplayOrderCodeButtons(Me.pnlOrdercode)
        Else
            RefreshOrderCodeButtonsText()
        End If
        SetDirtyFlag("Ordercode")

        SendOrderCodeChangedEvent()
        SendProductDataChangedEvent(ProductDataObject, Nothing)

        SynchronizeParent()

    End Sub

    ''' <summary>
    ''' Only sub-items are synchronized. For a top-level item the branch is skipped. DirectCast
    ''' throws InvalidCastException if the sub-item's parent is not a WizardItem.
    ''' </summary>
    Private Sub SynchronizeParent()

        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

        Dim MyProjectItem = projectService.GetItemById(_SilencerData.Id)

        If TypeOf MyProjectItem Is ProductSubItem Then

            projectService.UpdateData(_SilencerData)

            Dim parentItem As WizardItem = DirectCast(MyProjectItem.Parent, WizardItem)

            projectService.GetDataById(Of IData)(parentItem.Id).SynchronizeWithChild(_SilencerData)

        End If

    End Sub


    Private Sub SendOrderCodeChangedEvent()
        Dim orderCodeWrapper = New OrderCodeWrapper(_SilencerData.OrderCode)
        Dim message = New OrderCodeChangedMessage(orderCodeWrapper)
        Dim messenger = ServiceLocator.Current.GetInstance(Of INotificationService)()
        messenger.Publish(message)
    End Sub

    ''' <summary>
    ''' Cloning keeps the dialog's edits off the live order code. The clicked part is looked up by
    ''' key in the clone, so the option parts belong to the clone.
    ''' </summary>
    Private Shared Function BuildOptionsForm(clickedPart As IOrderCodePart, ordercode As IOrderCode) As Core.Forms.frmOptionStandard
        Dim newioc As IOrderCode = Nothing
        Dim optionsForm = New Core.Forms.frmOptionStandard()

        newioc = ordercode.CloneDataContract
        optionsForm.Ordercode = newioc
        Dim optionParts = OCService.GetInstance().GetFormOptionsLayoutParts(newioc.GetPart(clickedPart.Key), newioc)
        optionsForm.Init(optionParts, Nothing, False)

        Return optionsForm
    End Function

    ''' <summary>
    ''' The layout is docked to fill but is not added to any control here; SetPositionData adds it
    ''' to the product page.
    ''' </summary>
    Private Sub CreateGUI(parentPanel As Panel)

        Me.Cursor = Cursors.WaitCursor

        parentPanel.Controls.Clear()
        InitializeComponent(parentPanel)

        _ModuleLayout = New SilencersVfcLayout()

        With _ModuleLayout
            .BringToFront()
            .Dock = DockStyle.Fill
            .Name = "ModuleLayout"
        End With


        ' This requires _SilencerData to be set already. InitGui binds to it and publishes a
        ' data-changed message.
        _ModuleLayout.InitGui(_SilencerData)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub SetDirtyFlag(propertyName As String)
        _SilencerData.SetDirty(propertyName)
    End Sub

    Private Sub RefreshAccessoriesButtonsText()

    End Sub


#End Region


#Region "Dispose"

''' <summary>
''' The flag makes repeated calls skip the cleanup while still calling the base Dispose. Handlers
''' are detached even when disposing is False. Any exception is logged, and the Finally block always
''' runs MyBase.Dispose.
''' </summary>
Protected Overrides Sub Dispose(disposing As Boolean)
Try
   If myRessourcesDisposed Then
       'do nothing
   Else
       If disposing Then
            If _ModuleLayout IsNot Nothing Then _ModuleLayout.Dispose()
       End If
       If _SilencerData IsNot Nothing Then
            RemoveHandler _SilencerData.NewOrdercode.Changed, AddressOf OrderCodeChanged
            RemoveHandler _SilencerData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
       End If
       _SilencerData = Nothing
       OCButtons = Nothing

      End If
    myRessourcesDisposed = True
Catch ex As Exception
    Log.[Error](ex)
Finally
    MyBase.Dispose(disposing)
End Try
End Sub

#End Region

End Class
