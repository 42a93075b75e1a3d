''' <summary>
''' Builds result data for a diffuser combined with a filter element. It maps the face outlet to a
''' supported series and derives lookup keys from outlet, nominal size and filter variant. It fills
''' ranges and defaults from the first legacy aerodynamic record for the key and, when a filter
''' element size is given, runs pressure drop, sound, velocity and temperature calculations through
''' AirDiffusersCalculationFacade. Calculate is the entry point; afterwards it adds the filter
''' medium's pressure drop to the first acoustic entry and sets the depth from the medium's order
''' code. The steps must run in that order, since each reads what the one before wrote.
''' </summary>
Public Class HEPAFilterCalculator

  ''' <summary>
  ''' These are the part key and option key under which the medium's order code holds its nominal
  ''' size.
  ''' </summary>
  Private Const SizePartKey As String = "02"
  Private Const NominalSizeOptionKey As String = "01"

  ''' <summary>
  ''' Returns Nothing when the outlet is not listed in GetAirDiffusersSeries. Otherwise a result is
  ''' returned, holding only ranges and copied inputs when no keys or aerodynamic data exist.
  ''' </summary>
  Public Function Calculate(filterdata As HEPAFilterData, filterVariant As String, faceOutlet As faceOutletType, nominalSize As String, nominalSizeFilterElement As String, vMin As Double, vMax As Double) As HEPAFilterResultData
    Dim faceOutletString As String = String.Empty
    ' GetAirDiffusersSeries builds a new dictionary on each call, and TryGetValue runs on that
    ' fresh instance.
    If Not GetAirDiffusersSeries.TryGetValue(faceOutlet.ToString(), faceOutletString) Then
      Return Nothing
    End If
    Dim mappedOutlet As faceOutletType
    ' ADLQ becomes DLQ and DLQLF becomes DLQL. Entries mapped to "?" fail to parse, so PCD, TDF
    ' and FDF keep their own value.
    If [Enum].TryParse(faceOutletString, mappedOutlet) Then faceOutlet = mappedOutlet

    Dim result As HEPAFilterResultData = AttributeFilterAirDiffuser(filterdata, filterVariant, faceOutlet, nominalSize, nominalSizeFilterElement, vMin, vMax)

    If filterdata.FilterMedium IsNot Nothing Then
      Dim mediumOrderCode = filterdata.FilterMedium

      ' A count above 2 means at least one full three-angle group. Index 0 is supply air at 0
      ' degrees when supply data exists, else exhaust air at 0 degrees, and only that entry gets
      ' the medium's drop.
      If result.AcousticResults IsNot Nothing AndAlso result.AcousticResults.Count > 2 Then
        Dim mediaData = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.UI.IDataService)().GetDataByOrderCode(Of FilterMediaData)(New Core.ProductData.OrderCodeWrapper(mediumOrderCode), mediumOrderCode.Serie)
        ' The medium is evaluated at the diffuser's air volume flow before its polynomial pressure
        ' drop is computed.
        mediaData.AirVolumeflow = filterdata.AirVolumeflow.Value
        Dim MediaCalculator As New FilterMediaCalculator()

        Dim addtionalAirPressureDrop = MediaCalculator.CalculateDP(mediaData.PolynomTyp, mediaData)
        result.AcousticResults(0).Dp += addtionalAirPressureDrop
      End If
      ' Depth comes from the medium order code even when no acoustic results exist; a NaN depth is
      ' turned into text by CStr.
      result.FilterDepth = CStr(GetFilterDepthByOrderCode(mediumOrderCode))
    End If
    Return result
  End Function

  ''' <summary>
  ''' Reads a size signature such as "610x610x150" and returns its third part, 150. A missing part,
  ''' option, signature or key gives NaN; a key with fewer than three parts throws
  ''' InvalidCastException.
  ''' </summary>
  Private Function GetFilterDepthByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As Double
    Dim sizePart As Core.Model.IOC.IOrderCodePart = orderCode.GetPart(SizePartKey)

    If sizePart Is Nothing Then
      Return Double.NaN
    End If
    Dim nominalSizeOption As Core.Model.IOC.IOrderCodeOption = sizePart.GetOption(NominalSizeOptionKey)
    If (nominalSizeOption Is Nothing OrElse nominalSizeOption.CurrentSignature Is Nothing) Then
      Return Double.NaN
    End If
    Dim nominalSize As String = nominalSizeOption.CurrentSignature.SignaturKey
    If nominalSize Is Nothing Then
      Return Double.NaN
    End If
    Dim result As String() = nominalSize.Split("x")
    If result.Count >= 3 Then
      Return Convert.ToDouble(result(2))
    End If
    Throw New InvalidCastException
  End Function

  Private Shared Function GetAirDiffusersSeries() As Dictionary(Of String, String)

    Dim result = New Dictionary(Of String, String)
    result.Add("FD", "FD")
    result.Add("DLQL", "DLQL")
    result.Add("VDW", "VDW")
    result.Add("ADLQ", "DLQ")
    result.Add("DLQ", "DLQ")
    result.Add("DLQLF", "DLQL")
    result.Add("PCD", "?")
    result.Add("TDF", "?")
    result.Add("FDF", "?")
    result.Add("AIRNAMIC", "AIRNAMIC")
    Return result
  End Function

  ''' <summary>
  ''' Both keys start empty and stay empty when the outlet or size has no match; the caller treats
  ''' an empty ltKey as no calculation. Size 680 reuses the 625 data. Example: VDW with "680x24" and
  ''' variant "TC" gives ltKey "VDW-625x24-" and dpKey "VDW-625x24-Z-V-", while DLQ with "500" gives
  ''' "DLQ-500-" and "DLQ-500-A-".
  ''' </summary>
  Private Shared Sub GenerateAirDiffusersKeys(ByRef ltKey As String, ByRef dpKey As String, filterVariant As String, faceOutlet As faceOutletType, nominalSize As String)
    Dim strKey As String = String.Empty
    ltKey = String.Empty
    dpKey = String.Empty
    Select Case faceOutlet
      Case faceOutletType.FD
        Select Case nominalSize
          Case "400", "500", "600", "625"
            strKey = String.Format("{0}-{1}-", faceOutletType.FD.ToString, nominalSize)
          Case "680"
            strKey = String.Format("{0}-625-", faceOutletType.FD.ToString)
        End Select

      Case faceOutletType.VDW
        Select Case nominalSize
          Case "400x16", "500x24", "600x24", "625x24"
            strKey = String.Format("{0}-{1}-", faceOutletType.VDW.ToString, nominalSize)
          Case "625x48"
            strKey = String.Format("{0}-600x48-", faceOutletType.VDW.ToString)
          Case "680x24"
            strKey = String.Format("{0}-625x24-", faceOutletType.VDW.ToString)
          Case "680x54"
            strKey = String.Format("{0}-625x54-", faceOutletType.VDW.ToString)
        End Select

      Case faceOutletType.DLQ
        Select Case nominalSize
          Case "400", "500", "600", "625"
            strKey = String.Format("{0}-{1}-", faceOutletType.DLQ.ToString, nominalSize)
          Case "680"
            strKey = String.Format("{0}-625-", faceOutletType.DLQ.ToString)
        End Select

      Case faceOutletType.DLQL
        strKey = String.Empty

      Case faceOutletType.FDF
        ' FDF uses the same key for every nominal size.
        strKey = String.Format("FDE-")
      Case faceOutletType.TDF
        Select Case nominalSize
          Case "400", "500", "600", "625"
            strKey = String.Format("{0}-{1}-", faceOutletType.TDF.ToString(), nominalSize)
          Case "680"
            strKey = String.Format("{0}-625-", faceOutletType.TDF.ToString())
        End Select

      Case faceOutletType.AIRNAMIC
        Select Case nominalSize
          Case "600", "625"
            strKey = String.Format("AIRNAMIC-{0}-Q-", nominalSize)
          Case Else
            ' AIRNAMIC with any size other than 600 or 625 throws instead of returning empty keys.
            Throw New NotImplementedException("No valid size")
        End Select

      Case Else
        strKey = String.Empty
    End Select

    If String.IsNullOrEmpty(strKey) Then Return

    ltKey = strKey
    Select Case faceOutlet
      Case faceOutletType.DLQ
        ' DLQ pressure drop keys take the "A-" segment, and all other outlets take "Z-".
        dpKey = strKey + "A-"
      Case Else
        dpKey = strKey + "Z-"
    End Select

    ' DLQ and AIRNAMIC keys get no variant suffix. For the rest, "TC" adds "V-" and any other
    ' variant, including Nothing, adds "H-"; for example, FDF with "TC" gives "FDE-Z-V-".
    If Not strKey.Contains("DLQ") AndAlso Not strKey.StartsWith("AIRNAMIC") Then
      Select Case filterVariant
        Case "TC"
          dpKey = dpKey + "V-"
        Case Else
          dpKey = dpKey + "H-"
      End Select
    End If
  End Sub

  Private Shared Function AttributeFilterAirDiffuser(filterdata As HEPAFilterData, filterVariant As String, faceOutlet As faceOutletType, nominalSize As String, nominalFilterSize As String, vMin As Double, vMax As Double) As HEPAFilterResultData
    'Ermitteln der Attributierungswerte aufgrund der ausgewählten Eigenschaften und rückgabe eines entsprechenden typisierten Objekts
    Dim ltKey As String = String.Empty
    Dim dpKey As String = String.Empty
    Dim data As New HEPAFilterResultData

    GenerateAirDiffusersKeys(ltKey, dpKey, filterVariant, faceOutlet, nominalSize)
    ' The product group is derived from the outlet name and is used only to choose the limit rule
    ' in VolumeFlowMinMaxValue.
    Dim diffuserType As Tools.Interchange.OrderCode.eProductGroupType = Tools.OrderCode.OrdercodeHelper.DiffuserType(faceOutlet.ToString)
    ' FirstOrDefault gives Nothing when no record matches the key, and the next branch handles
    ' that case.
    Dim aeroDynamicData As CYSADEX.Data.Models.AeroDynamicDataLegacy = Tools.Zalnero.GetLegacy_AeroDynamicData(ltKey).FirstOrDefault

    ' Without keys or data, nothing is calculated. The flow is clamped and the distances copied.
    ' Example: vMin 100, vMax 800 and input 950 give 800; a NaN input stays NaN through Math.Max
    ' and Math.Min. nominalFilterSize, when given, needs three "x" parts here.
    If String.IsNullOrEmpty(ltKey) OrElse IsNothing(aeroDynamicData) Then
      With data
        .Volumeflow.Value = filterdata.AirVolumeflow.Value
        .Volumeflow.MaxValue = vMax
        .Volumeflow.MinValue = vMin
        .Volumeflow.Value = Math.Min(Math.Max(.Volumeflow.MinValue, .Volumeflow.Value), .Volumeflow.MaxValue)
        .DistanceA = filterdata.DistanceA
        .DistanceB = filterdata.DistanceB
        .DistanceH1 = filterdata.DistanceH1
        .DistanceX = filterdata.DistanceX
        .SingleRowArrangement = filterdata.SingleRowArrangement
        If nominalFilterSize IsNot Nothing Then
          .FilterDepth = nominalFilterSize.Split("x")(2)
          .FilterHeight = CInt(nominalFilterSize.Split("x")(1))
          .FilterWidth = CInt(nominalFilterSize.Split("x")(0))
        End If
      End With
      Return data
    End If

    With data
      'Volumeflow
      With .Volumeflow
        ' The facade call writes both limits, and the next two lines then replace them with vMax
        ' and the record's V_MIN.
        AirDiffusersCalculationFacade.VolumeFlowMinMaxValue(ltKey, dpKey, diffuserType, .MinValue, .MaxValue)
        .MaxValue = vMax
        .MinValue = aeroDynamicData.V_MIN.Value
        ' A NaN input takes V_Best, an input of 0 takes the input's own MinValue, and any other
        ' number is copied as given.
        If Double.IsNaN(filterdata.AirVolumeflow.Value) Then
          .Value = aeroDynamicData.V_Best.Value
        End If
        ' The default is A_EFF times VP_MIN; for example, 0.02 and 2.5 give 0.05.
        .DefaultValue = aeroDynamicData.A_EFF.Value * aeroDynamicData.VP_MIN.Value
        If filterdata.AirVolumeflow.Value = 0 Then
          .Value = filterdata.AirVolumeflow.MinValue
        ElseIf Not Double.IsNaN(filterdata.AirVolumeflow.Value) Then
          .Value = filterdata.AirVolumeflow.Value
        End If
      End With

      'DistanceA
      With .DistanceA
        ' Each distance takes the input when it holds a number, else the record's best value, with
        ' limits from the record; DistanceA and DistanceX have no upper bound.
        If Double.IsNaN(filterdata.DistanceA.Value) Then
          .Value = aeroDynamicData.VH1_BEST_A.Value
        Else
          .Value = filterdata.DistanceA.Value
        End If
        .DefaultValue = aeroDynamicData.VH1_BEST_A.Value
        .MinValue = aeroDynamicData.VH1_MIN_A.Value
        .MaxValue = Double.MaxValue
      End With

      'DistanceH1
      With .DistanceH1
        If Double.IsNaN(filterdata.DistanceH1.Value) Then
          .Value = aeroDynamicData.VH1_BEST_H1.Value
        Else
          .Value = filterdata.DistanceH1.Value
        End If

        .DefaultValue = aeroDynamicData.VH1_BEST_H1.Value
        .MinValue = aeroDynamicData.VH1_MIN_H1.Value
        .MaxValue = aeroDynamicData.VH1_MAX_H1.Value
      End With

      'DistanceX
      With .DistanceX
        If Double.IsNaN(filterdata.DistanceX.Value) Then
          .Value = aeroDynamicData.X_BEST.Value
        Else
          .Value = filterdata.DistanceX.Value
        End If
        .DefaultValue = aeroDynamicData.X_BEST.Value
        .MinValue = aeroDynamicData.X_MIN.Value
        .MaxValue = Double.MaxValue
      End With

      .SingleRowArrangement = filterdata.SingleRowArrangement
      'DistanceB
      Dim bestB As Double = aeroDynamicData.VH1_BEST_B.Value
      ' A best B of -1 marks data without a B distance. Single-row arrangement is then forced, and
      ' a missing B input falls back to VH1_MAX_A.
      If bestB = -1 Then
        .SingleRowArrangement = True ' DLQ mit DistanceB wird es nie geben
      End If
      With .DistanceB
        If Double.IsNaN(filterdata.DistanceB.Value) Then
          .Value = If(bestB <> -1, bestB, aeroDynamicData.VH1_MAX_A.Value)
        Else
          .Value = filterdata.DistanceB.Value
        End If
      End With

      'delta TSA
      With .TemperatureDifferenceSupplyAir
        If Double.IsNaN(filterdata.TemperatureDifferenceSupplyAir.Value) Then
          ' When the input is NaN, the supply air temperature difference defaults to -8, within a
          ' range of -12 to 4.
          .Value = -8.0
        Else
          .Value = filterdata.TemperatureDifferenceSupplyAir.Value
        End If

        .DefaultValue = -8.0
        .MinValue = -12.0
        .MaxValue = 4.0
      End With

      ' Without a filter element size, only attributes are returned; the acoustic, velocity and
      ' temperature results keep whatever a new HEPAFilterResultData holds.
      If nominalFilterSize Is Nothing Then Return data

      With data
        ' Example: "610x610x150" sets depth to the text "150", height to 610 and width to 610.
        ' Calculate may later replace the depth from the medium order code.
        .FilterDepth = nominalFilterSize.Split("x"c)(2)
        .FilterHeight = CInt(nominalFilterSize.Split("x"c)(1))
        .FilterWidth = CInt(nominalFilterSize.Split("x"c)(0))
      End With

      CalculateFilterAirDiffuser(ltKey, dpKey, nominalFilterSize, data)
    End With

    Return data 'ergebnis mit oberen seitenqualitäts-Parametern
  End Function

  ''' <summary>
  ''' Runs only when a key exists. Each facade call gets the clamped and scaled flow, with ceiling
  ''' effect off and supply air.
  ''' </summary>
  Private Shared Sub CalculateFilterAirDiffuser(ltKey As String, dpKey As String, nominalSizeFilterElement As String, ByRef resultData As HEPAFilterResultData)
    'Berechenen den Filter komplett wenn Attributierungswerte und Unterprodukt existiert.
    If String.IsNullOrEmpty(ltKey) Then Return

    Dim modLs As Double = 1.0
    'bei 625x78 
    If ltKey.Contains("LQ-625") AndAlso ({"610x610x78/91", "610x610x150"}).Contains(nominalSizeFilterElement) Then
      modLs = 0.85
    End If

    ' Example: minimum 200, maximum 600 and value 700 give 600, which is also written back to the
    ' result.
    resultData.Volumeflow.Value = Math.Min(Math.Max(resultData.Volumeflow.MinValue, resultData.Volumeflow.Value), resultData.Volumeflow.MaxValue)
    ' Example: a clamped 600 with modLs 0.85 gives Ls 510.
    Dim Ls As Double = resultData.Volumeflow.Value * modLs

    With resultData
      .AcousticResults = AirDiffusersCalculationFacade.CalculateDP(dpKey, ltKey, Ls, modLs)
      .VelocityAtH1 = AirDiffusersCalculationFacade.CalculateVH1(ltKey, Ls, .DistanceA.Value, .DistanceB.Value, .DistanceH1.Value, .SingleRowArrangement, False, Tools.Zalnero.eAirDirection.SupplyAir)
      .TemperatureDifferencetH1 = AirDiffusersCalculationFacade.CalculateDTH1(ltKey, .DistanceA.Value, .DistanceB.Value, .DistanceH1.Value, .TemperatureDifferenceSupplyAir.Value, False, .SingleRowArrangement, Tools.Zalnero.eAirDirection.SupplyAir)
      .VelocityAtL = AirDiffusersCalculationFacade.CalculateVL(ltKey, Ls, .DistanceA.Value, .DistanceB.Value, .DistanceX.Value, .DistanceH1.Value, False, .SingleRowArrangement, Tools.Zalnero.eAirDirection.SupplyAir)
      .TemperatureDifferencetL = AirDiffusersCalculationFacade.CalculateDTL(ltKey, .DistanceX.Value, .DistanceH1.Value, .TemperatureDifferenceSupplyAir.Value, False, Tools.Zalnero.eAirDirection.SupplyAir)
    End With
  End Sub

End Class
