' Defines the operating modes offered for the jet nozzle. A factory builds the list of these modes
' and translates their display names through the ITranslatingService resolved from the service
' locator.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CommonServiceLocator

Public Class JetNozzleExtOperation
    Public Class OperationType
        Public Const OpA As String = "Kühlen/Heizen"
        Public Const OpB As String = "Heizen horizontal"

        <DataMember>
        Public Property Key() As String
        <DataMember>
        Public Property Name() As String
        <DataMember>
        Public Property Value() As String

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Class OperationTypeFactory

        Public Shared Function Create() As List(Of OperationType)
            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim result = New List(Of OperationType)()

            ' Key keeps the untranslated constant, while Name is the part that gets translated and
            ' shown through ToString. The second entry's Name differs from its OpB constant.
            result.AddRange(New OperationType() {New OperationType() With {
                            .Key = OperationType.OpA,
                            .Name = OperationType.OpA,
                            .Value = "A"
                         },
                         New OperationType() With {
                            .Key = OperationType.OpB,
                            .Name = "Heizen vertikal",
                            .Value = "B"
                         }})

            ' translate !
            For Each ct In result
                ' Translation overwrites Name in place, so Key and Value stay unchanged as
                ' identifiers.
                ct.Name = translatingService.Translate(ct.Name)
            Next

            Return result
        End Function
    End Class
End Class
