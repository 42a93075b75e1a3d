' Defines the construction-type value object and two factories that each build a fixed list of
' four types. The types are keyed by the shared TypeA–TypeD constants and carry the letter values
' A–D. Each factory gets ITranslatingService from the service locator and replaces every display
' name with its translation before returning, so the locator must be set up before Create is
' called. The two factories differ only in their untranslated display names.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CommonServiceLocator

''' <summary>
''' A selectable construction type: Key holds one of the TypeA–TypeD constants and Value the single
''' letter. Name holds the translated display text that ToString returns, so controls bound to a
''' list of these show the name.
''' </summary>
Public Class ConstructionType
    Public Const TypeA As String = "A: In duct"
    Public Const TypeB As String = "B: End of duct supply air"
    Public Const TypeC As String = "C: End of duct extract air"
    Public Const TypeD As String = "D: Wall installation"

    <DataMember()>
    Public Property Key As String

    <DataMember()>
    Public Property Name As String

    <DataMember()>
    Public Property Value As String

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

Public Class ConstructionTypeFactory
    Public Shared Function Create() As List(Of ConstructionType)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim constructionTypes = New List(Of ConstructionType)

        constructionTypes.AddRange(New ConstructionType() {
            New ConstructionType With {.Key = ConstructionType.TypeA, .Name = "JZ-A: in duct", .Value = "A"},
            New ConstructionType With {.Key = ConstructionType.TypeB, .Name = "JZ-B: extract air", .Value = "B"},
            New ConstructionType With {.Key = ConstructionType.TypeC, .Name = "JZ-C: supply air", .Value = "C"},
            New ConstructionType With {.Key = ConstructionType.TypeD, .Name = "JZ-D: air transfer flow", .Value = "D"}
        })

        ' Names are translated in place after the list is built, while Key and Value stay
        ' untranslated for lookups.
        For Each entry In constructionTypes
            entry.Name = translatingService.Translate(entry.Name)
        Next

        Return constructionTypes
    End Function
End Class

Public Class WeatherGridConstructionTypeFactory
    Public Shared Function Create() As List(Of ConstructionType)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim constructionTypes = New List(Of ConstructionType)

        constructionTypes.AddRange(New ConstructionType() {
            New ConstructionType With {.Key = ConstructionType.TypeA, .Name = "A: End of duct extract air", .Value = "A"},
            New ConstructionType With {.Key = ConstructionType.TypeB, .Name = "B: End of duct supply air", .Value = "B"},
            New ConstructionType With {.Key = ConstructionType.TypeC, .Name = "C: Wall installation extract air", .Value = "C"},
            New ConstructionType With {.Key = ConstructionType.TypeD, .Name = "D: Wall installation supply air", .Value = "D"}
        })

        For Each entry In constructionTypes
            entry.Name = translatingService.Translate(entry.Name)
        Next

        Return constructionTypes
    End Function
End Class
