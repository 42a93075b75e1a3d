' Maps each pipe operation value to cooling or heating: C2 and C4 give Cool, and H2 and H4 give
' Heat.
Imports CYSADEX.Productgroup.AirWaterSystems.[Lib].enums

Public Module EnumsManager
    Public Function GetCH(ByVal e As eOperationPipes) As eCoolHeat
        Select Case e
            Case eOperationPipes.C4, eOperationPipes.C2
                Return eCoolHeat.Cool
            Case eOperationPipes.H2, eOperationPipes.H4
                Return eCoolHeat.Heat
        End Select
    End Function
End Module
