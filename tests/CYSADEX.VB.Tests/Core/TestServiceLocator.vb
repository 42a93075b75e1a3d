' Serves the CommonServiceLocator from a dictionary of factories keyed by type. Install points the
' data source at the test assembly's folder and makes a new, empty locator the global one, and
' Register returns the locator so registrations chain.
Imports CommonServiceLocator

Namespace Core

    ''' <summary>
    ''' The service locator the core reads its repositories from, filled by each test with the
    ''' data layer's own repositories over the shipped database.
    ''' </summary>
    Friend Class TestServiceLocator
        Inherits ServiceLocatorImplBase

        Private ReadOnly _factories As New Dictionary(Of Type, Func(Of Object))

        Public Shared Function Install() As TestServiceLocator
            CYSADEX.Data.DataAccess.DataSource.DataSourceFactory.StartUpPath =
                New IO.DirectoryInfo(IO.Path.GetDirectoryName(New Uri(GetType(TestServiceLocator).Assembly.CodeBase).LocalPath))
            Dim locator As New TestServiceLocator()
            ServiceLocator.SetLocatorProvider(Function() locator)
            Return locator
        End Function

        Public Function Register(Of T)(factory As Func(Of T)) As TestServiceLocator
            ' A second Register for the same type replaces the first factory.
            _factories(GetType(T)) = Function() factory()
            Return Me
        End Function

        Protected Overrides Function DoGetInstance(serviceType As Type, key As String) As Object
            ' The key is ignored; a type with no factory fails the dictionary lookup.
            Return _factories(serviceType)()
        End Function

        Protected Overrides Function DoGetAllInstances(serviceType As Type) As IEnumerable(Of Object)
            ' Yields at most one instance, since a type has at most one factory.
            Return _factories.Where(Function(f) f.Key Is serviceType).Select(Function(f) f.Value())
        End Function

    End Class

End Namespace
