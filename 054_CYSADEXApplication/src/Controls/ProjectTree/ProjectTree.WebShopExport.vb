' Exports the project tree to the web shop as a new cart. ExportToWebShop refreshes prices through
' the main form, signs the shared WebShopApi client in if it has no inquirer id, and requires a
' selected price list currency. BuildingConverterProject then recursively turns the data source
' into XML, which is saved to the given file; that file path is passed to CreateCart, so the save
' must come first. The cart response is collected into one text summary, shown when the export
' finishes.
Imports System.IO
Imports System.Security.Authentication
Imports System.Text
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Application.Forms
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Extensions.Win
Imports CYSADEX.MyFentario.API
Imports CYSADEX.MyFentario.Api.Model

Namespace Controls.ProjectTree
Partial Public Class ProjectTree
    Inherits System.Windows.Forms.UserControl
    Implements IProjectDisplay

    Public Sub ExportToWebShop(ByVal fileInfo As FileInfo)
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim express As MainForm = TryCast(Me.FindForm(), MainForm)
        ' Prices are refreshed only when the control is hosted in a MainForm; otherwise the export
        ' uses whatever prices are already loaded.
        If express IsNot Nothing Then express.mnuRefreshPrices.PerformClick()
        Dim summary = New StringBuilder()
        Dim webClient = ServiceLocator.Current.GetInstance(Of WebShopApi)()
        ''check if already authenticated
        If webClient.InquirerId.Equals(Guid.Empty) Then
            'check for credentials
            If Not CheckAuthorization(translationService, webClient) Then Return
        End If
        ' Null when the price service or its current price list is missing, and the export then
        ' stops before any file is written.
        Dim currency = ServiceLocator.Current.GetInstance(Of IPriceService)()?.CurrentPriceList?.CurrencyIso
        If currency Is Nothing Then
            XtraMessageBox.Show(translationService.Translate("Pricelist not selected"))
            Return
        End If

        Using New Pastime(translationService.Translate("Exporting…"), False)
            Dim content As XContainer = BuildingConverterProject(DataSource, ProjectService, translationService)

            Dim document As New XDocument()
            document.AddFirst(content)
            ' Written before CreateCart because the cart is built from this file path; an existing
            ' file is overwritten.
            document.Save(fileInfo.FullName)

            Dim cartResponse = webClient.CreateCart(DataSource?.Title, currency, fileInfo.FullName)
            ' A non-empty error message means the cart failed, so the summary holds only that
            ' error and no item or price details.
            If Not String.IsNullOrEmpty(cartResponse.ErrorMessage) Then
                summary.AppendFormat("Error creating cart:{0}", cartResponse.ErrorMessage)
            Else
                summary.AppendLine(cartResponse.Structure.Message)
                If cartResponse.ErrorItems?.Any = True Then
                    summary.AppendLine("Items not loaded:")
                    For Each item In cartResponse.ErrorItems
                        ' Each failed item adds a blank line, a path and name line, and an
                        ' indented line with its error message.
                        summary.AppendLine().AppendFormat("Path:{0}, Name:{1}", item.Path, item.Name).AppendLine().AppendFormat("     {0}", item.Error.Message)
                    Next
                End If
                If cartResponse.Price IsNot Nothing Then
                    summary.AppendLine(cartResponse.Price?.Message)
                End If
            End If

        End Using
        XtraMessageBox.Show(summary.ToString())
    End Sub

    Private Function CheckAuthorization(ByVal translationService As ITranslatingService, webClient As WebShopApi) As Boolean
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim settings As SettingsPricesData = settingsService.GetSettings(Of SettingsPricesData)(Nothing)
        Dim encryptService As ICryptoService = ServiceLocator.Current.GetInstance(Of ICryptoService)()
        Try
            ' Checked again so a call while already signed in skips SignIn and simply returns
            ' True.
            If webClient.InquirerId.Equals(Guid.Empty) Then
                Dim signInResult = webClient.SignIn(New Credentials With {
                    .Email = encryptService.Decrypt(settings.FentarioNetUser),
                    .Password = encryptService.Decrypt(settings.FentarioNetPassword)
                    })
                ' Storing the id lets later exports skip sign-in, since ExportToWebShop only calls
                ' this method while the id is Guid.Empty.
                webClient.SetInquirerId(signInResult.Id)
            End If
            Return True
        Catch ex As AuthenticationException
            XtraMessageBox.Show(translationService.Translate("Could not authorize user. Please check MyFentario credentials"))
            Return False
        End Try
    End Function

    Private Shared Function BuildingConverterProject(ByVal item As CYSADEX.Core.Model.Projects.AbstractItem, service As IProjectService, ByVal translator As ITranslatingService) As XElement
        ' This matches the exact runtime type, so a subclass of a listed type goes to Case Else
        ' and is left out of the export.
        Select Case item.[GetType]()
            Case GetType(ProjectItem), GetType(ClassificationItem), GetType(WizardItem)
                Dim fn As New XElement("ProjectFolderNode")
                fn.SetAttributeValue("Name", item.Title)
                ' Children are converted recursively and Nothing results are dropped, so a folder
                ' keeps only exportable descendants; a folder with none still gets an empty Items
                ' element.
                Dim items = item.Items.Select(Function(parent) BuildingConverterProject(parent, service, translator)).Where(Function(i) i IsNot Nothing)
                Dim rootItems = New XElement("Items")
                items.ToList().ForEach(Sub(i) rootItems.Add(i))
                fn.Add(rootItems)
                Return fn
            Case GetType(ProductItem), GetType(ProductSubItem)
                Dim pr = DirectCast(item, IProductItem)
                Dim alternative = service.GetDataById(Of IProductData)(item.Id)
                ' The order code is read from whichever of the two product types the item actually
                ' is.
                Dim ordercode As String = TryCast(item, ProductItem)?.OrderCode
                If ordercode Is Nothing Then
                    ordercode = TryCast(item, ProductSubItem)?.OrderCode
                End If
                ' Free products return Nothing, so the parent folder's filter removes them from
                ' the cart.
                If TypeOf alternative Is FreeProductData Then
                    Return Nothing
                End If

                ' The service result supplies the order code state and the pricing feature list
                ' written as attributes below.
                Dim sr As ServiceResult = CysadexServiceHelper.CreateServiceResultData(Of ServiceResult)(alternative, translator, True)
                Dim p As New XElement("ProjectProductNode")
                p.SetAttributeValue("Name", ordercode)
                p.SetAttributeValue("Title", pr.Title)
                p.SetAttributeValue("Quantity", pr.Quantity)
                p.SetAttributeValue("OrdercodeState", CysadexServiceHelper.GetStringOCState(sr.Code))
                p.SetAttributeValue("FeatureList", CysadexServiceHelper.GetStringFromPricingInfo(sr.ErpPricingInfo))
                Return p
            Case Else
                Return Nothing
        End Select
    End Function
End Class
End Namespace
