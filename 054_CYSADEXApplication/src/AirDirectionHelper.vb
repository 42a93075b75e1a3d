' Classifies a product's air as supply, extract or undefined by working through a fixed chain of
' lookups. GetAirDirection first switches on the order code's product type. Some types answer
' directly, some defer to the product's current strategy name, and all others fall through to the
' order code series. For each series, the lookup returns a fixed answer, defers to the strategy
' name, or reads one order code option through HasOptionCurrentValue. The class holds no state and
' cannot be instantiated, so every call goes through its shared methods.
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
''' <summary>
''' Helper class for determining air direction of products.
''' </summary>
Public NotInheritable Class AirDirectionHelper

  ''' <summary>
  ''' Private constructor to avoid use of cstor by external
  ''' </summary>
  Private Sub New()
  End Sub

  ''' <summary>
  ''' Gets the air direction of an product
  ''' </summary>
  ''' <param name="product">The product.</param>
  ''' <returns>The air direction.</returns>
  Friend Shared Function GetAirDirection(product As IProduct) As Service.v1.AirType

    ' Only the product types listed here are handled directly; any other type, including an
    ' unlisted spelling, goes on to the series lookup in the Case Else branch.
    Select Case product.Ordercode.ProductType
      Case "AirDiffuserSlot", "Slotdiffuser"
        Return GetAirDirectionByStrategy(product)
      Case "Grilles", "AirDiffuserGrill"
        Return GetAirDirectionByStrategy(product)
      Case "Nozzles"
        Return Service.v1.AirType.supply
      Case "DisplacementFlowDiffuser"
        Return Service.v1.AirType.supply
      Case "IndustryDiffuser"
        Return Service.v1.AirType.supply
      Case Else
        Return GetAirDirectionByOrdercode(product)
    End Select

  End Function

  ''' <summary>
  ''' Gets the air direction of an product backended by the strategy
  ''' </summary>
  ''' <param name="product">The product.</param>
  ''' <returns>The air direction.</returns>
  Private Shared Function GetAirDirectionByStrategy(product As IProduct) As Service.v1.AirType
    ' A null or blank strategy name gives undefined. Otherwise the match is a case-insensitive
    ' substring test, and supply is tested first, so a name such as "SupplyExtract" yields supply.
    If String.IsNullOrWhiteSpace(product.CurrentStrategyName) Then
      Return Service.v1.AirType.undefined
    ElseIf product.CurrentStrategyName.ToLowerInvariant().Contains("supply") Then
      Return Service.v1.AirType.supply
    ElseIf product.CurrentStrategyName.ToLowerInvariant().Contains("extract") Then
      Return Service.v1.AirType.extract
    Else
      Return Service.v1.AirType.undefined
    End If
  End Function

  ''' <summary>
  ''' Gets the air direction of an product backended by the ordercode
  ''' </summary>
  ''' <param name="product">The product.</param>
  ''' <returns>The air direction.</returns>
  Private Shared Function GetAirDirectionByOrdercode(product As IProduct) As Service.v1.AirType

    ' The series string picks which part and option of the order code decide the direction. "Z"
    ' maps to supply and "A" maps to extract; any other value, or an option that cannot be read,
    ' gives undefined.
    Select Case product.Ordercode.Serie
      Case "AIRNAMIC-2014", "FD-2014", "TDF-2014", "TDV-2014", "VDW-2014", "XARTO-2014"
        Dim opRefAirstream = New OrderCodeOptionReference("01", "02")
        If HasOptionCurrentValue(product.Ordercode, opRefAirstream, "Z") Then
          Return Service.v1.AirType.supply
        ElseIf HasOptionCurrentValue(product.Ordercode, opRefAirstream, "A") Then
          Return Service.v1.AirType.extract
        Else
          Return Service.v1.AirType.undefined
        End If
      Case "SQUAIRLIGHT-2014"
        Dim opRefAirstream = New OrderCodeOptionReference("01", "01")
        If HasOptionCurrentValue(product.Ordercode, opRefAirstream, "Z") Then
          Return Service.v1.AirType.supply
        ElseIf HasOptionCurrentValue(product.Ordercode, opRefAirstream, "A") Then
          Return Service.v1.AirType.extract
        Else
          Return Service.v1.AirType.undefined
        End If
      Case "TID-2014"
        Dim opRefAirstream As New OrderCodeOptionReference("01", "02")
        Dim opRefAirstream2 As New OrderCodeOptionReference("01", "01")
        ' This series reads two options of part "01". Supply wins if either option is "Z", even
        ' when the other one is "A".
        If HasOptionCurrentValue(product.Ordercode, opRefAirstream, "Z") OrElse HasOptionCurrentValue(product.Ordercode, opRefAirstream2, "Z") Then
          Return Service.v1.AirType.supply
        ElseIf HasOptionCurrentValue(product.Ordercode, opRefAirstream, "A") OrElse HasOptionCurrentValue(product.Ordercode, opRefAirstream2, "A") Then
          Return Service.v1.AirType.extract
        Else
          Return Service.v1.AirType.undefined
        End If
      Case "WD-2014"
        Dim opRefAirstream As New OrderCodeOptionReference("01", "03")
        ' The whole value is compared for equality, so here only "ZL" or "AL" match, and a plain
        ' "Z" gives undefined.
        If HasOptionCurrentValue(product.Ordercode, opRefAirstream, "ZL") Then
          Return Service.v1.AirType.supply
        ElseIf HasOptionCurrentValue(product.Ordercode, opRefAirstream, "AL") Then
          Return Service.v1.AirType.extract
        Else
          Return Service.v1.AirType.undefined
        End If
      Case "DCS-2014", "RFD-2014", "VD-2014", "VDL-2014"
        Return Service.v1.AirType.supply
      ' These series carry no usable option, so the direction comes from the strategy name.
      Case "ADLR-2014", "ADLQ-2014", "DLQ-2014", "DLQL-2014", "DLQ-AK-2014", "DD-2014"
        Return GetAirDirectionByStrategy(product)
      Case "VDR-2014"
        Return Service.v1.AirType.supply
      Case "Z-LVS-2014"
        Return Service.v1.AirType.supply
      Case "LVS-2014"
        Return Service.v1.AirType.extract
      ' An unknown series yields undefined rather than raising an error.
      Case Else
        Return Service.v1.AirType.undefined
    End Select

  End Function

  ''' <summary>
  ''' Returns true only when the part exists, the option exists, both have an AccessState of Normal
  ''' or Visible, and the option's current signature equals signatureValue. A hidden or missing part
  ''' or option therefore never matches, whatever value it holds.
  ''' </summary>
  Friend Shared Function HasOptionCurrentValue(ordercode As IOrderCode, reference As OrderCodeOptionReference, signatureValue As String) As Boolean
    ' Suche nach der ip
    Dim orderCodePart As IOrderCodePart = ordercode.GetPart(reference.PartKey)
    ' Sicherstellen dass die IP sichtbar ist und einen value besitzt
    If orderCodePart Is Nothing OrElse (orderCodePart.AccessState <> AccessState.Normal AndAlso orderCodePart.AccessState <> AccessState.Visible) Then
      Return False
    End If

    Dim [option] As IOrderCodeOption = orderCodePart.GetOption(reference.OptionKey)

    ' The option is checked in the same way as its part, so an option that is not accessible
    ' counts as not set.
    If [option] Is Nothing OrElse ([option].AccessState <> AccessState.Normal AndAlso [option].AccessState <> AccessState.Visible) Then
      Return False
    End If

    ' Vergleichen
    Return CStr([option].CurrentSignature.GetValue(Of String)()) = signatureValue
  End Function
End Class
