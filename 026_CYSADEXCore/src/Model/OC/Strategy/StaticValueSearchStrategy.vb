' Ignores the key and returns the parameters list itself, so callers get the live list filled by
' AddParam.
Namespace Model.OC.Strategy
    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public Class StaticValueSearchStrategy
        Inherits SearchStrategyBase(Of String, String)

        Public Overrides Function FindAll(ByVal key As String) As List(Of String)
            Return parameters
        End Function

    End Class

End Namespace
