' Refresher tasks fill filter media data from the order code and the filter database.
' ACFFilterRefresherTask reads variant, size, filter class, depth and package through overridable
' getters, then looks up a media record with those keys. It copies that record into the
' FilterMediaData, parses the dimension text and lastly computes the pressure drop.
' ACFIFilterRefresherTask, and ACFCFilterRefresherTask elsewhere, keep this flow and only swap the
' series and the option keys for variant and filter class.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.AirDiffuser.Lib
Imports CommonServiceLocator

Public Class ACFFilterRefresherTask
	Inherits FilterRefresherTask

	Private Const SeriePartKey = "01"
	Private Const SizePartKey = "02"
	Private Const VarianteOptionKey = "02"
	Private Const FilterClassOptionKey = "02"
	Private Const NominalSizeOptionKey = "01"
	Private Const DeepSizeOptionKey = "02"

	Private Shared SupportedSeries As String() = New String() {"ACF"}

	Public Overrides Function CanDealWith(serie As String) As Boolean
		' SingleOrDefault yields Nothing when no entry matches, so the comparison is True only for
		' an exact match with "ACF".
		Return SupportedSeries.SingleOrDefault(Function(s) s = serie) <> Nothing
	End Function

	''' <summary>
	''' Quietly does nothing unless data is FilterMediaData, the series matches and parts "01" and
	''' "02" both exist.
	''' </summary>
	Public Overrides Sub RefreshData(data As FilterExtData)
		Dim mediaData = TryCast(data, FilterMediaData)

		If mediaData IsNot Nothing Then
			Dim orderCode = data.OrderCode
			Dim serie = orderCode.Serie

			If CanDealWith(serie) Then
				If orderCode.GetPart(SeriePartKey) IsNot Nothing Then
					If orderCode.GetPart(SizePartKey) IsNot Nothing Then
						Dim variante = GetVarianteByOrderCode(orderCode)
						Dim size = GetSizeByOrderCode(orderCode)
						Dim filterClass = GetFilterClassByOrderCode(orderCode)
						Dim filterDepth = GetFilterTiefeByOrderCode(orderCode)
						Dim filterPackage = GetFilterPackageByOrderCode(orderCode)

						' filterPackage is Nothing in this class, so the lookup uses no package
						' unless a subclass overrides GetFilterPackageByOrderCode.
						Dim filterData As Filter_Media_AktivkohleLegacy = ServiceLocator.Current.GetInstance(Of IFilter_Media_AktivkohleRepository)().GetFilterData(serie, variante, size, filterClass, filterDepth, filterPackage)

						' Without a matching record, mediaData keeps its earlier values.
						If filterData IsNot Nothing Then
							mediaData.FilterClass = filterData.Filterklasse
							mediaData.PolynomTyp = filterData.PolynomTyp
							mediaData.Weight = Convert.ToDouble(filterData.Filtergewicht)
							mediaData.MaxTemperature = filterData.BetriebstemperaturMax.ToDouble()
							' The base GetVmax ignores the class data passed as Nothing, and the
							' volume flow is then set equal to this maximum.
							mediaData.Vmax = GetVmax(filterData, Nothing)
							mediaData.AirVolumeflow = mediaData.Vmax
							' NaN marks values this medium doesn't have, so the NaN checks in the
							' media data classes skip them.
							mediaData.Efficiency = Double.NaN
							mediaData.Arrestance = Double.NaN
							mediaData.FilterArea = Double.NaN
							mediaData.UpstreamVelocity = Double.NaN
							mediaData.NumberOfPockets = Double.NaN
							mediaData.FilterClass = Nothing
							' The coefficients and the polynomial type must be set before
							' CalculateDP, which receives the whole mediaData.
							mediaData.Koeffizient_A = filterData.Koeffizient_a
							mediaData.Koeffizient_B = filterData.Koeffizient_b
							mediaData.Koeffizient_C = filterData.Koeffizient_c

							If Not String.IsNullOrEmpty(filterData.Abmessung) Then
								' Two parts give width and depth, so "592x292" gives 592 and
								' 292. With three parts, the first two are read the same way
								' and the third is read as height.
								Dim parts = filterData.Abmessung.Split("x"c)
								' Any other part count leaves the dimensions unchanged.
								If parts.Count = 2 Then
									mediaData.WidthB = parts(0).ToDouble()
									mediaData.DepthT = parts(1).ToDouble()
								ElseIf parts.Count = 3 Then
									mediaData.WidthB = parts(0).ToDouble()
									mediaData.DepthT = parts(1).ToDouble()
									mediaData.HeightH = parts(2).ToDouble()
								End If
							End If

							Dim FilterMediaComputionHelper = New FilterMediaCalculator()
							' Runs last, so the calculator sees the volume flow, coefficients and
							' dimensions set above.
							mediaData.AirPressureDrop = FilterMediaComputionHelper.CalculateDP(filterData.PolynomTyp, mediaData)
						End If
					End If
				End If
			End If
		End If
	End Sub

	Protected Overridable Function GetVarianteByOrderCode(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As String
		' The variant comes from part "03", option "01"; a missing option gives an empty string.
		Dim option_01 = orderCode.GetPart("03").GetOption("01")
		Return If(option_01 Is Nothing, String.Empty, option_01.CurrentSignature.SignaturKey)
	End Function

	Protected Overridable Function GetSizeByOrderCode(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As String
		' Size key from part "02", option "01", with no check for a missing option.
		Dim groeßeOption = orderCode.GetPart(SizePartKey).GetOption(NominalSizeOptionKey)
		Return groeßeOption.CurrentSignature.SignaturKey
	End Function

	Protected Overridable Function GetFilterClassByOrderCode(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As String
		Dim filterklassenOption = orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey)
		' Filter class from part "01", option "02"; Nothing when the option is absent.
		Return If(filterklassenOption Is Nothing, Nothing, filterklassenOption.CurrentSignature.SignaturKey)
	End Function

	Protected Overridable Function GetFilterTiefeByOrderCode(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As Integer?
		Dim filtertiefeOption = orderCode.GetPart(SizePartKey).GetOption(DeepSizeOptionKey)
		' The depth key is parsed with CInt, so "300" gives 300; a missing option gives an empty
		' Integer?.
		Return If(filtertiefeOption Is Nothing, New Integer?(), CInt(filtertiefeOption.CurrentSignature.SignaturKey))
	End Function

	Protected Overridable Function GetFilterClassData(serie As String, filterClass As String) As Filter_FilterklasseLegacy
		' Loads all filter class records and returns the first with the same series and class, or
		' Nothing.
		Return ServiceLocator.Current.GetInstance(Of IFilter_FilterklasseRepository)().GetAll().ToList().FirstOrDefault(Function(s) s.Serie = serie And s.Filterklasse = filterClass)
	End Function

	Protected Overridable Function GetFilterPackageByOrderCode(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As String
		Return Nothing
	End Function

	''' <summary>
	''' Returns the volume flow of the media record; filterClassData is not used here.
	''' </summary>
	Protected Overridable Function GetVmax([filterData] As Filter_Media_AktivkohleLegacy, [filterClassData] As Filter_FilterklasseLegacy) As Double
		Return [filterData].Volumenstrom
	End Function

End Class

''' <summary>
''' Handles the "ACFI" series. It reads the variant from part "03", option "01", and the filter
''' class from part "01", option "01".
''' </summary>
Public Class ACFIFilterRefresherTask
	Inherits ACFFilterRefresherTask

	Private Const SeriePartKey = "01"
	Private Const FilterClassOptionKey = "01"
	Private Const VarianteOptionKey = "01"

	Public Overrides Function CanDealWith(serie As String) As Boolean
		Return (New String() {"ACFI"}).SingleOrDefault(Function(s) s = serie) <> Nothing
	End Function

	Protected Overrides Function GetVarianteByOrderCode(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As String
		Dim varianteOption = orderCode.GetPart("03").GetOption(VarianteOptionKey)
		Return If(varianteOption Is Nothing, String.Empty, varianteOption.CurrentSignature.SignaturKey)
	End Function

	Protected Overrides Function GetFilterClassByOrderCode(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As String
		Dim filterklassenOption = orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey)
		If filterklassenOption Is Nothing Then
			Return Nothing
		Else
			Dim filterClassKey = filterklassenOption.CurrentSignature.SignaturKey

			' A blank key or "None" becomes Nothing, so the media lookup runs without a filter
			' class.
			Return If(String.IsNullOrWhiteSpace(filterClassKey) OrElse filterClassKey = "None", Nothing, filterClassKey)
		End If
	End Function
End Class
