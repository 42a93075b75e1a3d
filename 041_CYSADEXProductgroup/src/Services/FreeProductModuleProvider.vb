' Swaps in FreeProductModule for modules built from data; modules built from order codes and all
' data lookups still come from EmptyModuleProvider.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI

Namespace Services
	Public Class FreeProductModuleProvider
		Inherits EmptyModuleProvider

        Public Overrides Function GetModulByData(ByVal data As IProductData) As ICysadexModule
            Dim module_ As New FreeProductModule()
            module_.Initialize(data)
            Return module_
        End Function
	End Class
End Namespace
