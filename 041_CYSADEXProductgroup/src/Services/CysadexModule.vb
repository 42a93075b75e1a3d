' Supplies the default behaviour for product modules: a placeholder product page, no accessories,
' no VDI graphic and no specification text, with action buttons switched on. Subclasses override
' only what their product group needs, and they must supply the order code control themselves.
' Both Initialize overloads are no-ops here, so a subclass that overrides neither keeps whatever
' ProductDataObject is assigned to it from outside.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.UI.DataModel
Imports System.Windows.Forms

Namespace Services
	''' <summary>
	''' Basisklasse für CYSADEX Module
	''' </summary>
	Public MustInherit Class CysadexModule
		Implements ICysadexModule

        ''' <summary>
        ''' Auto-implemented here; EmptyModule replaces it with a backing field that its
        ''' Initialize(IProductData) also writes.
        ''' </summary>
        Public Overridable Property ProductDataObject As IProductData Implements ICysadexModule.ProductDataObject

        Public Overridable Sub Initialize(ByVal orderCode As ICode) Implements ICysadexModule.Initialize
		End Sub

		Public Overridable Sub Initialize(ByVal dataObject As IProductData) Implements ICysadexModule.Initialize
		End Sub

        ''' <summary>
        ''' Builds a new Panel on every call, holding one DevExpress label with a fixed placeholder
        ''' text, so each call returns a separate control instance.
        ''' </summary>
        Public Overridable Function GetProductPage() As Control Implements ICysadexModule.GetProductPage
            Dim panel As New Panel()
            panel.Controls.Add(New DevExpress.XtraEditors.LabelControl() With {.Text = "This Plug-in is under construction."})
            Return panel
        End Function


        ''' <summary>
        ''' True by default; EmptyModule turns it off and FreeProductModule turns it back on.
        ''' </summary>
        Public Overridable Function HasActionButtons() As Boolean Implements ICysadexModule.HasActionButtons
            Return True
        End Function

        ''' <summary>
        ''' The only member without a default, so each concrete subclass must decide which control
        ''' represents its order code; EmptyModule may return Nothing here.
        ''' </summary>
        Public MustOverride Function OrderCodeControl() As Control Implements ICysadexModule.OrderCodeControl

		Public Overridable Function CanShowAccessories() As Boolean Implements ICysadexModule.CanShowAccessories
            Return False
        End Function

        Public Overridable Function CanShowVDIGraphic() As Boolean Implements ICysadexModule.CanShowVDIGraphic
            Return False
        End Function

        Public Overridable Function CanShowSpecificationText() As Boolean Implements ICysadexModule.CanShowSpecificationText
            Return False
        End Function

        Public Overridable Function HasAccessoryControl() As Boolean Implements ICysadexModule.HasAccessoryControl
            Return False
        End Function

        Public Overridable Function GetAccessoryControl() As Control Implements ICysadexModule.GetAccessoryControl
            Return Nothing
        End Function

        Public Overridable Function GetAccessoryTitle() As String Implements ICysadexModule.GetAccessoryTitle
            Return "Accessories"
        End Function

        Public Overridable Function GetAccessoryCaption() As String Implements ICysadexModule.GetAccessoryCaption
            Return "Accessories"
        End Function

        Public Overridable Function GetAccessoryData() As IAccessoryData Implements ICysadexModule.GetAccessoryData
            Return Nothing
        End Function

        ''' <summary>
        ''' Ignores the order code and returns the same fixed text for any code, including Nothing.
        ''' </summary>
        Public Overridable Function GetManfacturerInfoText(ByVal orderCode As ICode) As String Implements ICysadexModule.GetManfacturerInfoText
            Return "FENTARIO GmbH"
        End Function

        Public Overridable Sub ResetDataObject() Implements ICysadexModule.ResetDataObject
        End Sub

        Public Overridable Sub Dispose() Implements ICysadexModule.Dispose
        End Sub

        Public Overridable Function GetFacadeOrderCode() As IOrderCode Implements ICysadexModule.GetFacadeOrderCode
            Return Nothing
        End Function
	End Class
End Namespace
