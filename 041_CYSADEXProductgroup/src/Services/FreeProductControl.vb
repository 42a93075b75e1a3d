' A WinForms user control for editing one free-text product line: order code, price group,
' quantity, unit price and a multi-line description, with a read-only total. On load it copies the
' held FreeProductData into the editors, applies translated captions and subscribes to data-change
' and language-change notifications. Each editor's Validated or EditValueChanged handler writes
' the value back and sets IsDirty. Quantity and price edits also refresh the total. A data-change
' message for the same Id reloads the quantity from the project service.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraRichEdit.Layout
Imports DevExpress.XtraRichEdit.Model
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Extensions

Namespace Services
<ToolboxItem(False)>
Public Class FreeProductControl

#Region "Constructor"
    Public Sub New(freeProduct As FreeProductData)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _freeProduct = freeProduct
    End Sub
#End Region

#Region "Properties"
    Private Property _freeProduct As FreeProductData
#End Region

#Region "Methods"

#Region "Events"

    ''' <summary>
    ''' When the development-environment check is true, no subscriptions are made, so the control
    ''' then reacts to neither data nor language messages.
    ''' </summary>
    Private Sub AddEventHandlers()
        If EnvironmentHelper.InDevelopmentEnvironment Then Return
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        notificationService.AddSubscriber(Of DataChangedMessage)(AddressOf OnDataChanged)
        notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
    End Sub

    ''' <summary>
    ''' Subscriptions are removed by passing this control as the subscriber, rather than the handler
    ''' delegates.
    ''' </summary>
    Private Sub RemoveEventHandlers()
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        Call notificationService.RemoveSubscriber(Of DataChangedMessage)(Me)
        Call notificationService.RemoveSubscriber(Of LanguageChangedMessage)(Me)
    End Sub

    ''' <summary>
    ''' Messages for any other Id are ignored. IsDirty is cleared afterwards because the quantity
    ''' now matches the stored data.
    ''' </summary>
    Private Sub OnDataChanged(message As DataChangedMessage)
        Dim freeProduct As IData = message.Data
        If Not _freeProduct.Id.Equals(freeProduct.Id) Then Return

        SuspendLayout()

        With ServiceLocator.Current.GetInstance(Of IProjectService).GetDataById(Of IProductData)(_freeProduct.Id)
            _freeProduct.Quantity = .Quantity
            quantityTextEdit.EditValue = .Quantity
            _freeProduct.IsDirty = False
        End With

        UpdateTotalPrice()
        ResumeLayout()
    End Sub

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ChangeLanguage()
    End Sub

#End Region


    Private Sub ChangeLanguage()

        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        orderCodeLabel.Text = String.Format("{0}: ", translationService.Translate("Order code"))
        priceGroupLabel.Text = String.Format("{0}/{1}: ", translationService.Translate("Price group"), translationService.Translate("Price List"))
        quantityLabel.Text = String.Format("{0}: ", translationService.Translate("Quantity"))
        priceLabel.Text = String.Format("{0}: ", translationService.Translate("Price"))
        totalLabel.Text = String.Format("{0}: ", translationService.Translate("Total"))
        DescriptionLabel.Text = String.Format("{0}: ", translationService.Translate("Description"))

        panelControl.Text = translationService.Translate("Freitextposition")

    End Sub

    Private Sub OnOrderCodeTextEditValidated(sender As Object, e As EventArgs) Handles orderCodeTextEdit.Validated
        Dim orderCode As String = orderCodeTextEdit.Text
        If _freeProduct.OrderCode = orderCode Then Return

        _freeProduct.OrderCode = orderCode
        _freeProduct.IsDirty = True
    End Sub

    Private Sub OnPriceGroupTextEditValidated(sender As Object, e As EventArgs) Handles priceGroupTextEdit.Validated
        Dim priceGroup As String = priceGroupTextEdit.Text
        If _freeProduct.PriceGroup = priceGroup Then Return

        _freeProduct.PriceGroup = priceGroup
        _freeProduct.IsDirty = True
    End Sub

    ''' <summary>
    ''' CInt of an empty EditValue gives 0. A value that cannot convert throws. Unchanged quantities
    ''' return early, so IsDirty stays as it was.
    ''' </summary>
    Private Sub OnQuantityTextEditValidated(sender As Object, e As EventArgs) Handles quantityTextEdit.Validated
        Dim quantity As Integer = CInt(quantityTextEdit.EditValue)
        If _freeProduct.Quantity = quantity Then Return

        _freeProduct.Quantity = quantity
        _freeProduct.IsDirty = True

        UpdateTotalPrice()
    End Sub

    ''' <summary>
    ''' A changed price replaces the whole Price object. Only currency "EUR", the current time, the
    ''' order code presentation, the entered price and the price group are filled. All other fields
    ''' are empty or zero.
    ''' </summary>
    Private Sub OnPriceTextEditValidated(sender As Object, e As EventArgs) Handles priceTextEdit.Validated
        Dim price As Double = CDbl(priceTextEdit.EditValue)
        If _freeProduct.UnitPrice.IsEqual(price, 3) Then Return

        Dim orderCode As String = _freeProduct.OrderCodePresentation
        Dim priceGroup As String = _freeProduct.PriceGroup

        _freeProduct.Price = New Price(String.Empty, String.Empty, String.Empty, String.Empty, "EUR", DateTime.Now, orderCode, price, 0, 0, 0, 0, 0, False, String.Empty, String.Empty, priceGroup, String.Empty, String.Empty)

        _freeProduct.IsDirty = True

        UpdateTotalPrice()
    End Sub

    ''' <summary>
    ''' This handler also fires when UpdateDescription sets the text during initialisation, so it
    ''' marks the product dirty there too.
    ''' </summary>
    Private Sub OnEditValueChanged(sender As Object, e As EventArgs) Handles DescriptionMemoEdit.EditValueChanged
        _freeProduct.Description = DescriptionMemoEdit.Text
        _freeProduct.IsDirty = True
    End Sub

    Private Sub UpdateTotalPrice()
        totalTextEdit.EditValue = _freeProduct.TotalPrice
    End Sub

    Private Sub UpdateDescription()

        DescriptionLabel.Visible = True
        DescriptionMemoEdit.Visible = True

        ' Text that already holds a CRLF is shown unchanged. Otherwise each LF becomes CRLF so the
        ' memo shows separate lines, for example "a" LF "b" becomes "a" CRLF "b".
        If Not String.IsNullOrEmpty(_freeProduct.Description) Then
            DescriptionMemoEdit.Text = If(_freeProduct.Description.Contains(vbCrLf),
                                    _freeProduct.Description,
                                    _freeProduct.Description.Replace(vbLf, vbCrLf))
        End If

    End Sub


#End Region

    Private Sub Initialize()

        If _freeProduct Is Nothing Then Return

        ' A missing price group is stored as an empty string, so the editor and the data start out
        ' holding the same value.
        If (_freeProduct.PriceGroup Is Nothing) Then
            _freeProduct.PriceGroup = ""
        End If

        priceGroupTextEdit.Text = _freeProduct.PriceGroup
        orderCodeTextEdit.Text = _freeProduct.OrderCode

        quantityTextEdit.EditValue = _freeProduct.Quantity

        priceTextEdit.EditValue = _freeProduct.UnitPrice
        UpdateTotalPrice()

        UpdateDescription()

        ChangeLanguage()
        AddEventHandlers()
        ' IsDirty is reset last, because filling the editors above can raise change handlers that
        ' set it.
        _freeProduct.IsDirty = False
    End Sub

    Private Sub OnLoadControl(sender As Object, e As EventArgs) Handles Me.Load
        Initialize()
        AddEventHandlers()
    End Sub


#Region "IDisposable-Member"
    Protected Sub Cleanup()
        RemoveEventHandlers()
    End Sub
#End Region
End Class
End Namespace
