' Checks the items of a loaded project against the registered item converters and runs the
' converters that apply. CheckForConvertibleItems walks the project tree through
' CollectDocumentsOfConvertibleItems. That method reads each persistable item's XML entry from the
' zip and files the parsed document under the Id of every converter whose data type and assembly
' match, keyed by item Guid. Documents whose root lacks the z:Type and z:Assembly attributes go
' instead to an internal RemoveItemConverter, which AddErrorItemRemover appends to
' ProjectItemConverters. Is2BConverted compares each document's assembly version with the running
' environment's version to decide whether any converter runs at all.
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI.Converter
Imports Ionic.Zip

Namespace Converter
    Public Class ProjectItemConverterService
        Implements IProjectItemConverterService
        ''' <summary>
        ''' Key of the remover group and also that converter's Id, so the group is routed to it like
        ''' any other converter's group.
        ''' </summary>
        Private Const ERROR_ITEM_REMOVER_ID = "INTERNAL_ErrorItemRemover_INTERNAL"
        ''' <summary>
        ''' The order of this array sets the order converters run in; AddErrorItemRemover may
        ''' replace it with a longer copy.
        ''' </summary>
        Public Property ProjectItemConverters As IProjectItemConverter() Implements IProjectItemConverterService.ProjectItemConverters
        Public Sub CheckForConvertibleItems(file As ZipFile, projectItem As ProjectItem) Implements IProjectItemConverterService.CheckForConvertibleItems
            ' Get the current DataModuleTitle
            Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Dim dataModuleName = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IUserSettingsService).DataModuleTitle
            ' Maps a converter Id to the documents it should handle, each keyed by item Guid; one
            ' document can sit in several groups when several converters claim its type.
            Dim convertibleItems = New SortedDictionary(Of String, IDictionary(Of Guid, XDocument))()
            Trace.TraceInformation("Start collecting convertible items for project: '{0}'", projectItem)
            Me.CollectDocumentsOfConvertibleItems(file, projectItem, convertibleItems)

            ' An empty map means no persistable item had a matching zip entry, so nothing runs.
            If convertibleItems.Count > 0 Then
#Disable Warning BC42016
                ' The first document alone no longer decides whether any conversion runs.
                Dim xmldoc As XDocument = convertibleItems.First().Value.First().Value
#Enable Warning BC42016

                ' Check CONVERTER
                If xmldoc IsNot Nothing Then
                    ' Every group is skipped only when all documents match the version and no
                    ' items are queued for removal because their type data is missing.
                    If Not convertibleItems.ContainsKey(ERROR_ITEM_REMOVER_ID) AndAlso Not convertibleItems.Values.Any(Function(g) g.Values.Any(Function(d) Me.Is2BConverted(d))) Then
                        Return
                    End If
                End If

                ' Converters run in array order, not in the sorted key order of the map, and only
                ' those whose Id has a group. Once appended, the remover comes after the
                ' converters that were present when it was added.
                For Each converter As IProjectItemConverter In Me.ProjectItemConverters
                    If converter IsNot Nothing Then
                        If convertibleItems.ContainsKey(converter.Id) Then
                            ' When the entry assembly is the unit-test host, the converter runs
                            ' without the wait form, so no splash screen opens during tests.
                            If Assembly.GetEntryAssembly().GetName().Name.ToLowerInvariant().Equals("genericmodule.unittest") Then
                                converter.ConvertProjectItems(projectItem, convertibleItems.Item(converter.Id))
                            Else
                                Using New ConverterPastime(translatingService.Translate("items are beeing checked / converted ..."), False)
                                    converter.ConvertProjectItems(projectItem, convertibleItems.Item(converter.Id))
                                End Using
                            End If
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Depth-first over the item tree: the current item is handled before its children, and
        ''' every item, persistable or not, is recursed into through its Items.
        ''' </summary>
        Private Sub CollectDocumentsOfConvertibleItems(file As ZipFile, currentItem As IItem, result As IDictionary(Of String, IDictionary(Of Guid, XDocument)))
            If TypeOf currentItem Is IPersistableItem Then
                ' A zip entry belongs to an item when its file name equals the item's Guid text;
                ' only the first match is read.
                Dim itemzipentry = file.Entries.Where(Function(i) i.FileName = DirectCast(currentItem, IIdentifiable).Id.ToString())

                If itemzipentry.Count > 0 Then
                    Using tmpstream = New MemoryStream()
                        ' Fill itemmemstream
                        itemzipentry(0).Extract(tmpstream)
                        tmpstream.Position = 0
                        ' The entry is decoded with the system default code page rather than from
                        ' the XML declaration.
                        Dim itemdoc = XDocument.Parse(New StreamReader(tmpstream, Encoding.[Default]).ReadToEnd())
                        tmpstream.Position = 0

                        ' Type and Assembly are looked up in whatever namespace the root binds to
                        ' the prefix z; with no such prefix both stay Nothing.
                        Dim zNs As XNamespace = itemdoc.Root.GetNamespaceOfPrefix("z")
                        Dim z As String = If(zNs Is Nothing, Nothing, zNs.ToString())
                        Dim attrType As XAttribute = If(z Is Nothing, Nothing, itemdoc.Root.Attribute(XName.[Get]("Type", z)))
                        Dim attrAssembly As XAttribute = If(z Is Nothing, Nothing, itemdoc.Root.Attribute(XName.[Get]("Assembly", z)))

                        If attrType IsNot Nothing AndAlso attrAssembly IsNot Nothing Then
                            Dim typeName As String = attrType.Value
                            Dim assemblyName As String = attrAssembly.Value

                            ' The appended remover has an empty DataTypes array, so it never
                            ' matches here and only receives items through AddErrorItemRemover.
                            For Each converter_id As IProjectItemConverter In Me.ProjectItemConverters
                                If converter_id.DataTypes.Contains(typeName) Then
                                    ' A converter without DataAssembly accepts the type from any
                                    ' assembly.
                                    If converter_id.DataAssembly Is Nothing OrElse converter_id.DataAssembly = assemblyName Then
                                        If Not result.ContainsKey(converter_id.Id) Then
                                            result.Add(converter_id.Id, New SortedDictionary(Of Guid, XDocument)())
                                        End If

                                        ' SortedDictionary.Add throws if the same item Guid
                                        ' reaches one group twice.
                                        result.Item(converter_id.Id).Add(DirectCast(currentItem, IIdentifiable).Id, itemdoc)
                                    End If
                                End If
                            Next
                        Else
                            ' Items whose type data is missing are queued for removal.
                            Me.AddErrorItemRemover(currentItem, result, itemdoc)
                        End If
                    End Using
                End If
            End If

            For Each childItem As AbstractItem In DirectCast(currentItem, AbstractItem).Items
                Me.CollectDocumentsOfConvertibleItems(file, childItem, result)
            Next
        End Sub

        Private Sub AddErrorItemRemover(currentItem As IItem, result As IDictionary(Of String, IDictionary(Of Guid, XDocument)), xmldoc As XDocument)
            ' The remover is appended only once per service instance; later calls find it by Id
            ' and just add to its group.
            If Me.ProjectItemConverters.Where(Function(i) i.Id = ERROR_ITEM_REMOVER_ID).Count = 0 Then
                ' Add Error item remover
                Dim tmpArray As IProjectItemConverter() = New IProjectItemConverter(Me.ProjectItemConverters.Count) {}
                Dim errorItemRemoverConverter = New RemoveItemConverter()
                ' With no dialog, these items are deleted without asking the user.
                errorItemRemoverConverter.ShowDialog = False
                errorItemRemoverConverter.Id = ERROR_ITEM_REMOVER_ID
                errorItemRemoverConverter.DataTypes = New String(-1) {}
                Array.Copy(Me.ProjectItemConverters, tmpArray, Me.ProjectItemConverters.Count())
                tmpArray(Me.ProjectItemConverters.Count()) = errorItemRemoverConverter
                Me.ProjectItemConverters = tmpArray
            End If

            If Not result.ContainsKey(ERROR_ITEM_REMOVER_ID) Then result.Add(ERROR_ITEM_REMOVER_ID, New SortedDictionary(Of Guid, XDocument)())
            result(ERROR_ITEM_REMOVER_ID).Add(DirectCast(currentItem, IIdentifiable).Id, xmldoc)
        End Sub

        ''' <summary>
        ''' Returns True unless the version found in the root's Assembly attribute equals the
        ''' running environment version.
        ''' </summary>
        Private Function Is2BConverted(sourceXmlDocument As XDocument) As Boolean
            Dim projectConverterId As String = String.Empty

            ' Get the ConverterID
            For Each xAtr As XAttribute In sourceXmlDocument.Elements.Attributes()
                ' Only the first attribute named Assembly on the root, in any namespace, is read.
                If xAtr.Name.LocalName = "Assembly" Then
                    Dim attrArray() As String = xAtr.Value.Split(",")

                    For Each val As String In attrArray
                        If val.TrimStart.StartsWith("Version=") Then
                            ' it is a project version
                            projectConverterId = val.Replace("Version=", String.Empty)
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next

            ' With no Version part, the document is treated as version 1.0.0.
            If String.IsNullOrEmpty(projectConverterId) Then projectConverterId = "1.0.0"

            Dim projectversion As Version = Nothing
            Version.TryParse(projectConverterId, projectversion)

            Dim currentVersion = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService).Version

            If projectversion.CompareTo(currentVersion) = 0 Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Returns the single direct child whose local name matches, ignoring namespace; the result
        ''' is Nothing when there is none, and SingleOrDefault throws when there are several.
        ''' </summary>
        Protected Overridable Function GetSubElementByName(element As XElement, elmtName As String) As XElement
            Return (From el As XElement In element.Elements() Where el.Name.LocalName = elmtName Select el).SingleOrDefault()
        End Function
    End Class
End Namespace
