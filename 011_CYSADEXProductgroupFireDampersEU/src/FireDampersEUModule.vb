Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.Utils.Layout
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Utilities
Imports CYSADEX.Productgroup.Compatibility
Imports CYSADEX.Productgroup.FireDampersEU.Data
Imports CommonServiceLocator
Imports NLog

<ToolboxItem(False)> Public Class FireDampersEUModule
    Inherits ProductModuleBase

    Private WithEvents _ModuleLayout As FireDampersEULayout

    Private WithEvents _DataObjectPosition As DampersEUData
    ''' <summary>
    '''     Static classname for logging purpose
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(FireDampersEUModule).FullName)
    Private Shared ReadOnly LogTypeName As String = "FireDampersEUModule"

    Private WithEvents OCButtons As ButtonDescriptions

    ''' <summary>
    ''' Gets or sets the accessory button.
    ''' </summary>
    ''' <value>
    ''' The accessory button.
    ''' </value>
    Public Property AccessoryButton() As Control
        Get
            Return _accessoryButton
        End Get
        Set(ByVal value As Control)
            _accessoryButton = value
        End Set
    End Property

    Private _accessoryButton As Control

    ''' <summary>
    ''' Gets or sets the data object position.
    ''' </summary>
    ''' <value>
    ''' The data object position.
    ''' </value>
    ''' <exception cref="ArgumentNullException"></exception>
    Public Overrides Property ProductDataObject() As IProductDataBase
        Get
            Return _DataObjectPosition
        End Get
        Set(ByVal value As IProductDataBase)
            ' Only a DampersEUData is accepted. Any other type, like Nothing, ends up here as
            ' Nothing and throws ArgumentNullException.
            Dim v As DampersEUData = TryCast(value, DampersEUData)

            If v Is Nothing Then
                Throw New ArgumentNullException("value")
            End If

            _DataObjectPosition = v
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the order code buttons text.
    ''' </summary>
    Public Overrides Sub RefreshOrderCodeButtonsText()
        OCButtons.SetButtonProperties(_DataObjectPosition.NewOrdercode, False)
        UpdatePrices()
    End Sub

    ''' <summary>
    ''' Displays the order code buttons.
    ''' </summary>
    ''' <param name="parentPanel">The parent panel.</param>
    Public Overrides Sub DisplayOrderCodeButtons(ByVal parentPanel As DevExpress.XtraEditors.XtraPanel)
        ' The buttons are built once per module. Later calls do nothing, so text changes go
        ' through RefreshOrderCodeButtonsText instead.
        If OCButtons Is Nothing Then
            OCButtons = New ButtonDescriptions(_DataObjectPosition.NewOrdercode)
            OCButtons.CreateControls(parentPanel)
            UpdatePrices()
        End If
    End Sub

    ''' <summary>
    ''' Gets the Thumb if the module
    ''' </summary>
    Public Overrides ReadOnly Property Thumb() As Bitmap
        Get
            Return My.Resources.FireDampersEU_16
        End Get
    End Property

#Region "Plugin funtions that need to be implemented"

    ''' <summary>
    ''' Initializes this instance.
    ''' </summary>
    Public Overrides Sub Init(ByVal parent As Control)
        Me.Parent = parent
        CreateGUI()
    End Sub

#End Region

    ''' <summary>
    ''' Sets the photo for the current position.
    ''' </summary>
    ''' <param name="parentControl">The parent control, i.e. the control where the pictures should be shown.</param>
    Protected Sub SetPhoto(Optional ByVal parentControl As Control = Nothing)
        ' The media caption is taken from the presentation of order-code part 0.
        _ModuleLayout.MediaViewer1.Text =
                _DataObjectPosition.NewOrdercode.GetPart(0).CurrentPresentation
        _ModuleLayout.MediaViewer1.Media = _DataObjectPosition.GetMedia()
    End Sub


    ''' <summary>
    ''' Setting of module data:  i.e. Otherdata, Accessories, Photo,
    ''' </summary>
    Public Overrides Sub SetData()
        pnlOrdercode.Tag = _DataObjectPosition.NewOrdercode
        DisplayOrderCodeButtons(pnlOrdercode)
        RefreshAccessoriesButtonsText()

        SetPositionData()


        SetPhoto(_ModuleLayout.grpMediaControl)

    End Sub


    ''' <summary>
    ''' Draw the Controls
    ''' </summary>
    Protected Overrides Sub SetPositionData()

        ' Handlers are detached while the data and layout are rebuilt, so changes made during
        ' UpdateData or InitGui do not reach OrderCodeChanged. Removing a handler that is not
        ' attached does nothing, so a repeated call still ends with exactly one subscription per
        ' event.
        RemoveHandler Me._DataObjectPosition.NewOrdercode.Changed, AddressOf OrderCodeChanged
        RemoveHandler Me._DataObjectPosition.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

        _DataObjectPosition.UpdateData()
        _ModuleLayout.InitGui(_DataObjectPosition)

        ' The layout is created in CreateGUI but only placed on the product page here.
        Me._productPage.Controls.Add(Me._ModuleLayout)

        AddHandler Me._DataObjectPosition.NewOrdercode.Changed, AddressOf OrderCodeChanged
        AddHandler Me._DataObjectPosition.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

    End Sub

#Region "Button & Menu Functions"


    ''' <summary>
    ''' Handles the ButtonClick event of the ocButtons control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="ButtonDescriptions.ButtonEventArgs" /> instance containing the event data.</param>
    Private Sub OCButtons_ButtonClick(ByVal sender As Object, ByVal e As ButtonDescriptions.ButtonEventArgs) _
        Handles OCButtons.ButtonClick
        ' Only parts whose access state is Enabled open the option dialog. Clicks on any other
        ' part are ignored.
        If e.Button.Part.AccessState = Enumeration.AccessState.Enabled Then
            Using options As frmOptionStandard = BuildOptionsForm(e.Button.Part, _DataObjectPosition.NewOrdercode)
                If (options.ShowDialog() = DialogResult.OK) Then
                    Dim ocService As OCService = OCService.GetInstance()
                    ' The dialog works on a clone. Its state is copied back to the live order code
                    ' only on OK, so Cancel leaves the order code untouched.
                    ocService.SetState(_DataObjectPosition.NewOrdercode, ocService.GetState(options.Ordercode))
                    RefreshOrderCodeButtonsText()
                    SendOrderCodeChangedEvent()
                End If
            End Using
        End If
    End Sub


    ''' <summary>
    ''' Handles the RefreshOrderCodeButtons event of the _ModuleLayout control.
    ''' </summary>
    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles _ModuleLayout.RefreshOrderCodeButtons
        RefreshOrderCodeButtonsText()
        SetPhoto(_ModuleLayout.grpMediaControl)
    End Sub

    ''' <summary>
    ''' The Changed and StateInitialized events both lead to the same refresh. The change list is
    ''' not used.
    ''' </summary>
    Private Sub OrderCodeChanged(ByVal sender As IOrderCode, ByVal changes As List(Of OrdercodeChangeInfo))
        OrderCodeChanged()
    End Sub

    Private Sub OrderCodeInitialized(ByVal sender As IOrderCode)
        OrderCodeChanged()
    End Sub

    ''' <summary>
    ''' This publishes the order-code message and the product-data message, marks the position dirty
    ''' and reloads the photo.
    ''' </summary>
    Private Sub OrderCodeChanged()
        DisplayOrderCodeButtons(pnlOrdercode)
        SetDirtyFlag("Ordercode")

        SendOrderCodeChangedEvent()
        Me.SendProductDataChangedEvent(ProductDataObject)

        SetPhoto(_ModuleLayout.grpMediaControl)
    End Sub

    Private Sub SendOrderCodeChangedEvent()
        ' The message comes from the service locator, so an INotificationService must be
        ' registered before an order code changes.
        Dim wr As New OrderCodeWrapper(Me.ProductDataObject.OrderCode)

        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)().Publish(New OrderCodeChangedMessage(wr))
    End Sub

    Private Shared Function BuildOptionsForm(ByVal clickedPart As IOrderCodePart, ByVal ordercode As IOrderCode) _
        As frmOptionStandard
        Dim cloneOrdercode As IOrderCode = Nothing
        Dim retform As New frmOptionStandard()
        ' The clone keeps edits made in the dialog away from the live order code until they are
        ' accepted.
        cloneOrdercode = ordercode.CloneDataContract()
        retform.Ordercode = cloneOrdercode

        ' The clicked part belongs to the live order code, so its counterpart in the clone is
        ' looked up by key.
        Dim parts As IEnumerable(Of IOrderCodePart) = _
            OCService.GetInstance() _
                .GetFormOptionsLayoutParts(cloneOrdercode.GetPart(clickedPart.Key), cloneOrdercode)

        retform.Init(parts, Nothing, False)

        Return retform
    End Function


#End Region

    ''' <summary>
    ''' Creates the GUI.
    ''' </summary>
    Private Sub CreateGUI()
        Me.Cursor = Cursors.WaitCursor

        Me.InitializeComponent(Nothing)

        ' Construction runs under a wait cursor. The layout is only docked here; SetPositionData
        ' adds it to the page.
        _ModuleLayout = New FireDampersEULayout()

        With _ModuleLayout
            .BringToFront()
            .Dock = DockStyle.Fill
            .Name = "ModuleLayout"
        End With

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Setzt das DirtyFlag im Datenobjekt.
    ''' </summary>
    ''' <param name="propertyName">The property name.</param>
    Private Sub SetDirtyFlag(ByVal propertyName As String)
        _DataObjectPosition.SetDirty(propertyName)
    End Sub


    ''' <summary>
    ''' Refreshes the accessories buttons text.
    ''' </summary>
    Private Sub RefreshAccessoriesButtonsText()

    End Sub

    ''' <summary>
    ''' This flag makes repeated Dispose calls clean up only once.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False
    ''' <summary>
    ''' Releases the unmanaged resources used by the <see cref="T:System.Windows.Forms.Control" /> and its child controls and optionally releases the managed resources.
    ''' </summary>
    ''' <param name="disposing">
    ''' true to release both managed and unmanaged resources; false to release only unmanaged resources.
    ''' </param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                ' The layout is released only when managed resources are being disposed.
                If disposing AndAlso (_ModuleLayout IsNot Nothing) Then
                    _ModuleLayout.Dispose()
                End If

                ' Detaching the handlers stops the order code from calling back into a disposed
                ' module.
                If ((_DataObjectPosition IsNot Nothing) _
                    AndAlso (_DataObjectPosition.NewOrdercode IsNot Nothing)) Then
                    RemoveHandler Me._DataObjectPosition.NewOrdercode.Changed, AddressOf OrderCodeChanged
                    RemoveHandler Me._DataObjectPosition.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
                End If
                _DataObjectPosition = Nothing
                OCButtons = Nothing
            End If

            myRessourcesDisposed = True

        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
