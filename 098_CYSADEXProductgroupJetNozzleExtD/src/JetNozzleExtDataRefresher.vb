' Sets the allowed volume-flow range on a JetNozzleExtData from the nozzle size chosen in its
' order code, then passes the data to UpdateComputedValues, whose body is empty. Private helpers
' read signature keys from options of part "01" and join them into a variant key.
Imports CYSADEX.Core.Model.IOC


Public Class JetNozzleExtDataRefresher

    Protected Const SeriePartKey = "01"
    Protected Const SizePartKey = "02"

    Protected Const VarianteOptionKey As String = "01"
    Protected Const MaterialOptionKey As String = "02"

    Public Overridable Sub RefreshData(JetNozzleExtData As JetNozzleExtData)

        Dim orderCode As IOrderCode = JetNozzleExtData.OrderCode
        With JetNozzleExtData
            ' Reads the presentation of the first option of the part at index 1. A presentation
            ' other than the five listed sizes leaves MinValue and MaxValue unchanged. For
            ' example, "250" gives a range of 55 to 450.
            Select Case orderCode.GetPart(1).GetOption(0).CurrentPresentation
                Case "160"
                    .VolumeFlow.MinValue = 20
                    .VolumeFlow.MaxValue = 200
                Case "200"
                    .VolumeFlow.MinValue = 35
                    .VolumeFlow.MaxValue = 300
                Case "250"
                    .VolumeFlow.MinValue = 55
                    .VolumeFlow.MaxValue = 450
                Case "315"
                    .VolumeFlow.MinValue = 90
                    .VolumeFlow.MaxValue = 750
                Case "400"
                    .VolumeFlow.MinValue = 155
                    .VolumeFlow.MaxValue = 1000

            End Select
        End With

        UpdateComputedValues(JetNozzleExtData)
    End Sub

    Private Function GetClassTypeByOrderCode(ByVal orderCode As IOrderCode) As String
        Dim _option As IOrderCodeOption = orderCode.GetPart("01").GetOption("01")
        ' A missing option yields an empty string instead of a signature key.
        Return If(_option Is Nothing, String.Empty, _option.CurrentSignature.SignaturKey)
    End Function

    Private Function GetMaterialByOrderCode(ByVal orderCode As IOrderCode) As String
        Dim _option As IOrderCodeOption = orderCode.GetPart("01").GetOption("02")
        Return If(_option Is Nothing, String.Empty, _option.CurrentSignature.SignaturKey)
    End Function

    Private Function GetVarianteByOrderCode(ByVal orderCode As IOrderCode) As String
        Dim classType As String = GetClassTypeByOrderCode(orderCode)
        Dim material As String = GetMaterialByOrderCode(orderCode)
        ' Material adds a third segment only when it is non-empty and not "none". For example,
        ' class "X" with material "none" gives "TJN-X".
        If Not (String.IsNullOrEmpty(material)) AndAlso (Not material.Equals(("none"))) Then
            Return String.Format("{0}-{1}-{2}", "TJN", classType, material)
        Else
            Return String.Format("{0}-{1}", "TJN", classType)
        End If
    End Function

#Region "Calculator helper"

    Private Sub UpdateComputedValues(JetNozzleExtData As JetNozzleExtData)
    End Sub

#End Region

End Class
