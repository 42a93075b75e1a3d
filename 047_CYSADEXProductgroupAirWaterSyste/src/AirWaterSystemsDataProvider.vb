' Supplies the lookup values that configure an air-water system, drawing them from legacy tables
' through Zalnero queries built from Equal, Like and And conditions. Range-type answers come back
' as MinMaxValue objects carrying MinValue, MaxValue, DefaultValue and Value; when no row matches,
' the caller gets a fresh, unfilled MinMaxValue. Scalar coil values come from the heat exchanger
' row, and several of them are multiplied by 1000. Many getters keep their last arguments and
' result in module-level fields as a one-entry cache, so a repeated call with the same arguments
' skips the query and returns the stored value or object. AirVolumeFlow combines the DID row with
' NozzleParameters and NozzlesNominal to derive its minimum.
Imports CYSADEX.Core
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Extensions.VBLang
Imports Tools

Friend Module AirWaterSystemsDataProvider
  '*******************************************************************************************************************
  'Optionen aus den Daten ermitteln:
  '*******************************************************************************************************************

  Public ReadOnly Property AirVolumeFlow(cOptions As AirWaterSystemsDataManager.OrderCodeOptions, sState As String) As MinMaxValue
    Get
      ' Builds the air volume flow range for the state sState from the DID row matched by series
      ' and nozzle type. If no row matches and the series is PKV, the unfilled MinMaxValue is
      ' returned as is.
      Dim mmResult As New MinMaxValue
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(cOptions.Serie, cOptions.NozzleType)
      If oDID IsNot Nothing Then
        ' sState is spliced into the column name between VAirPrimary and Min or Max, so DIDLegacy
        ' must have that property, or GetProperty yields Nothing and the read fails. The limits
        ' are divided by 3.6 and scaled by LengthNInt/1000: a table value of 360 with LengthNInt
        ' 1200 gives 360 / 3.6 * 1.2 = 120.
        mmResult.MinValue = CDbl(oDID.GetType.GetProperty(String.Format("VAirPrimary{0}Min", sState)).GetValue(oDID, Nothing)) / 3.6 * (cOptions.LengthNInt) / 1000
        mmResult.MaxValue = CDbl(oDID.GetType.GetProperty(String.Format("VAirPrimary{0}Max", sState)).GetValue(oDID, Nothing)) / 3.6 * (cOptions.LengthNInt) / 1000

        ' Default and Value are only divided by 3.6 and are not scaled by length: a recommended
        ' value of 180 gives 50.
        mmResult.DefaultValue = CDbl(oDID.GetType.GetProperty(String.Format("VAirRecommend{0}", sState)).GetValue(oDID, Nothing)) / 3.6
        mmResult.Value = CDbl(oDID.GetType.GetProperty(String.Format("VAirRecommend{0}", sState)).GetValue(oDID, Nothing)) / 3.6
      End If

      ' Every series except PKV replaces the minimum set above when its nozzle row is found, even
      ' when no DID row was found.
      ' PKV keeps the table-based minimum.
      Select Case cOptions.Serie
        Case Is = "PKV"
        Case Else
          Dim sSerieNominal As String = cOptions.Serie
          ' For any series starting with IDH, the key for the nominal nozzle count gets the first
          ' coil amount appended, e.g. IDH with CoilAmount1 = 2 becomes "IDH-2". The nozzle row
          ' lookup below still uses the plain series.
          If sSerieNominal.StartsWith("IDH") Then
            sSerieNominal = sSerieNominal & "-" & CStr(cOptions.CoilAmount1)
          End If
          Dim oNozzle = NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType, sState)
          If oNozzle IsNot Nothing Then
            ' Min = 1 + aeff * nominal count * 7 * 3600 / 3.6, which equals 1 + aeff * n * 7000.
            ' With di = 5 (aeff ≈ 1.9635e-5) and 40 nozzles, this gives 1 + 5.50 ≈ 6.50.
            ' NozzlesNominal receives the string LengthN, not LengthNInt.
            mmResult.MinValue = 1 + oNozzle.aeff *
              NozzlesNominal(sSerieNominal, cOptions.LengthN, cOptions.CoilType, cOptions.NozzleType) * 7 * 3600 / 3.6
          End If
      End Select

      Return mmResult
    End Get
  End Property

  ''' <summary>
  ''' One-entry cache for CoilAmount. It stores the last series, coil type and operation-pipes value
  ''' together with the count found for them.
  ''' </summary>
  Private nCA%, sZalneroCA$, sZalneroCAT$
  Private nOZalneroCA As enums.eOperationPipes
  Public ReadOnly Property CoilAmount(sSerie As String, sCoilType As String, nOPs As enums.eOperationPipes) As Integer
    Get
      ' The table is queried only when one of the three keys differs from the previous call;
      ' otherwise the stored count is returned unchanged.
      If sSerie <> sZalneroCA OrElse sCoilType <> sZalneroCAT OrElse nOPs <> nOZalneroCA Then
        sZalneroCA = sSerie
        sZalneroCAT = sCoilType
        nOZalneroCA = nOPs
        ' The reset comes before the lookup, so a missing row, or an operation-pipes value other
        ' than C2, C4, H2 or H4, caches 0 instead of keeping the previous count.
        nCA = 0

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If Not IsNothing(oHEx) Then
          Select Case nOPs
            Case enums.eOperationPipes.C2
              nCA = oHEx.CA2C
            Case enums.eOperationPipes.C4
              nCA = oHEx.CA4C
            Case enums.eOperationPipes.H2
              nCA = oHEx.CA2H
            Case enums.eOperationPipes.H4
              nCA = oHEx.CA4H
          End Select
        End If
      End If

      Return nCA
    End Get
  End Property

  Public ReadOnly Property CoilCopperPipeDistanceT(sSerie As String, sCoilType As String) As Double
    Get
      ' This geometry getter and the three below it query the heat exchanger table on every call
      ' and do no caching. Each returns 0 when no row exists.
      Dim dValue As Double
      Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
      ' The stored value is multiplied by 1000, so 0.025 in the table becomes 25.
      If Not IsNothing(oHEx) Then dValue = CDbl(oHEx.CopperPipeDistanceT) * 1000
      Return dValue
    End Get
  End Property

  Public ReadOnly Property CoilDistanceX(sSerie As String, sCoilType As String) As Double
    Get
      Dim dValue As Double
      Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
      ' Same scaling as the pipe distance above, applied to DistanceX.
      If Not IsNothing(oHEx) Then dValue = CDbl(oHEx.DistanceX) * 1000
      Return dValue
    End Get
  End Property

  Public ReadOnly Property CoilDistanceY(sSerie As String, sCoilType As String) As Double
    Get
      Dim dValue As Double
      Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
      ' Same scaling, applied to DistanceY.
      If Not IsNothing(oHEx) Then dValue = CDbl(oHEx.DistanceY) * 1000

      Return dValue
    End Get
  End Property

  '*******************************************************************************************************
  ' Coil Height
  '*******************************************************************************************************
  Public ReadOnly Property CoilHeight(sSerie As String, sCoilType As String) As Double
    Get
      Dim dValue As Double
      Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
      ' Same scaling, applied to Height.
      If oHEx IsNot Nothing Then dValue = CDbl(oHEx.Height) * 1000
      Return dValue
    End Get
  End Property

  Public ReadOnly Property CoilTypes(sSerie As String) As String
    Get
      Dim Result As String : Result = ""
      ' This GetDID overload takes only the series and returns a sequence; only the first row is
      ' used. The result is "" when no row exists.
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

      If oDID IsNot Nothing Then
        Result = oDID.HXTypes
      End If

      Return Result
    End Get
  End Property

  ''' <summary>
  ''' Cache for CoilParameters. The cached CoilData object itself is handed out, so every caller
  ''' with the same keys shares one instance, and changing its fields alters what later calls
  ''' receive.
  ''' </summary>
  Private nZalneroC As CoilData, sZalneroC$, sZalneroCCt$
  Private nZalneroCCH As enums.eCoolHeat
  ''' <summary>
  ''' A flat record of one heat exchanger's coefficients for a single mode. The _2100 fields are
  ''' copied from the table columns whose names end in 2100.
  ''' </summary>
  Public Class CoilData
    Public _CA_2 As Integer
    Public _CA_4 As Integer
    Public _A1 As Double
    Public _A2 As Double
    Public _A3 As Double
    Public _Formula As String
    Public _t1 As Double
    Public _t2 As Double
    Public _p As Double
    Public _x0 As Double
    Public _y0 As Double
    Public _A1_2100 As Double
    Public _A2_2100 As Double
    Public _X0_2100 As Double
    Public _p_2100 As Double
  End Class
  Public ReadOnly Property CoilParameters(sSerie As String, nCH As enums.eCoolHeat, sCoilType As String) As CoilData
    Get
      ' The cool/heat mode is part of the key because it decides which set of columns is copied.
      If sSerie <> sZalneroC OrElse sCoilType <> sZalneroCCt OrElse nCH <> nZalneroCCH Then
        sZalneroC = sSerie
        sZalneroCCt = sCoilType
        nZalneroCCH = nCH

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        ' A missing row caches Nothing, and repeated calls with the same keys return Nothing
        ' without querying again.
        If oHEx Is Nothing Then
          nZalneroC = Nothing
        Else
          nZalneroC = New CoilData
          With nZalneroC
            ._Formula = oHEx.Formula
            ' CA
            If nCH = enums.eCoolHeat.Cool Then
              ._CA_2 = oHEx.CA2C
              ._CA_4 = oHEx.CA4C
            Else
              ._CA_2 = oHEx.CA2H
              ._CA_4 = oHEx.CA4H
            End If

            If nCH = enums.eCoolHeat.Cool Then
              ._A1 = oHEx.A1C
              ._A2 = oHEx.A2C
              ._A3 = oHEx.A3C
              ._p = oHEx.pC
              ._t1 = oHEx.t1C
              ._t2 = oHEx.t2C
              ._y0 = oHEx.y0C
              ._x0 = oHEx.x0C

              ._A1_2100 = oHEx.A1C2100
              ._A2_2100 = oHEx.A2C2100
              ._X0_2100 = oHEx.X0C2100
              ._p_2100 = oHEx.pC2100
            Else
              ._A1 = oHEx.A1H
              ._A2 = oHEx.A2H
              ._A3 = oHEx.A3H
              ._p = oHEx.pH
              ._t1 = oHEx.t1H
              ._t2 = oHEx.t2H
              ._y0 = oHEx.y0H
              ._x0 = oHEx.x0H

              ._A1_2100 = oHEx.A1H2100
              ._A2_2100 = oHEx.A2H2100
              ._X0_2100 = oHEx.X0H2100
              ._p_2100 = oHEx.pH2100
            End If
          End With
        End If
      End If

      Return nZalneroC
    End Get
  End Property

  ''' <summary>
  ''' One-entry cache keyed by series and coil type. The value is reset to 0 before the lookup, so a
  ''' missing row yields 0.
  ''' </summary>
  Private nZalneroCDI#, sZalneroCDI$, sZalneroCDIT$
  Public ReadOnly Property ConnectionDiameterInside(sSerie As String, sCoilType As String) As Double
    Get
      If sSerie <> sZalneroCDI OrElse sCoilType <> sZalneroCDIT Then
        sZalneroCDI = sSerie
        sZalneroCDIT = sCoilType
        nZalneroCDI = 0

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        ' Scaled by 1000, like the coil geometry values.
        If Not IsNothing(oHEx) Then nZalneroCDI = CDbl(oHEx.ConnectionDiameterInside) * 1000
      End If
      Return nZalneroCDI
    End Get
  End Property

  ''' <summary>
  ''' Cache for ConnectionLenght, working the same way as the one for ConnectionDiameterInside.
  ''' </summary>
  Private nZalneroCLen#, sZalneroCLen$, sZalneroCLenT$
  Public ReadOnly Property ConnectionLenght(sSerie As String, sCoilType As String) As Double
    Get
      If sSerie <> sZalneroCLen OrElse sCoilType <> sZalneroCLenT Then
        sZalneroCLen = sSerie
        sZalneroCLenT = sCoilType
        nZalneroCLen = 0

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If Not IsNothing(oHEx) Then
          nZalneroCLen = CDbl(oHEx.Connectionlenght) * 1000
        End If
      End If
      Return nZalneroCLen
    End Get
  End Property

  ''' <summary>
  ''' Cache for ConnectionCount. The count is held and returned as a Double even though it comes
  ''' from the CC columns.
  ''' </summary>
  Private nZalneroC2 As Double, sZalneroC2 As String, sZalneroC2T As String, nC2 As enums.eOperationPipes
  Public ReadOnly Property ConnectionCount(sSerie As String, sCoilType As String, nOPs As enums.eOperationPipes) As Double
    Get

      If sSerie <> sZalneroC2 OrElse sCoilType <> sZalneroC2T OrElse nOPs <> nC2 Then
        sZalneroC2 = sSerie
        sZalneroC2T = sCoilType
        nC2 = nOPs
        nZalneroC2 = 0

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If Not IsNothing(oHEx) Then
          ' The operation-pipes value picks one of four columns. Any other value leaves the 0 set
          ' just above.
          Select Case nOPs
            Case enums.eOperationPipes.C2
              nZalneroC2 = oHEx.CC2C
            Case enums.eOperationPipes.C4
              nZalneroC2 = oHEx.CC4C
            Case enums.eOperationPipes.H2
              nZalneroC2 = oHEx.CC2H
            Case enums.eOperationPipes.H4
              nZalneroC2 = oHEx.CC4H
          End Select
        End If
      End If

      Return nZalneroC2
    End Get
  End Property

  ''' <summary>
  ''' Cache for ConnectionZeta, keyed by series, coil type and operation pipes.
  ''' </summary>
  Private nZalneroCZ#, sZalneroCZ$, sZalneroCZT$
  Private nCZ As enums.eOperationPipes
  Public ReadOnly Property ConnectionZeta(sSerie As String, sCoilType As String, nOPs As enums.eOperationPipes) As Double
    Get
      If sSerie <> sZalneroCZ OrElse sCoilType <> sZalneroCZT OrElse nOPs <> nCZ Then
        sZalneroCZ = sSerie
        sZalneroCZT = sCoilType
        nCZ = nOPs
        nZalneroCZ = 0

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If Not IsNothing(oHEx) Then
          Select Case nOPs
            Case enums.eOperationPipes.C2
              nZalneroCZ = oHEx.CZ2C
            Case enums.eOperationPipes.C4
              nZalneroCZ = oHEx.CZ4C
            Case enums.eOperationPipes.H2
              nZalneroCZ = oHEx.CZ2H
            Case enums.eOperationPipes.H4
              nZalneroCZ = oHEx.CZ4H
          End Select
        End If
      End If
      Return nZalneroCZ
    End Get
  End Property

  ''' <summary>
  ''' Only the series and the result live at module level here; the coil type and operation-pipes
  ''' parts of the key are Static locals below.
  ''' </summary>
  Private nZalneroKF#, sZalneroKF$
  Public ReadOnly Property CorrectionFactor(sSerie As String, sCoilType As String, nOPs As enums.eOperationPipes) As Double
    Get
      ' Static locals keep their values between calls but belong to this getter only. Together
      ' with the module-level series they form the three-part cache key.
      Static nKF As enums.eOperationPipes
      Static sKT$

      If sSerie <> sZalneroKF OrElse sCoilType <> sKT OrElse nOPs <> nKF Then
        sZalneroKF = sSerie
        sKT = sCoilType
        nKF = nOPs
        nZalneroKF = 0

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If Not IsNothing(oHEx) Then
          Select Case nOPs
            Case enums.eOperationPipes.C2
              nZalneroKF = oHEx.Correctionfactor2C
            Case enums.eOperationPipes.C4
              nZalneroKF = oHEx.Correctionfactor4C
            Case enums.eOperationPipes.H2
              nZalneroKF = oHEx.Correctionfactor2H
            Case enums.eOperationPipes.H4
              nZalneroKF = oHEx.Correctionfactor4H
          End Select
        End If
      End If
      Return nZalneroKF
    End Get
  End Property

  Public ReadOnly Property DistanceA(cOptions As AirWaterSystemsDataManager.OrderCodeOptions) As MinMaxValue
    Get
      ' Fills the A distance range from the aerodynamic row chosen by
      ' GetDataFromAWSAeroDynamicDataTable. Default and Value both take the VH1_BEST_A value.
      Dim oResult As New MinMaxValue

      Dim oAerodynamicData As AWS_AeroDynamicDataLegacy
      oAerodynamicData = GetDataFromAWSAeroDynamicDataTable(cOptions)

      If oAerodynamicData IsNot Nothing Then
        oResult.MinValue = oAerodynamicData.VH1_MIN_A
        oResult.MaxValue = oAerodynamicData.VH1_MAX_A
        oResult.DefaultValue = oAerodynamicData.VH1_BEST_A
        oResult.Value = oAerodynamicData.VH1_BEST_A
      End If

      Return oResult
    End Get
  End Property

  Public ReadOnly Property DistanceH1(cOptions As AirWaterSystemsDataManager.OrderCodeOptions) As MinMaxValue
    Get
      ' Same pattern as DistanceA, using the H1 columns.
      Dim oResult As New MinMaxValue

      Dim oAerodynamicData As AWS_AeroDynamicDataLegacy
      oAerodynamicData = GetDataFromAWSAeroDynamicDataTable(cOptions)

      If oAerodynamicData IsNot Nothing Then
        oResult.MinValue = oAerodynamicData.VH1_MIN_H1
        oResult.MaxValue = oAerodynamicData.VH1_MAX_H1
        oResult.DefaultValue = oAerodynamicData.VH1_BEST_H1
        oResult.Value = oAerodynamicData.VH1_BEST_H1
      End If

      Return oResult
    End Get
  End Property

  Public ReadOnly Property DistanceL(cOptions As AirWaterSystemsDataManager.OrderCodeOptions) As MinMaxValue
    Get
      Dim oResult As New MinMaxValue

      Dim oAerodynamicData As AWS_AeroDynamicDataLegacy
      oAerodynamicData = GetDataFromAWSAeroDynamicDataTable(cOptions)

      If oAerodynamicData IsNot Nothing Then
        oResult.MinValue = oAerodynamicData.VL_MIN_L
        oResult.MaxValue = oAerodynamicData.VL_MAX_L
        ' The default L is the sum of the best H1 and the best X: 2000 + 500 gives 2500.
        oResult.DefaultValue = CDbl(oAerodynamicData.VH1_BEST_H1) + CDbl(oAerodynamicData.VL_BEST_X)
        oResult.Value = CDbl(oAerodynamicData.VH1_BEST_H1) + CDbl(oAerodynamicData.VL_BEST_X)
      End If

      Return oResult
    End Get
  End Property

  Public ReadOnly Property RoomHeight(Serie As String) As MinMaxValue
    Get
      ' Unlike most getters here, this returns Nothing, not an unfilled MinMaxValue, for every
      ' series except exactly "IDH", so callers must check for Nothing. How the three constructor
      ' arguments are assigned is decided by MinMaxValue.
      Dim oResult As MinMaxValue = Nothing

      Select Case Serie
        Case "IDH"
          oResult = New MinMaxValue(20, 6, 25)
      End Select

      Return oResult
    End Get
  End Property

  Public ReadOnly Property DisCharge(Serie As String) As MinMaxValue
    Get
      ' Same rule as RoomHeight: only "IDH" gets a range, and every other series gets Nothing.
      Dim oResult As MinMaxValue = Nothing

      Select Case Serie
        Case "IDH"
          oResult = New MinMaxValue(90, 0, 90)
      End Select

      Return oResult
    End Get
  End Property
  Public ReadOnly Property DistanceX(cOptions As AirWaterSystemsDataManager.OrderCodeOptions) As MinMaxValue
    Get
      Dim oResult As New MinMaxValue

      Dim oAerodynamicData As AWS_AeroDynamicDataLegacy
      oAerodynamicData = GetDataFromAWSAeroDynamicDataTable(cOptions)

      If oAerodynamicData IsNot Nothing Then
        ' The X limits are differences of the L and H1 limits: an L minimum of 3000 and an H1
        ' minimum of 1800 give 1200. The maximum is derived the same way from the two maxima.
        oResult.MinValue = CDbl(oAerodynamicData.VL_MIN_L) - CDbl(oAerodynamicData.VH1_MIN_H1)
        oResult.MaxValue = CDbl(oAerodynamicData.VL_MAX_L) - CDbl(oAerodynamicData.VH1_MAX_H1)
        oResult.DefaultValue = oAerodynamicData.VL_BEST_X
        oResult.Value = oAerodynamicData.VL_BEST_X
      End If

      Return oResult
    End Get
  End Property

  Public ReadOnly Property DistanceZ(sSerie As String) As MinMaxValue
    Get
      Dim oMMRes = New MinMaxValue

      ' Only Value and MinValue are set. MaxValue and DefaultValue are left as MinMaxValue
      ' initialises them.
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

      If oDID IsNot Nothing Then
        oMMRes.Value = oDID.DistanceZ
        oMMRes.MinValue = oDID.DistanceZMin
      Else
        ' Fixed values are used when the series has no DID row.
        oMMRes.Value = 150
        oMMRes.MinValue = 50
      End If

      Return oMMRes
    End Get
  End Property

  Public ReadOnly Property DPParameters(sSerie As String, sNozzleType As String) As Double()
    Get
      ' Returns the a and b coefficients of the AK nozzle row whose state is "DP". When no row
      ' matches, the array's two elements keep their default of 0.
      Dim aData(1) As Double

      Dim oAKNozzles As AK_NozzlesLegacy : oAKNozzles = GetDataFromAKNozzlesTable(sSerie, sNozzleType, "DP")
      If oAKNozzles IsNot Nothing Then
        aData(0) = oAKNozzles.a
        aData(1) = oAKNozzles.b
      End If

      Return aData
    End Get
  End Property

  '*******************************************************************************************************
  ' Feuchte abrufen
  '*******************************************************************************************************

  Public ReadOnly Property Humidity(sSerie As String) As MinMaxValue
    Get
      Dim oMMRes = New MinMaxValue

      ' Only the cooling (C) humidity columns are read, whatever the operating mode.
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

      If oDID IsNot Nothing Then
        oMMRes.MinValue = oDID.HumidityCMin
        oMMRes.MaxValue = oDID.HumidityCMax
        oMMRes.DefaultValue = oDID.HumidityRecommendC
        oMMRes.Value = oDID.HumidityRecommendC
      End If

      Return oMMRes
    End Get
  End Property

  Public ReadOnly Property KNozzle(sSerie As String, sVH As String, bLN As Boolean, sNozzle As String) As Double
    Get
      Dim nZalneroDK As Double
      ' bLN is matched against the Long column of the K nozzles table.
      Dim oKNozzles As KNozzlesLegacy : oKNozzles = GetDataFromKNozzlesTable(sSerie, sVH, bLN)
      If oKNozzles IsNot Nothing Then
        ' sNozzle must name a KNozzlesLegacy property. Its value is parsed as an integer in the
        ' invariant culture, so "12" gives 12, while "1.5" or "" fails the parse and gives 0.
        If Double.TryParse(oKNozzles.GetType.GetProperty(sNozzle).GetValue(oKNozzles, Nothing).ToString, System.Globalization.NumberStyles.Integer, System.Globalization.NumberFormatInfo.InvariantInfo, nZalneroDK) = False Then nZalneroDK = 0
      End If

      Return nZalneroDK
    End Get
  End Property

  Public ReadOnly Property LWAParameters(sSerie As String, sNozzleType As String) As Double()
    Get
      Dim aData(1) As Double

      ' Same as DPParameters, but reads the row whose state is "LWA".
      Dim oAKNozzles As AK_NozzlesLegacy : oAKNozzles = GetDataFromAKNozzlesTable(sSerie, sNozzleType, "LWA")
      If oAKNozzles IsNot Nothing Then
        aData(0) = oAKNozzles.a
        aData(1) = oAKNozzles.b
      End If

      Return aData
    End Get
  End Property

  ''' <summary>
  ''' One-entry cache keyed by the series alone.
  ''' </summary>
  Private nZalneroNz%, sZalneroNz$
  Public ReadOnly Property NozzlesTypeCount(sSerie As String) As Integer
    Get
      If sSerie <> sZalneroNz Then
        sZalneroNz = sSerie

        Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

        ' -1 is cached when no DID row exists or its Nozzles text is empty.
        If oDID Is Nothing OrElse String.IsNullOrEmpty(oDID.Nozzles) Then
          nZalneroNz = -1
        Else
          ' The upper bound of the split array is stored: "A;B;C" gives 2 and "A" gives 0.
          nZalneroNz = oDID.Nozzles.Split(";"c).GetUpperBound(0)
        End If
      End If

      Return nZalneroNz
    End Get
  End Property

  ''' <summary>
  ''' Four-part cache key. The nozzle type is part of it even though only the BID branch reads that
  ''' value.
  ''' </summary>
  Private nZalneroNzN%, sZalneroNzN$, sZalneroNzLN$, sZalneroNzCt$, sZalneroNzT$
  Public ReadOnly Property NozzlesNominal(sSerie As String, sLengthN As String, sCoilType As String, sNozzleType As String) As Integer
    Get
      If sSerie <> sZalneroNzN OrElse sLengthN <> sZalneroNzLN OrElse sCoilType <> sZalneroNzCt OrElse sNozzleType <> sZalneroNzT Then

        sZalneroNzN = sSerie
        sZalneroNzLN = sLengthN
        sZalneroNzCt = sCoilType
        sZalneroNzT = sNozzleType
        Select Case sSerie
          Case "TDE"
            ' TDE counts 2 * length / 20, so a length of "1000" gives 100. For TDE and BID,
            ' sLengthN must convert to a number.
            nZalneroNzN = CInt(2 * CDbl(sLengthN) / 20)  'siebgewebe DZ=20mm
          Case "BID"
            Dim doubleLengthN = CDbl(sLengthN)
            If sNozzleType.Contains("2U") Then
              ' BID with a nozzle type containing "2U" uses two rows, the second one nozzle
              ' shorter: a length of 900 gives 34 + 33 = 67. Otherwise the count is the single
              ' row, 34. CInt rounds to the nearest whole number and takes the even one on a tie,
              ' so a length of 1010 gives 38.4, which becomes 38.
              nZalneroNzN = CInt(((doubleLengthN - 50) / 25) + ((doubleLengthN - 50) / 25 - 1))  '2 Reihen
            Else
              nZalneroNzN = CInt((doubleLengthN - 50) / 25)
            End If

          Case Else
            Dim oLNNozzles = GetDataFromLNNozzlesTable(sSerie, sLengthN, sCoilType)
            If IsNothing(oLNNozzles) Then
              nZalneroNzN = 0
            Else
              ' For all other series, the optional nozzles are subtracted from the nominal nozzles
              ' of the LN row matched by series, length and coil type.
              nZalneroNzN = CInt(oLNNozzles.NominalNozzlesCounter) - CInt(oLNNozzles.OptionalNozzlesCounter)
            End If

        End Select
      End If

      Return nZalneroNzN
    End Get
  End Property

  ''' <summary>
  ''' Nozzle coefficients for one series, coil type, nozzle type and state. Serie must be set before
  ''' aeff is read, because it picks the formula.
  ''' </summary>
  Public Class NozzleData
    Public Serie As String
    Public a As Double
    Public b As Double
    Public ReadOnly Property aeff As Double
      Get
        Select Case Serie
          Case "AKV"
            ' For AKV, the area is di / 1000 * 16.67 / 1000: di = 5 gives 8.335e-5.
            Return di / 1000 * 16.67 / 1000
          Case Else
            ' For every other series, the area is that of a circle of diameter di / 1000: di = 5
            ' gives 0.005² * π / 4 ≈ 1.9635e-5.
            Return ((di / 1000) ^ 2 * Math.PI) / 4
        End Select

      End Get

    End Property
    Public Property di As Double
    Public formula As Integer
  End Class
  ''' <summary>
  ''' Cache for NozzleParameters. As with CoilParameters, the same NozzleData instance is returned
  ''' to every caller until one of the four keys changes.
  ''' </summary>
  Private nZalnero As NozzleData, sZalneroNZalnero$, sZalneroNTCt$, sZalneroNTT$, sZalneroNs$
  Public ReadOnly Property NozzleParameters(sSerie As String, sCoilType As String, sNozzleType As String, sState As String) As NozzleData
    Get
      If sSerie <> sZalneroNZalnero OrElse sCoilType <> sZalneroNTCt OrElse sNozzleType <> sZalneroNTT OrElse sState <> sZalneroNs Then
        sZalneroNZalnero = sSerie
        sZalneroNTCt = sCoilType
        sZalneroNTT = sNozzleType
        sZalneroNs = sState
        ' A missing nozzle row caches Nothing, and AirVolumeFlow then keeps its table-based
        ' minimum.
        Dim oNozzles = GetDataFromNozzlesTable(sSerie, sCoilType, sNozzleType, sState)
        If IsNothing(oNozzles) Then
          nZalnero = Nothing
        Else
          nZalnero = New NozzleData
          nZalnero.Serie = sSerie
          nZalnero.a = oNozzles.a
          nZalnero.b = oNozzles.b
          nZalnero.di = oNozzles.di
        End If
      End If
      Return nZalnero
    End Get
  End Property

  ''' <summary>
  ''' Cache for PipeCount, keyed by series, coil type and operation pipes. It is reset to 0 before
  ''' each lookup.
  ''' </summary>
  Private nOPc2#
  Private sZalneroPC$, sZalneroPCT$
  Private nPC2 As enums.eOperationPipes
  Public ReadOnly Property PipeCount(sSerie As String, sCoilType As String, nOPs As enums.eOperationPipes) As Double
    Get
      If sSerie <> sZalneroPC OrElse sCoilType <> sZalneroPCT OrElse nOPs <> nPC2 Then
        sZalneroPC = sSerie
        sZalneroPCT = sCoilType
        nPC2 = nOPs
        nOPc2 = 0
        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If oHEx IsNot Nothing Then
          ' One of the PC columns is chosen by the operation-pipes value, mirroring
          ' ConnectionCount and ConnectionZeta.
          Select Case nOPs
            Case enums.eOperationPipes.C2
              nOPc2 = oHEx.PC2C
            Case enums.eOperationPipes.C4
              nOPc2 = oHEx.PC4C
            Case enums.eOperationPipes.H2
              nOPc2 = oHEx.PC2H
            Case enums.eOperationPipes.H4
              nOPc2 = oHEx.PC4H
          End Select
        End If
      End If
      Return nOPc2
    End Get
  End Property

  ''' <summary>
  ''' Cache for PipeLenghtOffset, keyed by series and coil type.
  ''' </summary>
  Private nZalneroPLO#, sZalneroPLO$, sZalneroPLOT$
  Public ReadOnly Property PipeLenghtOffset(sSerie As String, sCoilType As String) As Double
    Get
      If sSerie <> sZalneroPLO OrElse sCoilType <> sZalneroPLOT Then
        sZalneroPLO = sSerie
        sZalneroPLOT = sCoilType

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If oHEx Is Nothing Then
          nZalneroPLO = 0
        Else
          ' Scaled by 1000, like the other length values.
          nZalneroPLO = CDbl(oHEx.PipeLenghtOffset) * 1000
        End If
      End If

      Return nZalneroPLO
    End Get
  End Property

  ''' <summary>
  ''' Cache for PipeDiameterInside, keyed by series and coil type. It yields 0 when no row exists.
  ''' </summary>
  Private nZalneroPDI#, sZalneroPDI$, sZalneroPDIT$
  Public ReadOnly Property PipeDiameterInside(sSerie As String, sCoilType As String) As Double
    Get
      If sSerie <> sZalneroPDI OrElse sCoilType <> sZalneroPDIT Then
        sZalneroPDI = sSerie
        sZalneroPDIT = sCoilType

        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If IsNothing(oHEx) Then
          nZalneroPDI = 0
        Else
          nZalneroPDI = CDbl(oHEx.PipeDiameterInside) * 1000
        End If
      End If

      Return nZalneroPDI
    End Get
  End Property

  ''' <summary>
  ''' Cache for PipeZeta, keyed by series, coil type and operation pipes.
  ''' </summary>
  Private nZalneroPZ#, sZalneroPZ$, sZalneroPZT$
  Private nOPz As enums.eOperationPipes
  Public ReadOnly Property PipeZeta(sSerie As String, sCoilType As String, nOPs As enums.eOperationPipes) As Double
    Get
      If sSerie <> sZalneroPZ OrElse sCoilType <> sZalneroPZT OrElse nOPs <> nOPz Then
        sZalneroPZ = sSerie
        sZalneroPZT = sCoilType
        nOPz = nOPs
        nZalneroPZ = 0
        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If Not IsNothing(oHEx) Then
          Select Case nOPs
            Case enums.eOperationPipes.C2
              nZalneroPZ = oHEx.PZ2C
            Case enums.eOperationPipes.C4
              nZalneroPZ = oHEx.PZ4C
            Case enums.eOperationPipes.H2
              nZalneroPZ = oHEx.PZ2H
            Case enums.eOperationPipes.H4
              nZalneroPZ = oHEx.PZ4H
          End Select
        End If
      End If

      Return nZalneroPZ
    End Get
  End Property

  Private nZalneroAD%, sZalneroAD$, sZalneroADLN$, sZalneroADCt$
  Public ReadOnly Property SpigotDiameter(sSerie As String, sLengthN As String, sCoilType As String) As Integer
    Get
      ' TDE always gets 125 without a table lookup. Only the series key is updated, so the next
      ' call for any other series differs in series and queries again.
      Select Case sSerie
        Case "TDE"
          nZalneroAD = 125
          sZalneroAD = sSerie

        Case Else
          If sSerie <> sZalneroAD OrElse sLengthN <> sZalneroADLN OrElse sCoilType <> sZalneroADCt Then
            sZalneroAD = sSerie
            sZalneroADLN = sLengthN
            sZalneroADCt = sCoilType
            ' The spigot diameter comes from the same LN nozzles row that NozzlesNominal uses.
            Dim oLNNozzles = GetDataFromLNNozzlesTable(sSerie, sLengthN, sCoilType)
            If oLNNozzles Is Nothing Then
              nZalneroAD = 0
            Else
              nZalneroAD = CInt(oLNNozzles.SpigotDiameter)
            End If
          End If
      End Select

      Return nZalneroAD
    End Get
  End Property

  Private nZalneroAN%, sZalneroAN$, sZalneroANLN$, sZalneroANCt$
  Public ReadOnly Property SpigotNumber(sSerie As String, sLengthN As String, sCoilType As String) As Integer
    Get
      ' TDE always has one spigot. Every other series reads the Spigots column of its LN row, and
      ' gets 0 when no row exists.
      Select Case sSerie
        Case "TDE"
          nZalneroAN = 1
          sZalneroAN = sSerie
        Case Else
          If sSerie <> sZalneroAN OrElse sLengthN <> sZalneroANLN OrElse sCoilType <> sZalneroANCt Then
            sZalneroAN = sSerie
            sZalneroANLN = sLengthN
            sZalneroANCt = sCoilType
            Dim oLNNozzles = GetDataFromLNNozzlesTable(sSerie, sLengthN, sCoilType)
            If IsNothing(oLNNozzles) Then
              nZalneroAN = 0
            Else
              nZalneroAN = CInt(oLNNozzles.Spigots)
            End If
          End If
      End Select

      Return nZalneroAN
    End Get
  End Property

  Public ReadOnly Property AnsaugtempdiffHeat(sSerie As String, ch As enums.eCoolHeat) As MinMaxValue
    Get
      Dim oResult As New MinMaxValue
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

      ' The range is filled only in heating mode. For Cool, or when there is no DID row, the
      ' unfilled MinMaxValue is returned. Here Value comes from the Recommend column, while
      ' DefaultValue comes from AnsaugtempdiffH.
      If oDID IsNot Nothing AndAlso ch = enums.eCoolHeat.Heat Then
        oResult.MinValue = oDID.AnsaugtempdiffMinH
        oResult.MaxValue = oDID.AnsaugtempdiffMaxH
        oResult.DefaultValue = oDID.AnsaugtempdiffH
        oResult.Value = oDID.AnsaugtempdiffRecommendH
      End If
      Return oResult
    End Get
  End Property

  Public ReadOnly Property AnsaugtempdiffCool(sSerie As String, ch As enums.eCoolHeat) As MinMaxValue
    Get
      Dim oResult As New MinMaxValue
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

      If oDID IsNot Nothing Then
        ' This mirrors AnsaugtempdiffHeat for cooling. The else branch replaces the result with
        ' another unfilled MinMaxValue, so in heating mode nothing is set.
        If ch = enums.eCoolHeat.Cool Then
          oResult.MinValue = oDID.AnsaugtempdiffMinC
          oResult.MaxValue = oDID.AnsaugtempdiffMaxC
          oResult.DefaultValue = oDID.AnsaugtempdiffC
          oResult.Value = oDID.AnsaugtempdiffRecommendC
        Else
          oResult = New MinMaxValue
        End If
      End If

      Return oResult
    End Get
  End Property

  Public ReadOnly Property TAir(sSerie As String, ch As enums.eCoolHeat) As MinMaxValue
    Get
      Dim oResult As New MinMaxValue
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

      ' The mode picks the C or H columns. Any mode other than Cool reads the heating columns.
      If oDID IsNot Nothing Then
        If ch = enums.eCoolHeat.Cool Then
          oResult.MinValue = oDID.TAirPrimaryCMin
          oResult.MaxValue = oDID.TAirPrimaryCMax
          oResult.DefaultValue = oDID.TAirRecommendC
          oResult.Value = oDID.TAirRecommendC
        Else
          oResult.MinValue = oDID.TAirPrimaryHMin
          oResult.MaxValue = oDID.TAirPrimaryHMax
          oResult.DefaultValue = oDID.TAirRecommendH
          oResult.Value = oDID.TAirRecommendH
        End If
      End If
      Return oResult
    End Get
  End Property

  Public ReadOnly Property TAirRoom(sSerie As String, nCH As enums.eCoolHeat, nozzleTyp As String) As MinMaxValue
    Get
      Dim oResult As New MinMaxValue
      ' The DID row must match both the series and the nozzle column. This differs from the
      ' series-only lookups used by TAir and TWaterReturn.
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(New AndCondition(New EqualCondition(DIDLegacy.Column.Serie, CStr(sSerie)),
                                                                 New EqualCondition(DIDLegacy.Column.Nozzle, CStr(nozzleTyp)))).FirstOrDefault()

      If oDID IsNot Nothing Then
        If nCH = enums.eCoolHeat.Cool Then
          oResult.MinValue = oDID.TAirRoomCMin
          oResult.MaxValue = oDID.TAirRoomCMax
          oResult.DefaultValue = oDID.TAirRoomRecommendC
          oResult.Value = oDID.TAirRoomRecommendC
        Else
          oResult.MinValue = oDID.TAirRoomHMin
          oResult.MaxValue = oDID.TAirRoomHMax
          oResult.DefaultValue = oDID.TAirRoomRecommendH
          oResult.Value = oDID.TAirRoomRecommendH
        End If
      End If

      Return oResult
    End Get
  End Property

  Public ReadOnly Property TWater(sSerie As String, ch As enums.eCoolHeat, nozzleTyp As String) As MinMaxValue
    Get
      Dim oResult As New MinMaxValue
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(New AndCondition(New EqualCondition(DIDLegacy.Column.Serie, CStr(sSerie)),
                                                                 New EqualCondition(DIDLegacy.Column.Nozzle, CStr(nozzleTyp)))).FirstOrDefault()

      If oDID IsNot Nothing Then
        ' Same mode rule as TAir, applied to the supply water temperature columns.
        If ch = enums.eCoolHeat.Cool Then
          oResult.MinValue = oDID.TWaterCMin
          oResult.MaxValue = oDID.TWaterCMax
          oResult.DefaultValue = oDID.TWaterRecommendC
          oResult.Value = oDID.TWaterRecommendC
        Else
          oResult.MinValue = oDID.TWaterHMin
          oResult.MaxValue = oDID.TWaterHMax
          oResult.DefaultValue = oDID.TWaterRecommendH
          oResult.Value = oDID.TWaterRecommendH
        End If
      End If

      Return oResult
    End Get
  End Property

  Public ReadOnly Property TWaterReturn(sSerie As String, ch As enums.eCoolHeat) As MinMaxValue
    Get
      Dim mmWaterR As New MinMaxValue()

      ' Only the series is used to find the row here, so the first DID row of the series decides
      ' the result.
      Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(sSerie).FirstOrDefault()

      If oDID IsNot Nothing Then
        If ch = enums.eCoolHeat.Cool Then
          mmWaterR.MinValue = oDID.TWaterReturnCMin
          mmWaterR.MaxValue = oDID.TWaterReturnCMax
          mmWaterR.DefaultValue = oDID.TWaterReturnRecommendC
          mmWaterR.Value = oDID.TWaterReturnRecommendC
        Else
          mmWaterR.MinValue = oDID.TWaterReturnHMin
          mmWaterR.MaxValue = oDID.TWaterReturnHMax
          mmWaterR.DefaultValue = oDID.TWaterReturnRecommendH
          mmWaterR.Value = oDID.TWaterReturnRecommendH
        End If
      End If

      Return mmWaterR
    End Get
  End Property

  Public ReadOnly Property VWater(sSerie As String, nOPs As enums.eOperationPipes, nozzleTyp As String) As MinMaxValue
    Get
      Dim oMMRes = New MinMaxValue
      Dim s_fTyp As String = String.Empty
      Dim nO_s_OPs As enums.eOperationPipes

      If sSerie <> s_fTyp OrElse nOPs <> nO_s_OPs Then
        Dim oDID As DIDLegacy : oDID = Zalnero.GetDID(New AndCondition(New EqualCondition(DIDLegacy.Column.Serie, CStr(sSerie)),
                                                                   New EqualCondition(DIDLegacy.Column.Nozzle, CStr(nozzleTyp)))).FirstOrDefault()
        If oDID IsNot Nothing Then
          ' The column name is built from the enum member's name, e.g. C2 gives VWaterC2Min. The
          ' value goes through its text and CDbl, which parses that text using the current
          ' culture.
          oMMRes.MinValue = CDbl(oDID.GetType.GetProperty(String.Format("VWater{0}Min", nOPs.ToString)).GetValue(oDID, Nothing).ToString)
          oMMRes.MaxValue = CDbl(oDID.GetType.GetProperty(String.Format("VWater{0}Max", nOPs.ToString)).GetValue(oDID, Nothing).ToString)
          oMMRes.DefaultValue = CDbl(oDID.GetType.GetProperty(String.Format("VWaterRecommend{0}", nOPs.ToString)).GetValue(oDID, Nothing).ToString)
          oMMRes.Value = CDbl(oDID.GetType.GetProperty(String.Format("VWaterRecommend{0}", nOPs.ToString)).GetValue(oDID, Nothing).ToString)
        End If
      End If
      Return oMMRes
    End Get
  End Property

  Private nZalneroZB#, sZalneroZB$, sZalneroZBT$
  Public ReadOnly Property ZetaPerBend(sSerie As String, sCoilType As String) As Double
    Get
      If sSerie <> sZalneroZB OrElse sCoilType <> sZalneroZBT Then
        ' Reads the ZetaPerBend column of the heat exchanger row for the given series and coil
        ' type.
        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If oHEx IsNot Nothing Then
          nZalneroZB = oHEx.ZetaPerBend
        End If
      End If

      Return nZalneroZB
    End Get
  End Property

  Private nZalneroZC#, sZalneroZC$, sZalneroZCT$
  Public ReadOnly Property ZetaPerConnection(sSerie As String, sCoilType As String) As Double
    Get
      If sSerie <> sZalneroZC OrElse sCoilType <> sZalneroZCT Then
        ' Reads the ZetaPerConnection column of the same heat exchanger row.
        Dim oHEx = GetDataFromHeatExchangerTable(sSerie, sCoilType)
        If oHEx IsNot Nothing Then
          nZalneroZC = oHEx.ZetaPerConnection
        End If
      End If

      Return nZalneroZC
    End Get
  End Property


  Private Function GetDataFromAWSAeroDynamicDataTable(cOptions As AirWaterSystemsDataManager.OrderCodeOptions) As AWS_AeroDynamicDataLegacy

    Dim oWhereCondition As IWhereCondition
    ' TDE and BID are always looked up at the fixed lengths "1000" and "900", whatever LengthN
    ' holds. Other series use a like-match on the Length column built from LengthN with the
    ' placeholder on the right.
    Select Case cOptions.Serie
      Case "TDE"
        oWhereCondition = New AndCondition(
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.Serie, CStr(cOptions.Serie)),
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.Length, "1000"),
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.NozzleType, cOptions.NozzleType))
      Case "BID"
        oWhereCondition = New AndCondition(
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.Serie, CStr(cOptions.Serie)),
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.Length, "900"),
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.NozzleType, cOptions.NozzleType))
      Case Else
        oWhereCondition = New AndCondition(
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.Serie, CStr(cOptions.Serie)),
          New LikeCondition(AWS_AeroDynamicDataLegacy.Column.Length, cOptions.LengthN, LikePlaceholder.Right),
          New EqualCondition(AWS_AeroDynamicDataLegacy.Column.NozzleType, cOptions.NozzleType))
    End Select
    Dim oWSList = Zalnero.GetAWS_AeroDynamicData(oWhereCondition)

    ' Only the first matching row is used. Nothing is returned when the query matches no row.
    If oWSList.Count > 0 Then
      Return oWSList.FirstOrDefault
    End If

    Return Nothing
  End Function

  Private Function GetDataFromAKNozzlesTable(sSerie As String, sNozzleType As String, sState As String) As AK_NozzlesLegacy
    ' Matches the series, state and nozzle type. The callers here pass "DP" or "LWA" as the state.
    Dim oAKNozzlesList = Zalnero.GetLegacy_AK_Nozzles(New AndCondition(New EqualCondition(AK_NozzlesLegacy.Column.Serie, sSerie),
                                                                   New EqualCondition(AK_NozzlesLegacy.Column.State, sState),
                                                                   New EqualCondition(AK_NozzlesLegacy.Column.Type, sNozzleType)))
    If oAKNozzlesList.Count > 0 Then
      Return oAKNozzlesList.FirstOrDefault
    End If

    Return Nothing
  End Function

  Private Function GetDataFromHeatExchangerTable(sSerie As String, sCoilType As String) As HeatExchangerLegacy

    ' This is the shared source for every coil, pipe and connection getter above. The coil type is
    ' matched against the HXType column.
    Dim oHeatExchangersList = Zalnero.GetLegacy_HeatExchanger(New AndCondition(New EqualCondition(HeatExchangerLegacy.Column.Serie, sSerie),
                                                                        New EqualCondition(HeatExchangerLegacy.Column.HXType, sCoilType)))

    If oHeatExchangersList.Count > 0 Then
      Return oHeatExchangersList.FirstOrDefault
    End If

    Return Nothing
  End Function

  Private Function GetDataFromKNozzlesTable(sSerie As String, VH As String, LN As Boolean) As KNozzlesLegacy
    ' The Boolean LN is compared directly with the Long column.
    Dim oKNozzlesList = Zalnero.GetLegacy_KNozzles(New AndCondition(New EqualCondition(KNozzlesLegacy.Column.Serie, sSerie),
                                                                   New EqualCondition(KNozzlesLegacy.Column.VH, VH),
                                                                New EqualCondition(KNozzlesLegacy.Column.Long, LN)
                                                                   ))
    If oKNozzlesList.Count > 0 Then
      Return oKNozzlesList.FirstOrDefault
    End If

    Return Nothing
  End Function

  Private Function GetDataFromLNNozzlesTable(sSerie As String, sLengthN As String, CoilType As String) As LNNozzlesLegacy
    ' Used by NozzlesNominal and both spigot getters. The length is matched as text, so its format
    ' must agree with the LN column.
    Dim oLNNozzlesList = Zalnero.GetLegacy_LNNozzles(New AndCondition(New EqualCondition(LNNozzlesLegacy.Column.Serie, sSerie),
                                                                   New EqualCondition(LNNozzlesLegacy.Column.LN, sLengthN),
                                                                  New EqualCondition(LNNozzlesLegacy.Column.HXType, CoilType)))
    If oLNNozzlesList.Count > 0 Then
      Return oLNNozzlesList.FirstOrDefault
    End If

    Return Nothing
  End Function

  Private Function GetDataFromNozzlesTable(sSerie As String, sCoilType As String, sNozzleType As String, sState As String) As NozzlesLegacy
    ' All four columns must match. The state comes from AirVolumeFlow's sState through
    ' NozzleParameters.
    Dim oNozzlesList = Zalnero.GetLegacy_Nozzles(New AndCondition(New EqualCondition(NozzlesLegacy.Column.Serie, sSerie),
                                                                   New EqualCondition(NozzlesLegacy.Column.HXType, sCoilType),
                                                                   New EqualCondition(NozzlesLegacy.Column.Type, sNozzleType),
                                                                   New EqualCondition(NozzlesLegacy.Column.State, sState)))
    If oNozzlesList.Count > 0 Then
      Return oNozzlesList.FirstOrDefault
    End If

    Return Nothing
  End Function

End Module
