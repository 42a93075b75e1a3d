' Specializes the ACF refresher for the "ACFC" series. It accepts only that series and reads the
' variant from option "01" of part "01". Every other order-code lookup and the whole refresh flow
' are inherited from ACFFilterRefresherTask.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.AirDiffuser.Lib

Public Class ACFCFilterRefresherTask
	Inherits ACFFilterRefresherTask

	Private Const SeriePartKey = "01"
	Private Const FilterClassOptionKey = "01"
	Private Const VarianteOptionKey = "01"

	Public Overrides Function CanDealWith(serie As String) As Boolean
		Return (New String() {"ACFC"}).SingleOrDefault(Function(s) s = serie) <> Nothing
	End Function

	Protected Overrides Function GetVarianteByOrderCode(orderCode As IOrderCode) As String
		Dim varianteOption = orderCode.GetPart(SeriePartKey).GetOption(VarianteOptionKey).CurrentSignature
		' Returns Nothing when no signature is selected, so the media lookup then runs without a
		' variant.
		Return If(varianteOption Is Nothing, Nothing, varianteOption.SignaturKey)
	End Function

End Class
