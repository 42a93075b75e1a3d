' Drives the editing page of an accessory product from its data object's order code. Part buttons,
' a photo and prices are built from that order code. Clicking a visible part opens an options
' dialog on a binary clone, and the clone's state is copied back only on OK. ProductDataObject
' must be set before Init, and Init before SetData, because CreateGUI needs the data and builds
' the layout that SetData places. The order code's Changed and StateInitialized events mark the
' data dirty, publish a message, rebuild report tables and, for a sub-item, push the data to its
' parent.
Imports DevExpress.Utils
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.Base
Imports CYSADEX.Productgroup.XCube.Data.Accessories
Imports System.Drawing

Namespace Accessories
Public Class XCubeAccessoriesModule
Inherits CYSADEX.Productgroup.Compatibility.ProductModuleBase

#Region " private members "
    Private WithEvents _ModuleLayout As XCubeAccessoriesLayout
    Private WithEvents _Data As XCubeAccessoryData
    Private WithEvents OCButtons As ButtonDescriptions
    ''' <summary>
    ''' Guards Dispose so the cleanup below runs only on the first call.
    ''' </summary>
    Private _MyRessourcesDisposed As Boolean = False

#End Region

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(XCubeAccessoriesModule).FullName)
    Private Shared ReadOnly LogTypeName As String = "XCubeAccessoriesModule"

    ''' <summary>
    ''' The setter also throws ArgumentNullException for a non-null value of another type, because
    ''' TryCast yields Nothing.
    ''' </summary>
    Public Overrides Property ProductDataObject() As CYSADEX.Core.ProductData.IProductDataBase
        Get
            Return _Data
        End Get
        Set(ByVal value As CYSADEX.Core.ProductData.IProductDataBase)
            Dim tmp As XCubeAccessoryData = TryCast(value, XCubeAccessoryData)

            If (tmp Is Nothing) Then _
                Throw New ArgumentNullException("value")

            _Data = tmp
        End Set
    End Property

    Public Overrides Sub RefreshOrderCodeButtonsText()
        ' Until DisplayOrderCodeButtons has built the buttons, this only updates prices.
        OCButtons?.SetButtonProperties(_Data.NewOrdercode, False)
        MyBase.UpdatePrices()
    End Sub

    Public Overrides Sub DisplayOrderCodeButtons(parentPanel As DevExpress.XtraEditors.XtraPanel)
        ' Buttons are built once, so later calls, such as those from OrderCodeChanged, do nothing;
        ' text updates go through RefreshOrderCodeButtonsText.
        If OCButtons Is Nothing Then
            OCButtons = New ButtonDescriptions(_Data.NewOrdercode)
            OCButtons.CreateControls(parentPanel)

            ' Every control in the panel is disabled when the data is a product sub-item, so its
            ' parts cannot be clicked.
            For Each ctrl As Control In parentPanel.Controls
                ctrl.Enabled = Not _Data.IsProductSubItem
            Next

            MyBase.UpdatePrices()
        End If
    End Sub

    Public Overrides ReadOnly Property Thumb As Bitmap
        Get
            Return My.Resources.Template_16
        End Get
    End Property

    ''' <summary>
    ''' The module itself is passed as the panel that CreateGUI clears and fills.
    ''' </summary>
    Public Overrides Sub Init(parentControl As System.Windows.Forms.Control)
        MyBase.Parent = parentControl
        CreateGUI(Me)
    End Sub

    Protected Sub SetPhoto(Optional parentControl As Control = Nothing)
        ' The caption is the current presentation of part 0 of the order code.
        _ModuleLayout.MediaViewer1.Text = _Data.NewOrdercode.GetPart(0).CurrentPresentation
        _ModuleLayout.MediaViewer1.Media = _Data.GetMedia()
    End Sub

    ''' <summary>
    ''' Order matters: buttons are built before SetPositionData adds the layout, and the photo needs
    ''' the layout created by Init.
    ''' </summary>
    Public Overrides Sub SetData()
        pnlOrdercode.Tag = _Data.NewOrdercode
        DisplayOrderCodeButtons(pnlOrdercode)
        SetPositionData()
        SetPhoto(_ModuleLayout.grpMediaControl)
    End Sub

    Protected Overrides Sub SetPositionData()
        ' Removing first keeps each handler attached at most once when this runs repeatedly. While
        ' detached, any event raised by UpdateData reaches no handler here.
        RemoveHandler _Data.NewOrdercode.Changed, AddressOf OrderCodeChanged
        RemoveHandler _Data.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

        _Data.UpdateData()

        _productPage.Controls.Add(_ModuleLayout)

        AddHandler _Data.NewOrdercode.Changed, AddressOf OrderCodeChanged
        AddHandler _Data.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
    End Sub

    Private Sub OCButtons_ButtonClick(sender As Object, e As ButtonDescriptions.ButtonEventArgs) Handles OCButtons.ButtonClick
        ' Only parts in the Visible access state open the dialog; other clicks are ignored.
        If e.Button.Part.AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Visible Then
            Using form As CYSADEX.Core.Forms.frmOptionStandard = BuildOptionsForm(e.Button.Part, _Data.NewOrdercode)
                If form.ShowDialog() = DialogResult.OK Then
                    Dim tmp As CYSADEX.Core.Service.IOCService = OCService.GetInstance()

                    ' Copies the state of the clone edited in the dialog into the live order code;
                    ' on Cancel the live code stays untouched.
                    tmp.SetState(_Data.NewOrdercode, tmp.GetState(form.Ordercode))
                    tmp = Nothing

                    ModuleLayout_RefreshOrderCodeButtons()
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Also raised by the layout, which refreshes button text, prices and the photo together.
    ''' </summary>
    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles _ModuleLayout.RefreshOrderCodeButtons
        RefreshOrderCodeButtonsText()
        SetPhoto(_ModuleLayout.grpMediaControl)
    End Sub

    ''' <summary>
    ''' Both order-code events funnel into the parameterless overload; sender and changes are not
    ''' used.
    ''' </summary>
    Private Sub OrderCodeChanged(ByVal sender As CYSADEX.Core.Model.IOC.IOrderCode, ByVal changes As List(Of CYSADEX.Core.Model.OC.OrdercodeChangeInfo))
        OrderCodeChanged()
    End Sub

    Private Sub OrderCodeInitialized(ByVal sender As CYSADEX.Core.Model.IOC.IOrderCode)
        OrderCodeChanged()
    End Sub

    ''' <summary>
    ''' Runs on every change: dirty flag, then notification message, then product-data event, then
    ''' report tables, then parent sync.
    ''' </summary>
    Private Sub OrderCodeChanged()
        DisplayOrderCodeButtons(pnlOrdercode)
        SetDirtyFlag("Ordercode")
        SendOrderCodeChangedEvent()
        MyBase.SendProductDataChangedEvent(ProductDataObject, Nothing)
        _Data.CreateReportTables()
        SynchronizeParent()
    End Sub

    Private Sub SynchronizeParent()
        Dim projectService As Core.Services.IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.IProjectService)()

        Dim itm = projectService.GetItemById(_Data.Id)

        ' Only a project item of type ProductSubItem is synchronized. Its data is stored first,
        ' and then the parent's data is synchronized with it. DirectCast throws if the parent is
        ' not a WizardItem.
        If TypeOf (itm) Is Core.Model.Projects.ProductSubItem Then
            projectService.UpdateData(_Data)

            Dim parent = DirectCast(itm.Parent, Core.Model.Projects.WizardItem)

            Dim currentModuleData As CYSADEX.Core.Model.Positions.IData = projectService.GetDataById(Of CYSADEX.Core.Model.Positions.IData)(parent.Id)

            currentModuleData.SynchronizeWithChild(_Data)
        End If
    End Sub

    Private Sub SendOrderCodeChangedEvent()
        ' The order code is wrapped and published through the notification service obtained from
        ' the current service locator.
        Dim orderCode As New Core.ProductData.OrderCodeWrapper(ProductDataObject.OrderCode)

        Dim currentLocator As CommonServiceLocator.IServiceLocator = CommonServiceLocator.ServiceLocator.Current

        currentLocator.GetInstance(Of Core.INotificationService).Publish(New Core.OrderCodeChangedMessage(orderCode))
    End Sub

    Private Function BuildOptionsForm(clickedPart As CYSADEX.Core.Model.IOC.IOrderCodePart, ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As CYSADEX.Core.Forms.frmOptionStandard
        ' The dialog works on a binary clone, so edits reach the live order code only through the
        ' SetState call after OK.
        Dim retval = New CYSADEX.Core.Forms.frmOptionStandard With {.Ordercode = Core.Extensions.CloneExtensions.CloneBinary(ordercode)}

        Dim service As CYSADEX.Core.Service.IOCService = CYSADEX.Core.Service.OCService.GetInstance()
        ' The clicked part is looked up by key in the clone, because clickedPart belongs to the
        ' live order code.
        Dim tmpLayoutParts = service.GetFormOptionsLayoutParts(retval.Ordercode.GetPart(clickedPart.Key), retval.Ordercode)

        retval.Init(tmpLayoutParts, Nothing, False)

        Return retval
    End Function

    Private Sub CreateGUI(ByVal parentControl As System.Windows.Forms.Panel)
        Cursor = Cursors.WaitCursor
        parentControl.Controls.Clear()
        MyBase.InitializeComponent(parentControl)

        _ModuleLayout = New XCubeAccessoriesLayout() With {.Name = "ModuleLayout"}
        _ModuleLayout.BringToFront()
        _ModuleLayout.Dock = DockStyle.Fill

        ' InitGui receives the data before report tables are created.
        _ModuleLayout.InitGui(_Data)

        _Data.CreateReportTables()

        Cursor = Cursors.Default
    End Sub

    Private Sub SetDirtyFlag(propertyName As String)
        _Data.SetDirty(propertyName)
    End Sub

    ''' <summary>
    ''' The layout is disposed only when disposing is True; handlers are removed and references
    ''' dropped in both cases. Any exception is logged, and base Dispose always runs in Finally.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not _MyRessourcesDisposed Then
                If disposing Then
                    If _ModuleLayout IsNot Nothing Then
                        _ModuleLayout.Dispose()
                    End If
                End If

                If _Data IsNot Nothing Then
                    RemoveHandler _Data.NewOrdercode.Changed, AddressOf OrderCodeChanged
                    RemoveHandler _Data.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
                End If
                OCButtons = Nothing
                _Data = Nothing
            End If
            _MyRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
