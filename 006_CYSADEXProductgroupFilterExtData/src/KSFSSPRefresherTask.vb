' Checks that KSFSSP filter data exists for a duct installation order. It reads the variant and a
' "WxHxD" size from the order code, then queries IFilter_KSFSSPRepository and throws
' InvalidOperationException when no record is returned. Data of other types or series is ignored.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Orderexchange
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CommonServiceLocator

Public Class KSFSSPRefresherTask
	Inherits FilterRefresherTask

	Private Const SupportedSerie As String = "KSFSSP"

	Private Const seriePartKey = "01"
	Private Const sizePartKey = "02"
	''' <summary>
	''' Equals seriePartKey, so the variant comes from the same part as the series check.
	''' </summary>
	Private Const variantPartKey = "01"

	Private Const sizeOptionKey = "01"
	''' <summary>
	''' The variant option key equals the part key "01".
	''' </summary>
	Private Const variantOptionKey = variantPartKey

	Public Overrides Function CanDealWith(serie As String) As Boolean
		Return serie = SupportedSerie
	End Function
	Public Overrides Sub RefreshData(data As FilterExtData)
		If TypeOf data Is DuctInstallationData Then
			Dim oc = data.OrderCode

			If oc.Serie = SupportedSerie Then
				If oc.GetPart(seriePartKey) IsNot Nothing Then
					Dim variantPart = oc.GetPart(variantPartKey)
					If variantPart IsNot Nothing Then
						Dim [variant] = variantPart.GetOption(variantOptionKey).CurrentSignature.SignaturKey
						Dim sizePart = oc.GetPart(sizePartKey)

						If (sizePart IsNot Nothing) Then
							Dim sizeOption = sizePart.GetOption(sizeOptionKey)
							Dim size = sizeOption.CurrentSignature.SignaturKey
							' A size such as "600x300x150" gives width 600, height 300 and depth
							' 150. Fewer than three parts, or non-numeric parts, make the code
							' below throw.
							Dim width = size.Split(New Char() {"x"c})(0)
							Dim height = size.Split(New Char() {"x"c})(1)
							Dim depth = size.Split(New Char() {"x"c})(2)
							Dim repo = ServiceLocator.Current.GetInstance(Of IFilter_KSFSSPRepository)()
							Dim filter = repo.GetFilterData([variant], CInt(width), CInt(height), CInt(depth))

							If filter Is Nothing Then
								Throw New InvalidOperationException($"Filter data missing: Serie: '{SupportedSerie}', Variante: '{[variant]}', Size: '{size}'")
							End If

						End If
					End If
				End If


			End If
		End If
	End Sub

End Class
