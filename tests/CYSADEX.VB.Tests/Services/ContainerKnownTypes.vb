Namespace Services

    ''' <summary>
    ''' The known types that the program's container hands the data contract serializer for the
    ''' copies of data objects: the data contracts of the program's assemblies and the object's
    ''' own type.
    ''' </summary>
    Friend Module ContainerKnownTypes

        Public Sub Install()
            CYSADEX.Core.Extensions.CloneExtensions.KnownTypesNeeded =
                Function(o) AppDomain.CurrentDomain.GetAssemblies().Where(Function(a) a.GetName().Name.StartsWith("CYSADEX") OrElse a.GetName().Name.StartsWith("Tools")).
                    SelectMany(Function(a) a.GetTypes()).
                    Where(Function(t) t.IsClass AndAlso Not t.IsAbstract AndAlso Not t.IsGenericTypeDefinition AndAlso t.IsDefined(GetType(Runtime.Serialization.DataContractAttribute), False)).
                    Union({o.GetType()}).ToArray()
        End Sub

    End Module

End Namespace
