' Returns VDI variables C, L and R for an order code; only C depends on option 01 of part 02.
Partial Public Class VDILite_Vars
    Protected Friend Shared Function VARSLite_RM_O_M(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim V As New VDI.VdiVariableData()

        Dim options_value_c As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation

        Dim c As Integer = 1
        Dim l As Integer = 1
        Dim r As Integer = 1

        ' An empty presentation sets C to 0; L and R stay 1.
        If options_value_c = "" Then
            c = 0
        End If

        V.AddVariable("C", c)
        V.AddVariable("L", l)
        V.AddVariable("R", r)

        Return V
    End Function

End Class
