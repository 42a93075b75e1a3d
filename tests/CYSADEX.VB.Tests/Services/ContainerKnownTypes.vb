Namespace Services

    ''' <summary>
    ''' The known types hook for the copies of data objects, set as the program's container sets it.
    ''' </summary>
    Friend Module ContainerKnownTypes

        Public Sub Install()
            CYSADEX.Core.Unity.Container.SerializationTypesFabric.Init()
            CYSADEX.Core.Extensions.CloneExtensions.KnownTypesNeeded = AddressOf CYSADEX.Core.Unity.Container.SerializationTypesFabric.GetKnownTypes
        End Sub

    End Module

End Namespace
