' Wraps XCube product data as a module whose product page is created once on demand and then
' reused. Creating the page subscribes OnOrderCodeChanged to OrderCodeChangedMessage on the
' ChannelKey channel, and Dispose removes that subscription, so the page's existence and the
' subscription go together. Clicking an order-code button opens an options dialog for that part;
' accepting it refreshes the buttons, marks the data dirty and pushes the new code and data to the
' page if one exists.
Imports System
Imports System.Windows.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Core.Service
Imports CYSADEX.Productgroup.Services

Public Class XCubeModule

    Inherits EmptyModule

    ''' <summary>
    ''' Null until the first GetProductPage call; Dispose checks it to decide whether there is a
    ''' subscription to remove.
    ''' </summary>
    Private _productPage As XCubeProductPage
    ''' <summary>
    ''' Subscribe and unsubscribe both build a MsgChannel from this key, so they address the same
    ''' channel.
    ''' </summary>
    Public Shared ReadOnly ChannelKey As Guid = New Guid("259A6037-0F78-4058-BD3B-D1F0A85B4772")

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function HasActionButtons() As [Boolean]
        Return True
    End Function

    ''' <summary>
    ''' Only an OK result changes anything; cancelling leaves the code, dirty flag and page
    ''' untouched, and Using disposes the form either way.
    ''' </summary>
    Protected Overrides Sub Ordercode_ButtonClick(ByVal sender As Object, ByVal e As OrderCodeBar.ButtonDescriptions.ButtonEventArgs)
        Using frmOptions As frmOptionStandard = BuildOptionsForm(e.Button.Part)
            If frmOptions.ShowDialog() = DialogResult.OK Then
                RefreshOrderCodeButtonsText()
                OnUpdateMediaViewer()
                SetDirtyFlag()
                Dim msg As OrderCodeChangedMessage = New OrderCodeChangedMessage(ProductDataObject.Code)
                If _productPage IsNot Nothing Then
                    _productPage.OnOrderCodeChanged(msg)
                    _productPage.OnDataChangedMessage(ProductDataObject)
                End If
            End If
        End Using
    End Sub

    Protected Overridable Sub OnUpdateMediaViewer()
    End Sub

    Protected Overridable Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        RefreshOrderCodeButtonsText()
    End Sub

    ''' <summary>
    ''' The form works on the original order code and on the layout parts OCService returns for the
    ''' clicked part; DirectCast throws if the service instance is not an OCService.
    ''' </summary>
    Private Function BuildOptionsForm(ByVal part As IOrderCodePart) As frmOptionStandard
        Dim optionForm As frmOptionStandard = New frmOptionStandard()
        Dim ordercode As CYSADEX.Core.Model.IOC.IOrderCode = ProductDataObject.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

        optionForm.Ordercode = ordercode
        Dim lists As System.Collections.Generic.IEnumerable(Of CYSADEX.Core.Model.IOC.IOrderCodePart) = DirectCast(OCService.GetInstance(), OCService).GetFormOptionsLayoutParts(part, ordercode)
        optionForm.Init(lists, Nothing, False)
        Return optionForm
    End Function

    Public Overrides Function GetProductPage() As Control
        If _productPage IsNot Nothing Then
            Return _productPage
        End If
        ' Later calls return the stored page at the top, so the subscription below is added once
        ' per created page.
        _productPage = CreateProductPage(ProductDataObject)
        _productPage.Padding = New Padding(0)
        _productPage.Dock = DockStyle.Fill
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)().AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(ChannelKey), AddressOf OnOrderCodeChanged)
        _productPage.OnDataChangedMessage(ProductDataObject)
        RefreshOrderCodeButtonsText()
        Return _productPage
    End Function

    Public Overrides Function CanShowSpecificationText() As [Boolean]
        Return True
    End Function


    Public Overrides Function CanShowAccessories() As [Boolean]
        Return True
    End Function
    Public Overrides Function GetAccessoryData() As CYSADEX.Core.UI.IAccessoryData
        ' show inactive feature accessories in case of opened data
        XCube.Data.AccessoryFactory.Instance.ShowInfDialog = True
        Return ProductDataObject.GetAccessoryData()
    End Function

    ''' <summary>
    ''' Any data that is not XCubeData raises InvalidCastException; otherwise a
    ''' SingleSelectionMessage(False) is published before the page is built.
    ''' </summary>
    Protected Overridable Function CreateProductPage(ByVal productData As IProductData) As XCubeProductPage
        Dim data As XCubeData = TryCast(productData, XCubeData)
        If data Is Nothing Then
            Throw New InvalidCastException()
        End If
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)().Publish(Of SingleSelectionMessage)(New SingleSelectionMessage(False))
        Return New XCubeProductPage(data)
    End Function

    ''' <summary>
    ''' Resources freigeben
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Dispose()
        If _productPage IsNot Nothing Then
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)().RemoveSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(ChannelKey), AddressOf OnOrderCodeChanged)
            _productPage = Nothing
        End If
    End Sub

End Class
