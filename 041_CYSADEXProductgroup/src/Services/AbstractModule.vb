' Base for product modules that build one product page on demand, keep it in sync with order code
' changes, and release it on dispose. GetProductPage asks the subclass for the page, subscribes
' Ordercode_Changed on a channel keyed by GetMessageChannelKey, then pushes the current product
' data into the page. A confirmed order code dialog refreshes the buttons, marks the module dirty
' and passes the change straight to the page. Dispose removes the subscription using the same key
' and handler, so the two must stay matching.
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.OrderCodeBar.ButtonDescriptions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CommonServiceLocator
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Service

Namespace Services
    Public MustInherit Class AbstractModule
        Inherits EmptyModule

        ''' <summary>
        ''' Cached page. It is Nothing until the first successful GetProductPage and again after
        ''' Dispose; Dispose only unsubscribes while it is set.
        ''' </summary>
        Dim _ProductPage As Productgroup.ProductPage

        Protected MustOverride Function CreateProductPage(ByVal productData As IProductData) As ProductPage

        Public Overrides Function GetProductPage() As Control
            If _ProductPage IsNot Nothing Then Return _ProductPage
            _ProductPage = CreateProductPage(ProductDataObject)
            ' When the factory returns Nothing, nothing is subscribed and the next call tries
            ' creation again.
            If _ProductPage Is Nothing Then Return Nothing


            _ProductPage.Padding = New Padding(0)
            _ProductPage.Dock = DockStyle.Fill
            ' This runs once per page instance, because later calls return the cached page early.
            ServiceLocator.Current.GetInstance(Of INotificationService).AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(GetMessageChannelKey()), AddressOf Ordercode_Changed)

            _ProductPage.OnDataChangedMessage(ProductDataObject)

            RefreshOrderCodeButtonsText()
            Return _ProductPage
        End Function

        Public Overrides Function HasActionButtons() As Boolean
            Return True
        End Function

        Public Overrides Function CanShowSpecificationText() As Boolean
            Return True
        End Function

        Public Overrides Sub Dispose()
            If _ProductPage IsNot Nothing Then
                ' Removal builds a new channel from the same key, so an override of
                ' GetMessageChannelKey must return an equal value every time.
                ServiceLocator.Current.GetInstance(Of INotificationService).RemoveSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(GetMessageChannelKey()), AddressOf Ordercode_Changed)
                _ProductPage.Dispose()
                _ProductPage = Nothing
            End If
        End Sub

        ' Neuberechnung wenn die Ordercodes geändert wurden. Aber nicht wenn order code Tabellen geändert wurden!!!
        Protected Overrides Sub Ordercode_ButtonClick(sender As Object, e As ButtonEventArgs)
            ' The Using block disposes the dialog whether or not it is confirmed.
            Using frm As frmOptionStandard = BuildOrdercodePartForm(e.Button.Part)
                If frm.ShowDialog() = DialogResult.OK Then
                    RefreshOrderCodeButtonsText()
                    SetDirtyFlag()
                    ' The page gets the change by direct call here, while the subscribed handler
                    ' only refreshes button text.
                    Dim msg As New OrderCodeChangedMessage(ProductDataObject.Code)
                    If _ProductPage IsNot Nothing Then
                        _ProductPage.OnOrderCodeChanged(msg)
                        _ProductPage.OnDataChangedMessage(ProductDataObject)
                    End If
                End If
            End Using

        End Sub

        Protected Overridable Sub Ordercode_Changed(ByVal message As OrderCodeChangedMessage)
            RefreshOrderCodeButtonsText()
        End Sub

        Protected Overridable Function BuildOrdercodePartForm(ByVal part As IOrderCodePart) As frmOptionStandard
            Dim frm As New frmOptionStandard
            Dim oc As IOrderCode = ProductDataObject.Code.GetOriginalOrderCode(Of IOrderCode)()
            frm.Ordercode = oc
            Dim ocParts = OCService.GetInstance().GetFormOptionsLayoutParts(part, oc)

            frm.Init(ocParts, part, ShowAllOptions(part))
            Return frm

        End Function

        ''' <summary>
        ''' Hook for subclasses; the default of False is passed to frm.Init.
        ''' </summary>
        Protected Overridable Function ShowAllOptions(ByVal part As IOrderCodePart) As Boolean
            Return False
        End Function

        Protected Overridable Function GetMessageChannelKey() As IComparable
            ' The Guid is fixed, so every instance returns an equal key unless a subclass
            ' overrides this.
            Static messageChannelKey As New Guid("D1DC5F21-8146-4D2A-89AC-5F6E7F2E1484")
            Return messageChannelKey
        End Function

    End Class

    Public Class AbstractModuleProvider
        Inherits EmptyModuleProvider

    End Class
End Namespace
