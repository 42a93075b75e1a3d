Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Productgroup.Services
Imports System

''' <summary>
''' Module container for the X-Grille
''' </summary>
Public Class XGrilleModule
    Inherits AbstractModule

    ''' <summary>
    ''' Fixed identifier for this module's message channel; changing it moves the module to a
    ''' different channel.
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As Guid = New Guid("D3E5D9C4-5B4D-48CD-B716-DB73A08007E3")

    ''' <summary>
    ''' Use this overload if you know your OrderCodePart key
    ''' </summary>
    Protected Overrides Function ShowAllOptions(ByVal part As Core.Model.IOC.IOrderCodePart) As Boolean
        ' Only the order code part keyed "05" shows all options; every other part does not.
        Return part.Key.Equals("05")
    End Function

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return MessageChannelKey
    End Function

    ''' <summary>
    ''' Creates a new instance of <see cref="XGrillePage" /> and initializes
    ''' it with the model
    ''' </summary>
    ''' <param name="productData">The model to use for initialization</param>
    ''' <returns>A new instance of <see cref="XGrillePage" />. This will never return null.</returns>
    Protected Overrides Function CreateProductPage(ByVal productData As IProductData) As ProductPage

        If productData Is Nothing Then
            Throw New ArgumentNullException(NameOf(productData))
        End If

        ' Any non-null data that is not XGrilleData is rejected with InvalidCastException.
        Dim data = TryCast(productData, XGrilleData)
        If data Is Nothing Then
            Throw New InvalidCastException()
        End If
        Return New XGrillePage With {.ProductData = data}
    End Function

    ''' <summary>
    ''' Gets a value that indicates whether the VDI-Dialog 6040 can show for the current product.
    ''' </summary>
    Public Overrides Function CanShowVDIGraphic() As Boolean
        ' The VDI 6040 dialog is never offered for this product.
        Return False
    End Function

End Class
