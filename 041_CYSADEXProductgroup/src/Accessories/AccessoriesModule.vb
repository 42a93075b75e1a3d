' Hosts the accessories product editor around one AccessoriesData: it builds an AccessoriesLayout
' for that data and fills a panel with order-code buttons. A button click opens an option dialog
' on a clone of the order code. On OK, the clone's state is copied back. Callers must assign
' ProductDataObject before Init, because CreateGUI passes the data to the layout. SetData then
' fills the order-code panel, the position data and the media viewer. Changes reported by the
' order code's Changed and StateInitialized events funnel into one handler, which refreshes
' buttons, marks the data dirty, publishes notifications and synchronizes a parent wizard item;
' Dispose detaches those handlers again.
Imports NLog
Imports DevExpress.XtraEditors
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.Compatibility
Imports CYSADEX.Productgroup.Accessories.Data
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Forms.Utilities
Imports CYSADEX.Productgroup.Factories
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions

Namespace Accessories

    ''' <summary>
    ''' Module Accessories
    ''' </summary>
    Public Class AccessoriesModule
        Inherits ProductModuleBase

#Region "Fields"

        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AccessoriesModule).FullName)
        Private Shared ReadOnly LogTypeName As String = "AccessoriesModule"
        ''' <summary>
        ''' Declared WithEvents so its RefreshOrderCodeButtons event reaches
        ''' ModuleLayout_RefreshOrderCodeButtons.
        ''' </summary>
        Private WithEvents _ModuleLayout As AccessoriesLayout
        Private WithEvents _AccessoriesData As Data.AccessoriesData
        ''' <summary>
        ''' Declared WithEvents so button clicks reach OCButtons_ButtonClick; it stays Nothing until
        ''' the first DisplayOrderCodeButtons call.
        ''' </summary>
        Private WithEvents OCButtons As Forms.OrderCodeBar.ButtonDescriptions
        ''' <summary>
        ''' Guards the module's own cleanup in Dispose so it runs at most once.
        ''' </summary>
        Private _MyRessourcesDisposed As Boolean = False

#End Region

#Region "Methods"

        ''' <summary>
        ''' Builds the buttons only on the first call; later calls, such as those from
        ''' OrderCodeChanged, do nothing, so button text changes go through
        ''' RefreshOrderCodeButtonsText instead.
        ''' </summary>
        Public Overrides Sub DisplayOrderCodeButtons(parentPanel As XtraPanel)

            If OCButtons Is Nothing Then
                OCButtons = New Forms.OrderCodeBar.ButtonDescriptions(_AccessoriesData.NewOrdercode)
                OCButtons.CreateControls(parentPanel)

                ' When the data is a product sub-item, every control in the panel is disabled, so
                ' its order code cannot be edited from this bar.
                For Each item In parentPanel.Controls
                    CType(item, Control).Enabled = Not _AccessoriesData.IsProductSubItem
                Next

                UpdatePrices()
            End If

        End Sub

        ''' <summary>
        ''' The GUI is built inside the module itself rather than in parentControl, which is only
        ''' kept as Parent.
        ''' </summary>
        Public Overrides Sub Init(parentControl As Control)
            Parent = parentControl
            CreateGUI(Me)
        End Sub

        Protected Sub SetPhoto(Optional ByVal parentControl As Control = Nothing)
            ' The caption shows the current presentation of the first part of the new order code.
            _ModuleLayout.MediaViewer1.Text = _AccessoriesData.NewOrdercode.GetPart(0).CurrentPresentation
            _ModuleLayout.MediaViewer1.Media = _AccessoriesData.GetMedia

        End Sub

        Public Overrides Sub SetData()
            ' The panel's Tag is set before the buttons are built, so it already points at the
            ' order code while they are created.
            pnlOrdercode.Tag = _AccessoriesData.NewOrdercode
            DisplayOrderCodeButtons(pnlOrdercode)

            SetPositionData()
            SetPhoto(_ModuleLayout.grpMediaControl)
        End Sub

        Protected Overrides Sub SetPositionData()
            ' Detaching first keeps exactly one subscription when this runs repeatedly, and leaves
            ' the order code's events unhandled while UpdateData runs.
            RemoveHandler _AccessoriesData.NewOrdercode.Changed, AddressOf OrderCodeChanged
            RemoveHandler _AccessoriesData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

            _AccessoriesData.UpdateData()
            _productPage.Controls.Add(_ModuleLayout)

            AddHandler _AccessoriesData.NewOrdercode.Changed, AddressOf OrderCodeChanged
            AddHandler _AccessoriesData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
        End Sub

        Private Sub OCButtons_ButtonClick(sender As Object, e As Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs) Handles OCButtons.ButtonClick
            ' Only accessible parts open the dialog. The dialog edits a clone, so Cancel leaves
            ' the live order code untouched.
            If e.Button.Part.AccessState = Core.Model.Enumeration.AccessState.Accessible Then
                Using optionForm As frmOptionStandard = BuildOptionsForm(e.Button.Part, _AccessoriesData.NewOrdercode)
                    If optionForm.ShowDialog = DialogResult.OK Then
                        Dim service As IOCService = OCService.GetInstance
                        'just copy the resulting ordercode (reset others isn't necceessary)
                        service.SetState(_AccessoriesData.NewOrdercode, service.GetState(optionForm.Ordercode))
                    End If
                End Using
            End If
        End Sub

        Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles _ModuleLayout.RefreshOrderCodeButtons
            RefreshOrderCodeButtonsText()
            SetPhoto(_ModuleLayout.grpMediaControl)
        End Sub

        Private Sub OrderCodeChanged(sender As Core.Model.IOC.IOrderCode, changes As List(Of Core.Model.OC.OrdercodeChangeInfo))
            OrderCodeChanged()
        End Sub

        Private Sub OrderCodeInitialized(sender As Core.Model.IOC.IOrderCode)
            OrderCodeChanged()
        End Sub

        ''' <summary>
        ''' Runs the same steps for both a change and a fresh state: buttons, dirty flag
        ''' "Ordercode", the order-code message, the product-data event and then parent
        ''' synchronization.
        ''' </summary>
        Private Sub OrderCodeChanged()
            DisplayOrderCodeButtons(pnlOrdercode)
            SetDirtyFlag("Ordercode")

            SendOrderCodeChangedEvent()
            SendProductDataChangedEvent(ProductDataObject, Nothing)
            SynchronizeParent()
        End Sub

        Private Sub SynchronizeParent()
            Dim projectService As IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)
            Dim positionItem As AbstractItem = projectService.GetItemById(_AccessoriesData.Id)

            ' Only sub-items are synchronized: their data is first stored in the project service,
            ' then the parent WizardItem's data pulls the changes from this child. Top-level items
            ' skip this.
            If TypeOf (positionItem) Is ProductSubItem Then
                projectService.UpdateData(_AccessoriesData)
                Dim wizardItem As WizardItem = positionItem.Parent
                Dim parentData = projectService.GetDataById(Of Core.Model.Positions.IData)(wizardItem.Id)
                parentData.SynchronizeWithChild(_AccessoriesData)
            End If
        End Sub

        Private Sub SendOrderCodeChangedEvent()
            Dim data = New Core.ProductData.OrderCodeWrapper(_AccessoriesData.OrderCode)
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService).Publish(New OrderCodeChangedMessage(data))
        End Sub

        Private Function BuildOptionsForm(clickedPart As IOrderCodePart, ordercode As IOrderCode) As frmOptionStandard
            ' The form receives a binary clone, and its layout parts are taken from the clone's
            ' part with the clicked key, so all edits stay on the copy.
            Dim optionForm As New frmOptionStandard With {.Ordercode = ordercode.CloneBinary}
            Dim toDisplayParts As IEnumerable(Of IOrderCodePart) = OCService.GetInstance.GetFormOptionsLayoutParts(optionForm.Ordercode.GetPart(clickedPart.Key), optionForm.Ordercode)
            optionForm.Init(toDisplayParts, Nothing, False)
            Return optionForm
        End Function

        Private Sub CreateGUI(ByVal parentControl As Panel)
            Cursor = Cursors.WaitCursor
            ' Removes whatever the panel held before the designer controls and the layout are
            ' created.
            parentControl.Controls.Clear()
            InitializeComponent(parentControl)

            _ModuleLayout = New AccessoriesLayout
            With _ModuleLayout
                .BringToFront()
                .Dock = DockStyle.Fill
                .Name = "ModuleLayout"
                .InitGui(_AccessoriesData)
            End With

            Cursor = Cursors.Default
        End Sub

        Private Sub SetDirtyFlag(propertyName As String)
            _AccessoriesData.SetDirty(propertyName)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            Try
                If Not _MyRessourcesDisposed Then
                    ' The layout is disposed only on an explicit dispose, but the event handlers
                    ' are removed in both paths so the order code no longer references this
                    ' module.
                    If disposing AndAlso _ModuleLayout IsNot Nothing Then
                        _ModuleLayout.Dispose()
                    End If
                    If _AccessoriesData IsNot Nothing Then
                        RemoveHandler _AccessoriesData.NewOrdercode.Changed, AddressOf OrderCodeChanged
                        RemoveHandler _AccessoriesData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
                    End If

                    OCButtons = Nothing
                    _AccessoriesData = Nothing
                End If
                _MyRessourcesDisposed = True

            Catch ex As Exception
                Log.Error(ex)
            Finally
                ' The base dispose runs even when cleanup throws; such exceptions are logged and
                ' not rethrown.
                MyBase.Dispose(disposing)
            End Try
        End Sub

#End Region

#Region "Properties"
        Public Overrides Property ProductDataObject As Core.ProductData.IProductDataBase
            Get
                Return _AccessoriesData
            End Get
            Set(value As Core.ProductData.IProductDataBase)
                ' Any value that is not AccessoriesData, not only Nothing, is rejected with
                ' ArgumentNullException.
                Dim data As CYSADEX.Productgroup.Accessories.Data.AccessoriesData = TryCast(value, CYSADEX.Productgroup.Accessories.Data.AccessoriesData)
                If (data Is Nothing) Then
                    Throw New ArgumentNullException("value")
                End If

                _AccessoriesData = data

            End Set
        End Property

        Public Overrides Sub RefreshOrderCodeButtonsText()
            ' Needs OCButtons to have been created by DisplayOrderCodeButtons first.
            OCButtons.SetButtonProperties(_AccessoriesData.NewOrdercode, False)
            UpdatePrices()
        End Sub

        Public Overrides ReadOnly Property Thumb As Bitmap
            Get
                Return My.Resources.Template_16
            End Get
        End Property

#End Region

    End Class

End Namespace
