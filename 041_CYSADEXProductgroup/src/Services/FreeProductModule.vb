' Shows an editing control for FreeProductData inside a titled panel and keeps the action buttons
' that EmptyModule hides.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.UI
Imports DevExpress.XtraEditors
Imports System.Windows.Forms

Namespace Services
	Public Class FreeProductModule
		Inherits EmptyModule

        Private _freeProductDataObject As FreeProductData

        Public Sub New()
        End Sub

        Public Overrides Sub Initialize(ByVal orderCode As ICode)
        End Sub

		''' <summary>
		''' Does not call the base, so no order code panel or buttons are built and
		''' ProductDataObject stays unset; data of any other type is ignored, leaving any earlier
		''' FreeProductData in place.
		''' </summary>
		Public Overrides Sub Initialize(ByVal dataObject As IProductData)
            Dim data = TryCast(dataObject, FreeProductData)
            If data IsNot Nothing Then
                _freeProductDataObject = data
            End If
        End Sub

		Public Overrides Function GetProductPage() As Control
            ' Without FreeProductData this returns no page at all, not even the placeholder.
            If _freeProductDataObject Is Nothing Then Return Nothing

            ' Product page
            Dim panel = New PanelControl With {
                .Text = "Freie Position",
                .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default,
                .Padding = New Padding(5)
            }
            panel.Controls.Add(New FreeProductControl(_freeProductDataObject) With {.Dock = DockStyle.Fill})
            Return panel
        End Function

		Public Overrides Function HasActionButtons() As Boolean
			Return True
		End Function
	End Class
End Namespace
