' Handles clicks on the order code bar, where each button opens a dialog for one part of the order
' code. When the user confirms, the edited code is carried into the wizard selection data,
' replaces the product's order code, is recalculated and is announced to listeners. The button bar
' is built only while ocButtons is Nothing. Its captions are then refreshed from
' OrderCodeButtonsText, which also updates prices. The order code state is saved before the dialog
' opens so that StateChanged can later tell whether a product detail part changed.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.Silencers.Data
Imports Tools
Imports Tools.Interchange.OrderCode

Partial Public Class clsSilencers

#Region " Methods "
    Public Sub OrderCodeButtonClick(sender As Object, e As Core.Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs) Handles ocButtons.ButtonClick

        ' Only a Cancel result sets this, so any other dialog result still reaches the update that
        ' follows the dialog.
        Dim returnCanceled As Boolean = False

        'Button Index
        Dim buttonIndex As Integer = e.Button.Index

        'Save the original orderCodeState
        ProductDataObject.OrderCode.SaveState()

        ' The clicked button's index picks the order code part the dialog edits.
        Dim eOcPart As Interchange.eOrderCodePart = CType(ProductDataObject, SilencersData).SilencersOrdercode.PartFromIndex(buttonIndex)

        Dim frm As frmSilencersOrderCode = New frmSilencersOrderCode(eOcPart)

        frm.Ordercode(True) = ProductDataObject.OrderCode
        ' The dialog's choices are loaded for the current series and for the edited part's numeric
        ' value.
        frm.dtOptions = Zalnero.GetOrdercodeOptions(ProductDataObject.OrderCode.Serie, CInt(eOcPart)).ToArray()


        With frm
            .StartPosition = FormStartPosition.CenterParent
            Select Case .ShowDialog()
                Case Windows.Forms.DialogResult.OK
                    With ProductDataObject
                        'Compare the original order code with the new one and
                        'adjust values if necessary
                        CarryOverChangedOrdercodeValuesToWizardData(
                        DirectCast(.OrderCode, SilencersOrderCode), DirectCast(frm.Ordercode(False), SilencersOrderCode),
                        CType(ProductDataObject, SilencersData).SelectionData)

                        ' The code in use is kept before it is replaced, so both the old and the
                        ' new code can be passed to the change notification.
                        Dim oldOrderCode = .OrderCode
                        .OrderCode = CType(frm.Ordercode(False), Tools.OrderCode.Ordercode)
                        ' Results are recalculated before either event is raised, so listeners see
                        ' values that match the new code.
                        Call Calculate(ProductDataObject)
                        SendOrderCodeChangedEvent(oldOrderCode, .OrderCode)

                        Call MyBase.SendProductDataChangedEvent(ProductDataObject, Nothing)

                    End With
                    'Buttontext etc. updaten
                    Call Me.RefreshOrderCodeButtonsText()
                Case Windows.Forms.DialogResult.Cancel
                    returnCanceled = True
            End Select
        End With
        ' The dialog is disposed whichever button closed it.
        frm.Dispose()

        With CType(ProductDataObject, SilencersData).SilencersOrdercode
            If Not returnCanceled And Not ProductDataObject Is Nothing Then
                ' Data is reloaded only if part 00 or 01 differs from the state saved before the
                ' dialog, but the layout is rebuilt after every close that was not a cancel.
                If .StateChanged(Interchange.eOrderCodePart.productDetails_00, Interchange.eOrderCodePart.productDetails_01) Then _
                ProductDataObject.UpdateData()
                ModuleLayout.InitGui(CType(ProductDataObject, SilencersData))
            End If
        End With
    End Sub


    ''' <summary>
    ''' Send an order code changed message to the NotificationService
    ''' </summary>
    ''' <param name="ordercodeBase">the changed ordercode</param>
    Private Sub SendOrderCodeChangedEvent(oldOrderCode As IOrdercodeBase, ordercodeBase As IOrdercodeBase)
        ' Only the new code is wrapped and published.
        Dim notificationService = ServiceLocator.Current.GetInstance(Of Core.INotificationService)()
        Dim code = New Core.ProductData.OrderCodeWrapper(ordercodeBase)
        notificationService.Publish(New Core.OrderCodeChangedMessage(code))
    End Sub

    ''' <summary>
    ''' The results check runs only when the calculation changed the air velocity, so an unchanged
    ''' velocity raises no alert again.
    ''' </summary>
    Private Sub Recalculate()
        'Save the current air velocity
        Dim origAirVelocity As Double = CType(ProductDataObject, SilencersData).AirVelocity

        Call Calculate(ProductDataObject)
        'Check on results changed inside the calculation function
        If Not origAirVelocity = CType(ProductDataObject, SilencersData).AirVelocity Then Call CheckResults()

    End Sub

    ''' <summary>
    ''' Display the OrderCodeButtons
    ''' </summary>
    ''' <param name="parentPanel">the parent panel</param>
    Public Overrides Sub DisplayOrderCodeButtons(parentPanel As DevExpress.XtraEditors.XtraPanel)
        If ocButtons Is Nothing Then
            ocButtons = New ButtonDescriptions(CType(ProductDataObject.OrderCode, Tools.OrderCode.Ordercode), "/"c)
            ocButtons.CreateControls(parentPanel)
            ' A sub item gets one False per button, which disables the whole bar because its
            ' parent drives the calculation.
            If IsProductSubItem Then
                ocButtons.SetEnabled(ocButtons.Select(Function(button) False).ToArray)
            End If
        End If
        RefreshOrderCodeButtonsText()
    End Sub

    ''' <summary>
    ''' Order code text is set first, then prices are refreshed, so both stay in step after each
    ''' order code change.
    ''' </summary>
    Public Overrides Sub RefreshOrderCodeButtonsText()
        ocButtons.SetText(OrderCodeButtonsText())
        MyBase.UpdatePrices()
    End Sub

#End Region

End Class
