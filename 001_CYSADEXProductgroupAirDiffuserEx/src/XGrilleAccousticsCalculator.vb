' Computes the sound power level and pressure loss of a grille for supply air and for exhaust air,
' then derives three variants of each from a table picked by the order code. Calculate chooses the
' material key from the series name, loads five coefficients per airflow direction from the
' repository, and runs GetAccousticsOut once per direction. It uses the data's geometric area and
' geometric velocity for both. CalculateDeltaP and CalculateLwa each take one of those results and
' return values under the keys "100", "50" and "25".
Imports System.Math
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CommonServiceLocator

''' <summary>
''' This calculator is used by
''' <see cref="XGrilleDataRefresher">X-Grille data refresher</see>.
''' </summary>
Public Class XGrilleAccousticsCalculator

    ''' <summary>
    ''' Resolved once per instance, so every Calculate call on the same object reads from the same
    ''' repository.
    ''' </summary>
    Private coefficientRepository As IXGrille_KoeffizientenRepository

    Public Sub New()
        ' The service locator must be configured before this calculator is created, because the
        ' repository is resolved here rather than at first use.
        coefficientRepository = ServiceLocator.Current.GetInstance(Of IXGrille_KoeffizientenRepository)
    End Sub

    Public Function Calculate(data As XGrilleData) As XGrilleOut
        If data Is Nothing Then
            Return Nothing
        End If
        ' A series ending in "Cover" selects the "Alu" coefficients, and every other series
        ' selects "Stahl". The string is used directly as the repository key.
        Dim isAlu As Boolean = data.OrderCode.Serie.EndsWith("Cover")
        Dim material As String = "Stahl"
        If isAlu Then
            material = "Alu"
        End If
        ' An upper bound of 4 gives five elements, which is the length GetCoefficients and
        ' GetAccousticsOut require.
        Dim suppykValues(4) As Double
        Dim extractkValues(4) As Double
        GetCoefficients(suppykValues, extractkValues, material)

        Dim length As Double = data.GetLength()
        Dim height As Double = data.GetHeight()

        ' Scales the volume flow by 3.6, so for example 100 becomes 360.
        Dim _volumeflow As Double = data.AirVolumeflow.Value * 3.6

        ' Both directions get identical geometry and flow, so supply and exhaust results differ
        ' only through their coefficient arrays.
        Dim result As New XGrilleOut With {
            .XGrilleAccousticsOutSupply = GetAccousticsOut(data:=data,
                                                           kvalues:=suppykValues,
                                                           length:=length,
                                                           height:=height,
                                                           volumeflow:=_volumeflow,
                                                           isAlu:=isAlu),
            .XGrilleAccousticsOutExtract = GetAccousticsOut(data:=data,
                                                           kvalues:=extractkValues,
                                                           length:=length,
                                                           height:=height,
                                                           volumeflow:=_volumeflow,
                                                           isAlu:=isAlu)
        }
        Return result
    End Function

    ''' <summary>
    ''' Array index i holds coefficient number i+1. Indexes 0 and 1 feed GetLwaRef, 2 and 3 feed
    ''' GetZeta, and 4 feeds GetLwa. The repository is queried ten times, once per coefficient and
    ''' direction.
    ''' </summary>
    Private Sub GetCoefficients(ByRef suppy As Double(), ByRef extract As Double(), material As String)
        If suppy.GetLength(0) <> 5 OrElse extract.GetLength(0) <> 5 Then
            Throw New ArgumentException("Array length must be five")
        End If
        suppy(0) = coefficientRepository.GetKoeffizientenData(material, 1).Zuluft
        suppy(1) = coefficientRepository.GetKoeffizientenData(material, 2).Zuluft
        suppy(2) = coefficientRepository.GetKoeffizientenData(material, 3).Zuluft
        suppy(3) = coefficientRepository.GetKoeffizientenData(material, 4).Zuluft
        suppy(4) = coefficientRepository.GetKoeffizientenData(material, 5).Zuluft

        ' Abluft
        extract(0) = coefficientRepository.GetKoeffizientenData(material, 1).Abluft
        extract(1) = coefficientRepository.GetKoeffizientenData(material, 2).Abluft
        extract(2) = coefficientRepository.GetKoeffizientenData(material, 3).Abluft
        extract(3) = coefficientRepository.GetKoeffizientenData(material, 4).Abluft
        extract(4) = coefficientRepository.GetKoeffizientenData(material, 5).Abluft
    End Sub

    ''' <summary>
    ''' Uses the natural logarithm: k1·ln(v)+k2. A velocity of 0 gives negative infinity, and a
    ''' negative velocity gives NaN.
    ''' </summary>
    Private Function GetLwaRef(vgeo As Double, k1 As Double, k2 As Double) As Double
        Return k1 * Log(vgeo) + k2
    End Function

    Private Function GetLwa(ageo As Double, lwaref As Double, k5 As Double) As Double
        ' Corrects the reference level for area relative to 0.1. An area of 0.1 leaves lwaref
        ' unchanged, and an area of 1.0 adds exactly k5.
        Return k5 * Math.Log10(ageo / 0.1) + lwaref
    End Function

    Private Function GetZeta(ageo As Double, k3 As Double, k4 As Double) As Double
        Return k3 * (ageo ^ k4)
    End Function

    Private Function GetPressureLost(zeta As Double, vgeo As Double) As Double
        ' Computes zeta·0.6·v². For example, zeta 2 and velocity 3 give 2·0.6·9 = 10.8.
        Return zeta * 0.6 * (vgeo ^ 2)
    End Function

    Private Function GetAccousticsOut(data As XGrilleData, kvalues As Double(),
                                      length As Double, height As Double, volumeflow As Double, isAlu As Boolean) As XGrilleAccousticsOut
        ' A wrong-sized array yields Nothing for this direction instead of throwing.
        If kvalues.GetLength(0) <> 5 Then
            Return Nothing
        End If
        Dim retVal As New XGrilleAccousticsOut
        Dim areaGeo As Double = data.AreaGeometrisch
        Dim vGeo As Double = data.AirVelocityGeo

        Dim lwaRef As Double = GetLwaRef(vGeo, kvalues(0), kvalues(1))
        retVal.LwA = GetLwa(areaGeo, lwaRef, kvalues(4))

        Dim zeta As Double = GetZeta(areaGeo, kvalues(2), kvalues(3))
        retVal.PressureLost = GetPressureLost(zeta, vGeo)

        Return retVal
    End Function

    ''' <summary>
    ''' Multiplies the pressure loss by option-dependent factors. For "AS" with a loss of 10, the
    ''' result is 29, 70 and 172. For "A" and "D", only "100" is meaningful and the other two
    ''' entries are NaN.
    ''' </summary>
    Protected Friend Function CalculateDeltaP(data As XGrilleData, ByVal [out] As XGrilleAccousticsOut) As Dictionary(Of String, Double)

        Dim _Faktor1 As Double
        Dim _Faktor2 As Double
        Dim _Faktor3 As Double

        Select Case data.OrderCode.GetPart(0).GetOption(0).CurrentPresentation
            Case "A", "D"
                _Faktor1 = 1
                _Faktor2 = Double.NaN
                _Faktor3 = Double.NaN
            Case "DG"
                _Faktor1 = 1
                _Faktor2 = 2.8
                _Faktor3 = 9.7
            Case "AS"
                _Faktor1 = 2.9
                _Faktor2 = 7.0
                _Faktor3 = 17.2
            Case "AG"
                _Faktor1 = 1
                _Faktor2 = 5.1
                _Faktor3 = 15.7
            Case Else

                ' An unrecognised option leaves all three factors at their default of 0, so every
                ' entry is 0.
                Return (New Dictionary(Of String, Double) From {
                        {"100", out.PressureLost * _Faktor1},
                        {"50", out.PressureLost * _Faktor2},
                        {"25", out.PressureLost * _Faktor3}
                        })

        End Select

        Return (New Dictionary(Of String, Double) From {
                        {"100", out.PressureLost * _Faktor1},
                        {"50", out.PressureLost * _Faktor2},
                        {"25", out.PressureLost * _Faktor3}
                        })


    End Function


    ''' <summary>
    ''' Adds option-dependent dB offsets to LwA. For "AG" with an LwA of 30, the result is 36, 47
    ''' and 57. For "A" and "D", only "100" is a number and it equals LwA.
    ''' </summary>
    Protected Friend Function CalculateLwa(data As XGrilleData, ByVal [out] As XGrilleAccousticsOut) As Dictionary(Of String, Double)

        Dim db_Faktor1 As Double
        Dim db_Faktor2 As Double
        Dim db_Faktor3 As Double

        Select Case data.OrderCode.GetPart(0).GetOption(0).CurrentPresentation
            Case "A", "D"
                db_Faktor1 = 0
                db_Faktor2 = Double.NaN
                db_Faktor3 = Double.NaN
            Case "DG"
                db_Faktor1 = 5
                db_Faktor2 = 23
                db_Faktor3 = 41
            Case "AS"
                db_Faktor1 = 19
                db_Faktor2 = 31
                db_Faktor3 = 49
            Case "AG"
                db_Faktor1 = 6
                db_Faktor2 = 17
                db_Faktor3 = 27
            Case Else

                ' An unrecognised option leaves the offsets at 0, so all three entries equal LwA.
                Return (New Dictionary(Of String, Double) From {
                        {"100", out.LwA + db_Faktor1},
                        {"50", out.LwA + db_Faktor2},
                        {"25", out.LwA + db_Faktor3}
                        })
        End Select

        Return (New Dictionary(Of String, Double) From {
                        {"100", out.LwA + db_Faktor1},
                        {"50", out.LwA + db_Faktor2},
                        {"25", out.LwA + db_Faktor3}
                        })

    End Function

End Class
