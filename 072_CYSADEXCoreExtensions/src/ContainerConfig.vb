' Lets a Unity configuration section hold a "container" element that has only a name attribute.
' When Unity applies the section, the element loads the container configuration with that name
' into the container being configured.
Imports System.Configuration
Imports Microsoft.Practices.Unity.Configuration
Imports Unity

Public Class UnitySubContainer
    Inherits ContainerConfiguringElement

    Private propertyCollection As ConfigurationPropertyCollection

    Public Sub New()
        ' The collection is built per instance and returned from Properties, so "name" is the only
        ' attribute this element declares.
        propertyCollection = New ConfigurationPropertyCollection()
        propertyCollection.Add(
            New ConfigurationProperty("name",
            GetType(String)))
    End Sub

    Protected Overrides ReadOnly Property Properties As ConfigurationPropertyCollection
        Get
            Return propertyCollection
        End Get
    End Property

    Protected Overrides Sub ConfigureContainer(container As IUnityContainer)
        Dim configName = CStr(Me("name"))
        container.LoadConfiguration(configName)
    End Sub
End Class

Public Class UnitySubContainerExtension
    Inherits SectionExtension

    Public Overrides Sub AddExtensions(context As SectionExtensionContext)
        context.AddElement("container", GetType(UnitySubContainer))
    End Sub
End Class
