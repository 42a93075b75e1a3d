' Builds air-diffuser calculators for the HCF, PASS, RA and WD series from aerodynamic rows.
' BuildCalculator delegates to CreateDefaultCalculator, which queries rows through ADDExtLoadData,
' parses the first row into an AirDiffuserCalculator and sets its connection diameter from
' GetSpigotDiameter. ADDExtLoadData and GetSpigotDiameter also hold HKS and SB branches, which
' CanBuild here rejects but which HKSCalculatorBuilder reuses for HKS. GetSize supplies the
' nominal size that the RA branch of GetSpigotDiameter reads, and ADD_ProcondifLoadData builds the
' matching query for PCD orders.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports Tools

Namespace Calculators
    Public Class AirDiffuserExtCalculatorBuilder
        Inherits CalculatorBuilder

        ''' <summary>
        ''' Table names are kept as protected constants for derived builders; neither is read inside
        ''' this class.
        ''' </summary>
        Protected Const AeroDynamicTableName As String = "ADDExt_AeroDynamicData"
        Protected Const ProcondifTableName As String = "ADD_Procondif"

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Only these four series are accepted; the resolver hands an order code to this builder
        ''' only when this returns True.
        ''' </summary>
        Public Overrides Function CanBuild(ByVal orderCode As IOrderCode) As Boolean
            Select Case orderCode.Serie
                Case "HCF", "PASS", "RA", "WD"
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Overrides Function BuildCalculator(ByVal orderCode As IOrderCode) As Calculator
            Return CreateDefaultCalculator(orderCode)
        End Function

        ''' <summary>
        ''' Returns Nothing when no aerodynamic row matches the order code, so BuildCalculator can
        ''' yield Nothing. When several rows match, only the first is used, with the series type
        ''' fixed to Punkt.
        ''' </summary>
        Private Function CreateDefaultCalculator(ByVal orderCode As IOrderCode)
            Dim aeroDynamicData = ADDExtLoadData(orderCode).FirstOrDefault
            If aeroDynamicData Is Nothing Then Return Nothing
            Dim result = AirDiffuserCalculator.Parse(aeroDynamicData)
            result.Serientyp = AirDiffuserCalculator.Serientypen.Punkt
            result.AnschlussDurchmesser = GetSpigotDiameter(orderCode)
            Return result
        End Function

        ''' <summary>
        ''' Builds a filter on the Parameter1 column, with one text pattern per series taken from
        ''' parts of the order code, and passes it to Zalnero. Each AndCondition wraps a single
        ''' EqualCondition. Series without a branch leave the condition as Nothing.
        ''' </summary>
        Protected Overridable Function ADDExtLoadData(orderCode As IOrderCode) As IEnumerable(Of ADDExt_AeroDynamicDataLegacy)
            Dim condition As IWhereCondition = Nothing
            Select Case orderCode.Serie
                Case "WD"
                    ' WD uses the text after the first 'x' in part 1, so 300x500 gives 'WAVEDRALL
                    ' 500'. A presentation without 'x' makes the index 1 lookup throw
                    ' IndexOutOfRangeException.
                    condition = New AndCondition(
                        New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, _
                                       String.Format("WAVEDRALL {0}", orderCode.GetPart(1).CurrentPresentation.Split("x"c)(1))))
                Case "HCF"
                    ' HCF joins option 0 of part 0 and part 3 with a hyphen, so A and 2 give
                    ' 'CENTERFLOW A-2'.
                    condition = New AndCondition(
                        New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, _
                                       String.Format("CENTERFLOW {0}-{1}", orderCode.GetPart(0).GetOption(0).CurrentPresentation, orderCode.GetPart(3).CurrentPresentation)))
                Case "HKS"
                    ' HKS keys on whether option 1 of part 0 reads 'WK' before its first hyphen.
                    ' If it does, the raw option 0 text goes into the key; otherwise option 0 is
                    ' read as a number.
                    If (orderCode.GetPart(0).GetOption(1).CurrentPresentation.Split("-"c).FirstOrDefault = "WK") Then
                        condition = New AndCondition(
                        New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, _
                                           String.Format("KS-{0}-WK",
                                                          orderCode.GetPart(0).GetOption(0).CurrentPresentation)))
                    Else
                        Dim kaerper As Double
                        ' The whole option text is tried as a number first, then only the part
                        ' before the first hyphen, so '600-S' yields 600. If both attempts fail
                        ' the value stays 0 and the key starts with 'KS-0-St'.
                        If Not Double.TryParse(orderCode.GetPart(0).GetOption(0).CurrentPresentation, kaerper) Then
                            Double.TryParse(orderCode.GetPart(0).GetOption(0).CurrentPresentation.Split("-"c)(0), kaerper)
                        End If
                        condition = New AndCondition(
                        New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, _
                                           String.Format("KS-{0}-St{1}",
                                                         kaerper, orderCode.GetPart(3).GetOption(0).CurrentPresentation)))
                    End If
                Case "RA"
                    ' RA takes the text before the first 'x' in part 1 plus part 3, so 180x149 and
                    ' 2 give 'RA 180 St. 2'.
                    condition = New AndCondition(
                        New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, _
                                       String.Format("RA {0} St. {1}",
                                                      orderCode.GetPart(1).CurrentPresentation.Split("x"c)(0),
                                                      orderCode.GetPart(3).CurrentPresentation)))
                Case "SB"
                    ' SB uses the text before the first hyphen of part 0 option 0 and only the
                    ' first character of part 3. An empty part 3 makes Substring throw.
                    condition = New AndCondition(
                        New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1,
                                           String.Format("{0}-St{1}",
                                                         orderCode.GetPart(0).GetOption(0).CurrentPresentation.Split("-"c)(0),
                                                         orderCode.GetPart(3).CurrentPresentation.Substring(0, 1))))
                Case "PASS"
                    condition = New AndCondition(
                        New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.Parameter1, _
                                                         String.Format("PASS {0}", orderCode.GetPart(0).GetOption(0).CurrentPresentation)))

            End Select
            Return Zalnero.GetLegacy_ADDExt_AeroDynamicData(condition)
        End Function

        ''' <summary>
        ''' Follows the same pattern as ADDExtLoadData but filters the Text column. Only PCD orders
        ''' whose part 0 option 0 is Q or R get a condition; every other order passes Nothing.
        ''' </summary>
        Protected Overridable Function ADD_ProcondifLoadData(orderCode As IOrderCode) As IEnumerable(Of ADD_ProcondifLegacy)
            Dim condition As IWhereCondition = Nothing
            Select Case orderCode.Serie
                Case "PCD"
                    If orderCode.GetPart(0).GetOption(0).CurrentPresentation = "Q" Then
                        condition = New AndCondition(
                            New EqualCondition(ADD_ProcondifLegacy.Column.Text, _
                                    String.Format("PCDQ AKH04 ZL MO / {0}", orderCode.GetPart(1).GetOption(0).CurrentPresentation)))
                    ElseIf orderCode.GetPart(0).GetOption(0).CurrentPresentation = "R" Then
                        condition = New AndCondition(
                            New EqualCondition(ADD_ProcondifLegacy.Column.Text, _
                                    String.Format("PCDR / {0}", orderCode.GetPart(1).GetOption(0).CurrentPresentation)))
                    End If
            End Select
            Return Zalnero.GetLegacy_ADD_Procondif(condition)
        End Function


        ''' <summary>
        ''' The HKS branch divides the option value by 1000, matching the scale of the fixed RA
        ''' values, where 125 gives 0.125. The other branches return constants, except SB, which
        ''' returns its parsed value unscaled.
        ''' </summary>
        Protected Function GetSpigotDiameter(orderCode As IOrderCode) As Double

            ' This is computed for every series but read only in the RA branch.
            Dim size As String = GetSize(orderCode)
            Select Case orderCode.Serie
                Case "HKS"
                    Return Double.Parse(orderCode.GetPart(1).GetOption(2).CurrentPresentation) / 1000
                Case "HCF"
                    Return 0.25
                Case "RA"
                    ' Option 1 of part 0 selects the RA connection variant. '0' maps the nominal
                    ' size directly, so 180 gives 0.18, while ZR, ZKQI and ZKR1 map it to a
                    ' smaller diameter.
                    Select Case orderCode.GetPart(0).GetOption(1).CurrentPresentation
                        Case "0"
                            Select Case size
                                Case "125"
                                    Return 0.125
                                Case "180"
                                    Return 0.18
                                Case "250"
                                    Return 0.25
                            End Select
                        Case "ZR", "ZKQI"
                            ' Here the full part 1 option 0 text is matched rather than the size
                            ' from GetSize. A plain 180 therefore has no entry and ends in NaN,
                            ' while 180x149 gives 0.149.
                            Select Case orderCode.GetPart(1).GetOption(0).CurrentPresentation
                                Case "125", "125x99"
                                    Return 0.099
                                Case "180x149"
                                    Return 0.149
                                Case "180x159"
                                    Return 0.159
                                Case "250", "250x199"
                                    Return 0.199
                            End Select
                        Case "ZKR1"
                            Select Case size
                                Case "125"
                                    Return 0.099
                                Case "180"
                                    Return 0.159
                                Case "250"
                                    Return 0.199
                            End Select
                    End Select
                Case "SB"
                    ' An empty option 03 of part 02 gives 1.
                    If String.IsNullOrEmpty(orderCode.GetPart("02").GetOption("03").CurrentPresentation) Then
                        Return 1
                    Else
                        Return Double.Parse(orderCode.GetPart("02").GetOption("03").CurrentPresentation)
                    End If
                Case Else
                    ' WD and any other unlisted series return 0.25 when the number after the first
                    ' 'x' of part 1 option 0 is 500, and 0.2 otherwise. For example, 300x500 gives
                    ' 0.25 and 300x400 gives 0.2.
                    Return If(Double.Parse(orderCode.GetPart(1).GetOption(0).CurrentPresentation.Split("x"c)(1)) = 500, _
                              0.25, _
                              0.2)
            End Select
            ' This is reached only by RA combinations that match none of the listed cases.
            Return Double.NaN
        End Function

        ''' <summary>
        ''' Returns the figure after the 'x' in part 1 for WD, the figure before it for RA, a fixed
        ''' 500 for HCF, and an empty string for any other series.
        ''' </summary>
        Public Function GetSize(orderCode As IOrderCode) As String
            Dim r As String = Nothing
            Select Case orderCode.Serie
                Case "WD"
                    r = orderCode.GetPart(1).CurrentPresentation.Split("x"c)(1)
                Case "HCF"
                    r = "500"
                Case "RA"
                    r = orderCode.GetPart(1).CurrentPresentation.Split("x"c)(0)
                Case Else
                    r = String.Empty
            End Select
            Return r
        End Function
    End Class
End Namespace
