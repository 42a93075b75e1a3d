Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports Tools.Interchange

Partial Public Class clsDisplacementFlowDiffuserModule

	''' <summary>
	''' A click on an order code button opens the RAL picker for the colour part and the option
	''' dialog for every other part. On OK the business object takes the new code and
	''' recalculates; on Cancel the code is restored.
	''' </summary>
	Private Sub ocButtons_ButtonClick(sender As Object, e As Core.Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs) Handles ocButtons.ButtonClick
		Dim orderCode = _dataObject.DisplacementFlowDiffuserOrderCode
		Dim part As eOrderCodePart = orderCode.PartFromIndex(e.Button.Index)
		If part = eOrderCodePart.Lackierung Then
			SelectRalColor(False)
			Return
		End If

		orderCode.SaveState()
		Using dlg As New frmDisplacementFlowDiffuserOrderCode(part)
			dlg.Ordercode = orderCode
			dlg.dtOptions = Tools.Zalnero.GetOrdercodeOptions(orderCode.Serie, part).ToArray()
			If dlg.ShowDialog() <> DialogResult.OK Then
				orderCode.RestoreState()
				Return
			End If
		End Using

		m_BusinessObject.PositionData = _dataObject
		RefreshOrderCodeButtonsText()
		SetPhoto()
		SetDirtyFlag()
		SendProductDataChangedEvent(_dataObject, Nothing)
		SendOrderCodeChangedEvent(orderCode, orderCode)
	End Sub

End Class
