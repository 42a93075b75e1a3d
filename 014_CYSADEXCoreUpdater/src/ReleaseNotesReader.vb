' Loads release notes as an XML document. It tries the user's settings language first, then
' English, and finally a bundled template whose placeholders are translated. The version overload
' reuses that result and removes entries outside a version range. Both overloads report the
' fallback through the ByRef failed flag.
Imports System.IO
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings.Data
Imports CommonServiceLocator
Imports System.Xml
Imports CYSADEX.Core.Settings

Friend Class ReleaseNotesReader
    Public Function Read(ByRef failed As Boolean) As XmlDocument
        Dim document As XmlDocument = Nothing

        failed = False
        ' A failed download or parse leaves document as Nothing, so the code falls through to the
        ' English copy.
        If Not Me.TryDownload(Me.CreateUri(Me.GetLanguageToken), document) Then
            If Not Me.TryDownload(Me.CreateUri("en"), document) Then
                failed = True
                ' Both downloads failed, so the embedded template is filled with the translated
                ' header and content. If even that fails, an empty document is returned rather
                ' than Nothing.
                Try
                    Dim ts = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
                    Dim content As String = My.Resources.ReleaseNotes_failed
                    content = content.Replace("DEFAULT_RELEASENOTES_HEADER", ts.Translate("DEFAULT_RELEASENOTES_HEADER"))
                    content = content.Replace("DEFAULT_RELEASENOTES_CONTENT", ts.Translate("DEFAULT_RELEASENOTES_CONTENT"))
                    document = New XmlDocument
                    document.LoadXml(content)
                Catch ex As Exception
                    document = New XmlDocument
                End Try
            End If
        End If

        Return document
    End Function

    Public Function Read(ByVal fromVersion As Version,
                         ByVal untilVersion As Version,
                         ByRef failed As Boolean) As XmlDocument

        Dim document = Me.Read(failed)

        If failed = False Then
            ' The entries are taken from the second child of the document's second node. The
            ' fallback template is never pruned, because failed skips this block.
            Dim releaseNotes = document.ChildNodes(1).ChildNodes(1)
            Dim removables As New List(Of XmlNode)

            For Each entryNode In releaseNotes.ChildNodes.OfType(Of XmlElement)()
                If entryNode.HasAttribute("id") Then
                    Dim entryVersion As New Version(entryNode.Attributes("id").Value)
                    ' Only entries with fromVersion < id <= untilVersion are kept. For example,
                    ' from 1.2 until 1.4 keeps 1.3 and 1.4 and drops 1.2. Entries without an id
                    ' are kept.
                    If fromVersion < entryVersion AndAlso entryVersion <= untilVersion Then
                        ' select
                    Else
                        removables.Add(entryNode)
                    End If
                End If
            Next

            ' Nodes are removed after the loop so the child list isn't changed while it is being
            ' enumerated.
            For Each node In removables
                releaseNotes.RemoveChild(node)
            Next

        End If

        Return document
    End Function

    Private Function TryDownload(ByVal source As Uri, ByRef document As XmlDocument) As Boolean
        Dim success = False

        Try
            Dim contentString = ServiceLocator.Current.GetInstance(Of INetworkService).DownloadFile(source)
            document = New XmlDocument
            document.LoadXml(contentString)
            success = True
        Catch ex As Exception
            document = Nothing
        End Try

        Return success
    End Function

    Private Function CreateUri(ByVal languageToken As String) As Uri
        ' These exceptions are raised outside TryDownload's Try, so they reach Read's caller.
        If String.IsNullOrWhiteSpace(languageToken) Then Throw New ArgumentException("Invalid languageToken.")
        If String.IsNullOrWhiteSpace(UpdateInfo.Instance.UpdateLocation) Then Throw New InvalidOperationException("ReleaseNote-Url is missing.")
        Return New Uri(IO.Path.Combine(UpdateInfo.Instance.UpdateLocation, "ReleaseNotes", String.Format("ReleaseNotes.{0}.htm", languageToken)))
    End Function

    Private Function GetLanguageToken() As String
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)(Nothing).TwoLetterISOLanguageName.ToLower
    End Function
End Class
