Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports System.Runtime.Serialization

Namespace Model.OC.Strategy

    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public Class StaticMappedValueSearchStrategy
        Inherits SearchStrategyBase(Of String, String)
        Implements IOrdercodeSearchStrategy

        <System.Runtime.Serialization.DataMember()>
        Private ordercode As IOrderCode

#Region "Implementation of IOrderCodeSearchStrategy"

        Public Sub SetOrdercode(ByVal oc As IOrderCode) Implements IOrdercodeSearchStrategy.SetOrdercode
            ordercode = oc
        End Sub

#End Region

        ' parameters: partkey, optionkey, value1, value2, value3, value4, ...  => return value2; etc...
        ' parameters[0] gibt den PartKey
        ' parameter[1] gibt den OptionKey
        ' Der Wert der in der OC gesetzt ist, wird in den parametern ab index 2 gesucht und der Index danach wird geliefert.
        Public Overrides Function FindAll(ByVal key As String) As List(Of String)

            Dim ret As New List(Of String)()
            ' The key argument is not used. This needs at least two parameters: parameters(0)
            ' selects the part and parameters(1) the option. The option's current signature value
            ' is read as a string.
            Dim ordercodeValue As String = ordercode _
                    .GetPart(parameters(0)) _
                    .GetOption(parameters(1)) _
                    .CurrentSignature _
                    .GetValue(Of String)()


            ' The loop stops at Count - 2 so that i + 1 stays in range. Every index from 2 is
            ' tried, not only even ones. Example: {P, O, "A", "x", "B", "y"} with the value "B"
            ' gives {"y"}.
            For i As Integer = 2 To parameters.Count - 2

                If ordercodeValue = parameters(i) Then
                    ret.Add(parameters(i + 1))
                End If


            Next i


            Return ret

        End Function

    End Class

End Namespace
