' Computes technical data for a round fire damper from its diameter in mm: face and free areas,
' zeta, pressure drop, sound power and weight. The constructor derives the areas from an effective
' diameter 2 mm below nominal, picks the blade height and actuator weight by diameter, and loads
' tabulated calculation data for that diameter. Pressure drop and sound power use that data with
' cover-grille corrections when it exists, otherwise empirical formulas on zeta and the upstream
' velocity. Weight is looked up again on every call and adjusted for weight-relevant attachments
' or a spring-return actuator.
Imports CYSADEX.Core.ProductData.Entities
Imports CYSADEX.Data.Models

Public Class FkrEuTechnicalData
    Inherits FireDamperTechnicalData

    Protected diameterEff As Integer
    Protected A_frei As Double
    Protected zeta As Double
    Protected Shared K1 As Double = 0.0283325943201286
    Protected Shared K2 As Double = 1.02653395619079
    Protected Shared K3 As Double = 63.2455817639858
    Protected Shared K4 As Double = 2.35349513985742
    Protected Shared K5 As Double = 14.6214207244428
    Protected Shared K6 As Double = 0.0195368460951808
    Protected Shared h_anstroem As String
    Protected h_klappe As Double
    Protected _fdweight As Double = Double.NaN

    Public Sub New(diameter As Integer, isLipSealRegion As Boolean, data As DampersEUData)
        MyBase.New(diameter, data)

        ' For a 200 mm damper the effective diameter is 198 mm, so the face area is π/4 × 0.198² ≈
        ' 0.03079 m².
        diameterEff = diameter - 2
        A_anstroem = ((diameterEff / 1000) ^ 2) * Math.PI / 4
        ' Up to 400 mm the blade is 25 mm and the actuator adds 1.8 kg; above that they are 40 mm
        ' and 3 kg.
        If (diameter <= 400) Then
            h_klappe = 25
            SRAWeight = 1.8 'kg for fkr_eu dn<=400
        Else
            h_klappe = 40
            SRAWeight = 3 'kg for fkr_eu dn>400
        End If
        ' Removes the blade projection diameterEff × h_klappe, converted from mm² to m²: 0.03079 −
        ' 198 × 25 / 1000000 ≈ 0.02584 m² for 200 mm.
        A_frei = A_anstroem - (diameterEff * h_klappe / 1000000)
        ' For 200 mm this gives zeta ≈ 0.02833 / 0.02584^1.0265 ≈ 1.21.
        zeta = K1 / (A_frei ^ K2)
        _context = TechnicalContext.Standard

        GetFireDamperSpecificData(diameter, isLipSealRegion)
    End Sub

    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double
        Return volumeflow / A_anstroem * 0.001
    End Function

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        Return A_frei
    End Function

    Protected Overrides Function CalculatePressureDrop() As Double
        If Not IsNothing(CalcData) Then
            ' l/s × 3.6 gives m³/h for the tabulated calculation.
            Dim deltaPStandard As Double = CalculatePressureDrop(volumeflow * 3.6, CalcData)

            Select Case CoverGrilleInstallationEnd
                Case KindOfCoverGrille.supply
                    Return deltaPStandard * CalcData.X_End_Sup
                Case KindOfCoverGrille.extract
                    Return deltaPStandard * CalcData.X_End_Ret
                Case KindOfCoverGrille.none
                    ' With no grille the standard value is returned unscaled.
                    Return deltaPStandard
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        End If

        ' Without tabulated data the pressure drop is zeta times the dynamic pressure dichte / 2 ×
        ' v², using the upstream velocity.
        Return zeta * dichte / 2 * UpStreamVelocity ^ 2
    End Function

    Protected Overrides Function CalculateSoundPowerLevel() As Double
        If Not IsNothing(CalcData) Then
            Dim soundPowerStandard As Double = CalculateSoundPowerLevel(volumeflow * 3.6, CalcData)

            Select Case _data.KindOfCoverGrille()
                Case KindOfCoverGrille.supply
                    Return soundPowerStandard + CalcData.K_End_Sup + 1
                Case KindOfCoverGrille.extract
                    Return soundPowerStandard + CalcData.K_End_Ret + 1
                Case KindOfCoverGrille.none
                    Return soundPowerStandard
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        End If

        ' Log10 terms of the velocity through the free area, zeta and the free area, weighted by
        ' K3, K4 and K5, plus the offset K6.
        Return K3 * Math.Log10((UpStreamVelocity * A_anstroem / A_frei)) + K4 * Math.Log10(zeta) + K5 * Math.Log10(A_frei) + K6
    End Function

    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        Return ductVelocity * A_anstroem * 1000
    End Function

    Protected Overrides Function CalculateWeight() As Double
        ' The weight is fetched again on every call; no cache check is made.
        GetFdWeight()
        If (_data.IsWeightRelevantAttachment()) Then
            Dim gewichtattachment As FireDamper_GewichtLegacy = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, Me.Diameter, _data.GetAttachment.ToString())
            Dim gewichtStandard As FireDamper_GewichtLegacy = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, Me.Diameter, InstallationBlock.None.ToString())
            ' Adds the difference between the attachment weight and the None weight, stores the
            ' result in _fdweight, and adds no actuator weight in this branch.
            _fdweight = _fdweight + Convert.ToDouble(gewichtattachment.Gewicht) - Convert.ToDouble(gewichtStandard.Gewicht)
            Return _fdweight
        Else
            If (_data.HasSpringReturnActuator) Then
                Return _fdweight + SRAWeight
            Else
                Return _fdweight
            End If
        End If
    End Function

    Public Overrides ReadOnly Property Context As TechnicalContext
        Get
            Return _context
        End Get
    End Property

    Private Sub GetFdWeight()
        Dim gewichtsart As InstallationBlock = _data.InstallationBlock
        Dim Gewicht As FireDamper_GewichtLegacy = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, Me.Diameter, gewichtsart.ToString())
        _fdweight = Convert.ToDouble(Gewicht.Gewicht)
    End Sub

    Protected Overrides ReadOnly Property HasCalcData As Boolean
        Get
            Return Not IsNothing(CalcData)
        End Get
    End Property

    Protected Overrides ReadOnly Property HasSmokeDetector As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function CalculateGeneratedOctave() As Double()
        Return Nothing
    End Function

    Protected Overrides ReadOnly Property Serie As String
        Get
            Return _data.OrderCode.Serie
        End Get
    End Property

    Private Sub GetFireDamperSpecificData(diameter As Integer, isLipSealRegion As Boolean)
        ' Round dampers are looked up by diameter only, with width and height as Nothing, and no
        ' rounded retry follows when nothing is found.
        CalcData = _serviceFireDampersData.GetCalcDataBySize(Serie, diameter, Nothing, Nothing, isLipSealRegion)
    End Sub
End Class
