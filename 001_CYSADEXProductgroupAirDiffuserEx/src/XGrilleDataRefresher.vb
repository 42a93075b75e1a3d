' Keeps an X-Grille data object consistent after its inputs change. It looks up the volume-flow
' and throw-distance limits for the exact size and clamps the current values into those limits. It
' then recomputes the acoustic results through XGrilleAccousticsCalculator and writes back the
' technical values through XGrilleAirTechnicalCalculator.
Imports CYSADEX.Core.ProductData.UI
Imports CommonServiceLocator
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

''' <summary>
''' This class is used for Refresh the data on <see cref="XGrilleData"/> objects.
''' </summary>
Public Class XGrilleDataRefresher

    Protected Const SeriePartKey As String = "01"
    Protected Const SizePartKey As String = "02"

    Protected Const VarianteOptionKey As String = "01"
    Protected Const MaterialOptionKey As String = "02"

#Region "Public Methods"

    Public Sub RefreshData(data As XGrilleData)
        Dim length As Integer = data.GetLength()
        Dim height As Integer = data.GetHeight()

        Dim _volumeFlowRepository As IXGrille_VolumenstromRepository = ServiceLocator.Current.GetInstance(Of IXGrille_VolumenstromRepository)()
        Dim _throwRepository As IXGrille_WurfweiteRepository = ServiceLocator.Current.GetInstance(Of IXGrille_WurfweiteRepository)()
        ' Loads all entries and matches height and length exactly. If several entries match, the
        ' first one wins.
        Dim volumeFlow As XGrille_VolumenstromLegacy = _volumeFlowRepository.GetAll().FirstOrDefault(Function(x) (x.H = height) AndAlso (x.L = length))
        If volumeFlow Is Nothing Then
            ' A size with no table entry stops the refresh before any value on the data object has
            ' been changed.
            Throw New InvalidOperationException(
                String.Format("Keine Grenzwerte für Volumenströme vorhanden. Länge:{0}, Breite:{1}", length, height))
        End If

        Dim _throw As XGrille_WurfweiteLegacy = _throwRepository.GetAll().FirstOrDefault(Function(x) (x.H = height) AndAlso (x.L = length))
        If _throw Is Nothing Then
            Throw New InvalidOperationException(
                String.Format("Keine Grenzwerte für Wurfweiten vorhanden. Länge:{0}, Breite:{1}", length, height))
        End If
        ' Limits must be written before clamping, because the clamp reads them back from the data
        ' object.
        data.AirVolumeflow.MinValue = volumeFlow.VMin
        data.AirVolumeflow.MaxValue = volumeFlow.VMax
        data.DistanceL.MinValue = _throw.WurfweiteMin
        data.DistanceL.MaxValue = _throw.WurfweiteMax

        ' Example: with limits 100 to 500, a value of 600 becomes 500 and a value of 50 becomes
        ' 100. If the minimum exceeds the maximum, the result is the maximum.
        data.AirVolumeflow.Value = Math.Min(
                                Math.Max(data.AirVolumeflow.Value, data.AirVolumeflow.MinValue), data.AirVolumeflow.MaxValue)
        data.DistanceL.Value = Math.Min(
                                Math.Max(data.DistanceL.Value, data.DistanceL.MinValue), data.DistanceL.MaxValue)

        ' Runs after clamping, so the calculators see in-range volume flow and distance.
        UpdateComputedValues(data)
    End Sub

#End Region

    Private Sub UpdateComputedValues(xGrilleData As XGrilleData)
        UpdateAccousticsValues(xGrilleData)
        UpdateTechnicalValues(xGrilleData)
    End Sub

    Private Sub UpdateAccousticsValues(xGrilleData As XGrilleData)
        ' A new calculator per refresh resolves the coefficient repository again each time.
        Dim accousticsCalculator As New XGrilleAccousticsCalculator
        Dim out As XGrilleOut = accousticsCalculator.Calculate(xGrilleData)
        ' Each call returns the keys "100", "50" and "25" for every option, so the lookups below
        ' cannot miss.
        Dim deltaPExtract As Dictionary(Of String, Double) = accousticsCalculator.CalculateDeltaP(xGrilleData, out.XGrilleAccousticsOutExtract)
        Dim deltaPSuppy As Dictionary(Of String, Double) = accousticsCalculator.CalculateDeltaP(xGrilleData, out.XGrilleAccousticsOutSupply)
        Dim lwaExtract As Dictionary(Of String, Double) = accousticsCalculator.CalculateLwa(xGrilleData, out.XGrilleAccousticsOutExtract)
        Dim lwaSuppy As Dictionary(Of String, Double) = accousticsCalculator.CalculateLwa(xGrilleData, out.XGrilleAccousticsOutSupply)

        xGrilleData.SoundPowerLevelExhaustAir100Percent.Value = lwaExtract("100")
        xGrilleData.AirPressureDropExhaustAir100Percent.Value = deltaPExtract("100")

        xGrilleData.SoundPowerLevelSupplyAir100Percent.Value = lwaSuppy("100")
        xGrilleData.AirPressureDropSupplyAir100Percent.Value = deltaPSuppy("100")

        xGrilleData.SoundPowerLevelExhaustAir50Percent.Value = lwaExtract("50")
        xGrilleData.AirPressureDropExhaustAir50Percent.Value = deltaPExtract("50")

        xGrilleData.SoundPowerLevelSupplyAir50Percent.Value = lwaSuppy("50")
        xGrilleData.AirPressureDropSupplyAir50Percent.Value = deltaPSuppy("50")

        xGrilleData.SoundPowerLevelExhaustAir25Percent.Value = lwaExtract("25")
        xGrilleData.AirPressureDropExhaustAir25Percent.Value = deltaPExtract("25")

        xGrilleData.SoundPowerLevelSupplyAir25Percent.Value = lwaSuppy("25")
        xGrilleData.AirPressureDropSupplyAir25Percent.Value = deltaPSuppy("25")
    End Sub

    Private Sub UpdateTechnicalValues(xGrilleData As XGrilleData)
        Dim technicalCalculator As New XGrilleAirTechnicalCalculator
        ' The values passed in are read from the data object. The calculator copies them
        ' unchanged, so the Result fields mirror these inputs. ResultVelocityDistanceL is written
        ' back to itself.
        Dim technicalOut As XGrilleTechnicalOut = technicalCalculator.Calculate(xGrilleData.AirVelocityGeo,
                             xGrilleData.DeltaTemperatureZ.Value, xGrilleData.Induction, xGrilleData.ResultVelocityDistanceL.Value, xGrilleData.AreaGeometrisch)
        xGrilleData.ResultVelocityGeometrisch.Value = technicalOut.VelocityEff
        xGrilleData.ResultDeltaTemperatureL.Value = technicalOut.DeltaTemperature
        xGrilleData.ResultInduction.Value = technicalOut.Induction
        xGrilleData.ResultB02.Value = technicalOut.B02
        xGrilleData.ResultVelocityDistanceL.Value = technicalOut.ResultVelocityDistanceL
        xGrilleData.ResultAreaGeometrisch.Value = technicalOut.AGeo
    End Sub
End Class
