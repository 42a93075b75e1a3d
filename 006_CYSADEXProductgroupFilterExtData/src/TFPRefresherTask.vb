' Refreshes HEPA filter data for TFP order codes. RefreshData reads variant, nominal size,
' diameter and case height from the order code and loads the stored record. It sets the
' volume-flow limits and filter-element size, then runs the HEPA calculator. The result supplies
' the minimum, maximum and default values of the distances and the supply-air temperature
' difference, plus the default air volume flow. Unlike the TFC task, every variant is looked up
' with its diameter, and the stored Vmin and Vmax feed the calculator.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class TFPRefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "TFP"

    Private Const SeriePartKey As String = "01"
    Private Const SizePartKey As String = "02"

    Private Const VarianteOptionKey As String = "01"
    Private Const NominalSizeOptionKey As String = "01"
    Private Const DiameterOptionKey As String = "02"
    Private Const CaseHeightOptionKey As String = "03"

    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = SupportedSerie
    End Function

    Public Overrides Sub RefreshData(ByVal data As FilterExtData)

        ' Only HEPA filter data is refreshed. Other data types return without change, as does an
        ' order code missing either part.
        Dim dataTFP = TryCast(data, HEPAFilterData)
        If dataTFP Is Nothing Then Return

        Dim ordercode As IOrderCode = data.OrderCode

        If ordercode.Serie = SupportedSerie Then
            Dim partSerie = ordercode.GetPart(SeriePartKey)
            If Not partSerie Is Nothing Then
                Dim partSize = ordercode.GetPart(SizePartKey)
                If Not partSize Is Nothing Then
                    Dim serieVariante = partSerie.GetOption(VarianteOptionKey).CurrentSignature.SignaturKey
                    Dim nominalSize = partSize.GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey
                    Dim diameter = partSize.GetOption(DiameterOptionKey).CurrentSignature.SignaturKey
                    Dim caseheight = partSize.GetOption(CaseHeightOptionKey).CurrentSignature.SignaturKey

                    ' CInt converts the diameter and case-height keys, and a non-numeric key
                    ' throws InvalidCastException before the lookup.
                    Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_HEPA_TFPRepository)().GetFilterData(serieVariante, nominalSize, CInt(diameter), CInt(caseheight))
                    ' If no record exists for the combination, this throws and leaves the data as
                    ' it was.
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Variante: '{1}', Size: '{2}', Diameter: '{3}', Caseheight: '{4}'", "TFC", serieVariante, nominalSize, diameter, caseheight)))
                    End If

                    ' These must be set before Calculate, which passes data.Vmin, data.Vmax and
                    ' the filter element's size to the calculator.
                    dataTFP.Vmin = dataFilter.VMin
                    dataTFP.Vmax = dataFilter.VMax
                    dataTFP.NominalsizeFilterelement = dataFilter.Nenngroesse_Filterelement

                    Dim result = Calculate(dataTFP)

                    dataTFP.Diameter = dataFilter.Durchmesser
                    dataTFP.Caseheight = dataFilter.Gehausehoehe

                    dataTFP.DistanceA.MinValue = result.DistanceA.MinValue
                    dataTFP.DistanceA.MaxValue = result.DistanceA.MaxValue
                    dataTFP.DistanceB.MinValue = result.DistanceB.MinValue
                    dataTFP.DistanceB.MaxValue = result.DistanceB.MaxValue
                    dataTFP.DistanceX.MinValue = result.DistanceX.MinValue
                    dataTFP.DistanceX.MaxValue = result.DistanceX.MaxValue
                    dataTFP.DistanceH1.MinValue = result.DistanceH1.MinValue
                    dataTFP.DistanceH1.MaxValue = result.DistanceH1.MaxValue
                    dataTFP.TemperatureDifferenceSupplyAir.MinValue = result.TemperatureDifferenceSupplyAir.MinValue
                    dataTFP.TemperatureDifferenceSupplyAir.MaxValue = result.TemperatureDifferenceSupplyAir.MaxValue

                    ' Only the default air volume flow is updated; its current value is not
                    ' clamped here.
                    dataTFP.AirVolumeflow.DefaultValue = result.Volumeflow.DefaultValue
                    dataTFP.DistanceA.DefaultValue = result.DistanceA.DefaultValue
                    dataTFP.DistanceX.DefaultValue = result.DistanceX.DefaultValue
                    dataTFP.DistanceB.DefaultValue = result.DistanceB.DefaultValue
                    dataTFP.DistanceH1.DefaultValue = result.DistanceH1.DefaultValue
                    dataTFP.TemperatureDifferenceSupplyAir.DefaultValue = result.TemperatureDifferenceSupplyAir.DefaultValue
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a calculator on each call. It passes the series-option and nominal-size signature
    ''' keys, the face outlet type, the filter-element size and the Vmin and Vmax just set by
    ''' RefreshData.
    ''' </summary>
    Private Shared Function Calculate(data As HEPAFilterData) As HEPAFilterResultData
        Dim calculator As New HEPAFilterCalculator
        Dim ordercode = data.OrderCode
        Dim faceOutletType = GetFaceOutletType(ordercode)
        Dim partSerie = ordercode.GetPart(0)
        Dim partSize = ordercode.GetPart(1)
        Dim optionValue As String = partSerie.GetOption(0).CurrentSignature.SignaturKey.ToString()
        Dim nominalvalue As String = partSize.GetOption(0).CurrentSignature.SignaturKey.ToString()

        Return calculator.Calculate(data, optionValue, faceOutletType, nominalvalue, data.NominalsizeFilterelement, data.Vmin, data.Vmax)
    End Function

    ''' <summary>
    ''' Reads option "02" of part 0. Enum.TryParse maps its signature key to a member, and a key
    ''' naming no member yields the enum's default value.
    ''' </summary>
    Protected Shared Function GetFaceOutletType(ordercode As IOrderCode) As faceOutletType
        Dim faceOutletType As faceOutletType
        [Enum].TryParse(ordercode.GetPart(0).GetOption("02").CurrentSignature.SignaturKey, faceOutletType)
        Return faceOutletType
    End Function

End Class
