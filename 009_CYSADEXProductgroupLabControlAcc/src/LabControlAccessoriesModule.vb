' Presents a lab-control accessory product: it builds a layout and order-code buttons, and
' clicking a button opens an option dialog on a copy of the order code whose accepted state is
' copied back. SetData needs the layout that Init creates, and ProductDataObject must hold a
' LabControlAccessoriesData before SetData runs. The order code's Changed and StateInitialized
' events both lead to one handler. That handler refreshes the buttons, marks the data dirty,
' publishes notifications and, for a sub item, pushes the data into its parent wizard item.
' Dispose detaches those handlers and drops the data and button references.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.ControlFrameworkTypes
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.ModuleData
Imports CYSADEX.Core.Services.Movers
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Compatibility
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports NLog
Imports Tools
Imports Tools.ByReplaceItem
Imports Tools.Rendering


Public Class LabControlAccessoriesModule
    Inherits ProductModuleBase

#Region "Declarations"

    ''' <summary>
    ''' Used only to record exceptions thrown during Dispose.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(LabControlAccessoriesModule).FullName)
    Private Shared ReadOnly LogTypeName As String = "LabControlAccessoriesModule"
    'a reference, including setter, to the ModuleLayout is needed
    'to wire and unwire events in relation to the current instance
    Private WithEvents _ModuleLayout As LabControlAccessoriesLayout

    ''' <summary>
    ''' Holds the product data; its NewOrdercode drives the buttons, the photo and the change
    ''' events.
    ''' </summary>
    Private WithEvents _LabControlAccessoriesData As LabControlAccessoriesData

    'Menu
    Private WithEvents OCButtons As ButtonDescriptions

#End Region

    Public Sub New()
        ' Starts as not disposed, so the first Dispose call runs the cleanup.
        myRessourcesDisposed = False
    End Sub


    Public Overrides Property ProductDataObject() As IProductDataBase
        Get
            Return _LabControlAccessoriesData
        End Get
        Set(value As IProductDataBase)
            Dim data = TryCast(value, LabControlAccessoriesData)
            ' Any value that is not a LabControlAccessoriesData, Nothing included, is rejected
            ' with the same exception.
            If data Is Nothing Then Throw New ArgumentNullException("value")
            _LabControlAccessoriesData = data
        End Set
    End Property

    Public Overrides Sub RefreshOrderCodeButtonsText()
        ' Requires OCButtons to exist already; OrderCodeChanged builds the buttons through
        ' DisplayOrderCodeButtons when they don't.
        OCButtons.SetButtonProperties(_LabControlAccessoriesData.NewOrdercode, False)
        MyBase.UpdatePrices()
    End Sub

    Public Overrides Sub DisplayOrderCodeButtons(parentPanel As XtraPanel)
        ' The buttons are built only once, and later calls do nothing; later text changes go
        ' through RefreshOrderCodeButtonsText.
        If OCButtons Is Nothing Then
            OCButtons = New ButtonDescriptions(_LabControlAccessoriesData.NewOrdercode)
            OCButtons.CreateControls(parentPanel)
            ' Every control in the panel is disabled for a product sub item, not only the new
            ' buttons, so its order code cannot be edited here.
            For Each ctrl As Control In parentPanel.Controls
                ctrl.Enabled = Not _LabControlAccessoriesData.IsProductSubItem
            Next

            MyBase.UpdatePrices()
        End If
    End Sub

    Public Overrides ReadOnly Property Thumb As Bitmap
        Get
            Return My.Resources.Template_16
        End Get
    End Property


    Public Overrides Sub Init(parent As Control)
        MyBase.Parent = parent
        'Init Controls
        CreateGUI(Me) 'CreateGUI() is just the build-in counterpart of Init() 
    End Sub

    Protected Sub SetPhoto(Optional ByVal parentControl As Control = Nothing)
        ' The caption comes from the first part's current presentation.
        _ModuleLayout.MediaViewer1.Text = _LabControlAccessoriesData.NewOrdercode.GetPart(0).CurrentPresentation
        _ModuleLayout.MediaViewer1.Media = _LabControlAccessoriesData.GetMedia()
    End Sub

    Public Overrides Sub SetData()
        ' The panel's Tag carries the order code being edited.
        pnlOrdercode.Tag = _LabControlAccessoriesData.NewOrdercode

        DisplayOrderCodeButtons(pnlOrdercode)
        SetPositionData()
        SetPhoto(_ModuleLayout.grpMediaControl)

    End Sub

    Protected Overrides Sub SetPositionData()


        ' Handlers are detached while UpdateData runs, so events raised during the update do not
        ' reach OrderCodeChanged; removing them first also keeps repeated SetData calls from
        ' subscribing twice.
        RemoveHandler _LabControlAccessoriesData.NewOrdercode.Changed, AddressOf OrderCodeChanged
        RemoveHandler _LabControlAccessoriesData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
        _LabControlAccessoriesData.UpdateData()

        ' The layout built in CreateGUI is only placed on the product page here.
        _productPage.Controls.Add(_ModuleLayout)

        AddHandler _LabControlAccessoriesData.NewOrdercode.Changed, AddressOf OrderCodeChanged
        AddHandler _LabControlAccessoriesData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
    End Sub

    Private Sub OCButtons_ButtonClick(ByVal sender As Object, ByVal e As ButtonDescriptions.ButtonEventArgs) Handles OCButtons.ButtonClick
        ' Only parts whose access state is Show open the dialog.
        If e.Button.Part.AccessState = Model.Enumeration.AccessState.Show Then
            ' The dialog edits a clone, so Cancel leaves the live order code unchanged.
            Dim frm As frmOptionStandard = BuildOptionsForm(e.Button.Part, _LabControlAccessoriesData.NewOrdercode)
            Dim dr As DialogResult = frm.ShowDialog()
            frm.Dispose()
            If dr = DialogResult.OK Then
                Dim oc = OCService.GetInstance()
                ' On OK, the clone's state is copied onto the live order code.
                oc.SetState(_LabControlAccessoriesData.NewOrdercode, oc.GetState(frm.Ordercode))
            End If
        End If
    End Sub


    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles _ModuleLayout.RefreshOrderCodeButtons
        RefreshOrderCodeButtonsText()
        SetPhoto(_ModuleLayout.grpMediaControl)
    End Sub

    ''' <summary>
    ''' The change list is ignored; both order-code events end in the same parameterless handler.
    ''' </summary>
    Private Sub OrderCodeChanged(sender As IOrderCode, changes As List(Of OrdercodeChangeInfo))
        OrderCodeChanged()
    End Sub
    Private Sub OrderCodeInitialized(sender As IOrderCode)
        OrderCodeChanged()
    End Sub
    Private Sub OrderCodeChanged()
        ' Builds the buttons lazily if an event arrives before they exist, and otherwise only
        ' refreshes their text and the prices.
        If OCButtons Is Nothing Then Me.DisplayOrderCodeButtons(pnlOrdercode) Else Me.RefreshOrderCodeButtonsText()

        ' The steps run in order: dirty flag, order-code message, product-data message, then the
        ' parent sync.
        Me.SetDirtyFlag("Ordercode")
        Me.SendOrderCodeChangedEvent()

        SendProductDataChangedEvent(ProductDataObject, Nothing)

        SynchronizeParent()
    End Sub


    Private Sub SynchronizeParent()
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim myItem As AbstractItem = projectService.GetItemById(_LabControlAccessoriesData.Id)

        ' Only a ProductSubItem syncs; its parent is expected to be a WizardItem, because the cast
        ' below requires it.
        If TypeOf myItem Is ProductSubItem Then
            ' The stored data is updated before the parent reads it through SynchronizeWithChild.
            projectService.UpdateData(_LabControlAccessoriesData)

            Dim parentWizardItem As WizardItem = CType(myItem.Parent, WizardItem)
            Dim parentData As Positions.IData = projectService.GetDataById(Of Positions.IData)(parentWizardItem.Id)
            parentData.SynchronizeWithChild(_LabControlAccessoriesData)
        End If

    End Sub

    Private Sub SendOrderCodeChangedEvent()
        ' Wraps OrderCode, not NewOrdercode, and publishes it as a Positions.ICode through the
        ' notification service.
        Dim codeAdapter As New OrderCodeWrapper(TryCast(_LabControlAccessoriesData.OrderCode, Object))
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New OrderCodeChangedMessage(CType(codeAdapter, Positions.ICode)))
    End Sub


    Private Shared Function BuildOptionsForm(ByVal clickedPart As IOrderCodePart, ByVal ordercode As IOrderCode) As frmOptionStandard
        Dim oc As IOrderCode = Nothing


        Dim frm As New frmOptionStandard()

        ' Works on a data-contract clone so the dialog never touches the live order code.
        oc = ordercode.CloneDataContract()
        frm.Ordercode = oc

        ' clickedPart.Key finds the matching part in the clone, so the layout parts refer to the
        ' clone.
        Dim parts = OCService.GetInstance().GetFormOptionsLayoutParts(oc.GetPart(clickedPart.Key), oc)
        frm.Init(parts)

        Return frm
    End Function

    Private Sub CreateGUI(parent As Panel)
        ' Shows a wait cursor while the controls are rebuilt.
        Cursor = Cursors.WaitCursor

        parent.Controls.Clear()
        InitializeComponent(parent)

        ' The layout is created here but only added to the page in SetPositionData.
        _ModuleLayout = New LabControlAccessoriesLayout()

        With _ModuleLayout
            .BringToFront()
            .Dock = DockStyle.Fill
            .Name = "ModuleLayout"
            .InitGui(_LabControlAccessoriesData)
        End With
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The dirty state is recorded per property name.
    ''' </summary>
    Private Sub SetDirtyFlag(ByVal propertyName As String)
        _LabControlAccessoriesData.SetDirty(propertyName)
    End Sub

#Region "IDisposable Support"

    Private myRessourcesDisposed As Boolean

    ''' <summary>
    ''' The layout is disposed only when disposing is true. Handler removal and nulling run on
    ''' either path, guarded by the flag, and errors are logged while base disposal still runs in
    ''' Finally.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If disposing Then
                    If _ModuleLayout IsNot Nothing Then _ModuleLayout.Dispose()
                End If
                'Entsorge eigene managed ressourcen
                If _LabControlAccessoriesData IsNot Nothing Then
                    RemoveHandler _LabControlAccessoriesData.NewOrdercode.Changed, AddressOf OrderCodeChanged
                    RemoveHandler _LabControlAccessoriesData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

                End If
                OCButtons = Nothing
                _LabControlAccessoriesData = Nothing

            End If
            ' Set after the cleanup, so later calls skip it.
            myRessourcesDisposed = True

        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

#End Region


End Class
