' Refreshes HEPA filter data for TFC order codes. RefreshData reads variant, nominal size,
' diameter and case height from the order code, loads the stored record and copies its sizes onto
' the data before running the HEPA calculator. The calculator's result supplies the minimum volume
' flow, plus the minimum, maximum and default values of the distances and the supply-air
' temperature difference. The air volume flow keeps its own range, and only its current value is
' clamped into it. Calculate and GetFaceOutletType read the order code again through numeric part
' and option arguments.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class TFCRefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "TFC"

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
        Dim dataTFC = TryCast(data, HEPAFilterData)
        If dataTFC Is Nothing Then Return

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

                    Dim repo = ServiceLocator.Current.GetInstance(Of IFilter_HEPARepository)()
                    Dim dataFilter As Filter_HEPALegacy = Nothing
                    ' Any variant starting with "SR", such as "SR2", is looked up as plain "SR"
                    ' without a diameter, while other variants also need the diameter. CInt throws
                    ' InvalidCastException when the case height or diameter is not numeric.
                    If serieVariante.StartsWith("SR") Then
                        dataFilter = repo.GetFilterData("SR", nominalSize, CInt(caseheight))
                    Else
                        dataFilter = repo.GetFilterData(serieVariante, nominalSize, CInt(diameter), CInt(caseheight))
                    End If
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Variante: '{1}', Size: '{2}', Diameter: '{3}', Caseheight: '{4}'", SupportedSerie, serieVariante, nominalSize, diameter, caseheight)))
                    End If

                    dataTFC.NominalsizeVDW = dataFilter.Nenngroesse_VDW
                    dataTFC.NominalsizeFilterelement = dataFilter.Nenngroesse_Filterelement
                    ' A record without a diameter keeps the diameter already on the data.
                    If dataFilter.Durchmesser.HasValue Then dataTFC.Diameter = dataFilter.Durchmesser.Value
                    dataTFC.Caseheight = dataFilter.Gehausehoehe

                    ' This runs after the stored sizes are assigned above, so the calculator
                    ' sees the NominalsizeFilterelement loaded by this refresh.
                    Dim result = Calculate(dataTFC)
                    ' Vmin is taken from the result's volume flow, after the calculator has
                    ' already read the previous Vmin.
                    dataTFC.Vmin = result.Volumeflow.MinValue
                    dataTFC.DistanceA.MinValue = result.DistanceA.MinValue
                    dataTFC.DistanceA.MaxValue = result.DistanceA.MaxValue
                    dataTFC.DistanceB.MinValue = result.DistanceB.MinValue
                    dataTFC.DistanceB.MaxValue = result.DistanceB.MaxValue
                    dataTFC.DistanceX.MinValue = result.DistanceX.MinValue
                    dataTFC.DistanceX.MaxValue = result.DistanceX.MaxValue
                    dataTFC.DistanceH1.MinValue = result.DistanceH1.MinValue
                    dataTFC.DistanceH1.MaxValue = result.DistanceH1.MaxValue
                    dataTFC.TemperatureDifferenceSupplyAir.MinValue = result.TemperatureDifferenceSupplyAir.MinValue
                    dataTFC.TemperatureDifferenceSupplyAir.MaxValue = result.TemperatureDifferenceSupplyAir.MaxValue
                    dataTFC.AirVolumeflow.DefaultValue = result.Volumeflow.DefaultValue
                    ' Keeps the current flow inside its range: with MinValue 200 and MaxValue 800,
                    ' a value of 1000 becomes 800 and 100 becomes 200. Math.Min runs first, so if
                    ' the minimum exceeded the maximum, the minimum would win.
                    dataTFC.AirVolumeflow.Value = Math.Max(Math.Min(dataTFC.AirVolumeflow.MaxValue, dataTFC.AirVolumeflow.Value), dataTFC.AirVolumeflow.MinValue)
                    dataTFC.DistanceA.DefaultValue = result.DistanceA.DefaultValue
                    dataTFC.DistanceX.DefaultValue = result.DistanceX.DefaultValue
                    dataTFC.DistanceB.DefaultValue = result.DistanceB.DefaultValue
                    dataTFC.DistanceH1.DefaultValue = result.DistanceH1.DefaultValue
                    dataTFC.TemperatureDifferenceSupplyAir.DefaultValue = result.TemperatureDifferenceSupplyAir.DefaultValue
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a new calculator on each call. It passes the series-option and nominal-size signature
    ''' keys, the face outlet type, the stored filter-element size and the data's Vmin and Vmax.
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
    ''' Enum.TryParse converts the option's signature key to a face outlet type. If the key names no
    ''' member, the enum's default value is returned.
    ''' </summary>
    Protected Shared Function GetFaceOutletType(ordercode As IOrderCode) As faceOutletType
        Dim faceOutletType As faceOutletType
        [Enum].TryParse(ordercode.GetPart(0).GetOption(2).CurrentSignature.SignaturKey.ToString(), faceOutletType)
        Return faceOutletType
    End Function


End Class
