' Holds the project clipboard: one shared ProjectClipManager, reached through
' PublicObjects.ProjectClip, keeps a cut or copy mode and maps cloned project items to copies of
' their Guid-keyed data. SetClip adds entries, NextItem reads them back, and ResetClip clears mode
' and entries together.
Imports CYSADEX.Core.Model.Positions

Namespace Model.Projects

    ''' <summary>
    ''' Only internal GUI-use!!!
    ''' </summary>
    Public NotInheritable Class PublicObjects

        ' ReSharper disable StaticMemberInGenericType
        ' ReSharper disable InconsistentNaming
        Public Shared ReadOnly ProjectClip As PublicObjects.ProjectClipManager = PublicObjects.ProjectClipManager.Instance
        ' ReSharper restore InconsistentNaming

        Private Sub New()
        End Sub

        ''' <summary>
        ''' These members only forward to Object; the attribute hides them from IntelliSense so the
        ''' class offers just ProjectClip.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return MyBase.Equals(obj)
        End Function

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Overloads Shared Function Equals(ByVal obj1 As Object, ByVal obj2 As Object) As Boolean
            Return Object.Equals(obj1, obj2)
        End Function

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Overloads Shared Function [ReferenceEquals](ByVal obj1 As Object, ByVal obj2 As Object) As Boolean
            Return Object.ReferenceEquals(obj1, obj2)
        End Function

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public NotInheritable Class ProjectClipManager

            Private Sub New()
                _clipItems = New Dictionary(Of AbstractItem, Dictionary(Of Guid, IData))
            End Sub


            Public Enum ClipMode
                [Undefined] = 0
                Copy = 1
                Cut = 2
            End Enum

            ''' <summary>
            ''' A class-level Dim is Private; the value is Undefined until the first SetClip and
            ''' again after ResetClip.
            ''' </summary>
            Dim _Mode As ClipMode
            Private _clipItems As Dictionary(Of AbstractItem, Dictionary(Of Guid, IData))

            Friend Shared ReadOnly Property Instance As ProjectClipManager
                Get
                    ' A Static local is created once on first access, and the VB runtime guards
                    ' that initialization across threads, so every caller shares one clipboard.
                    Static _instance As New ProjectClipManager
                    Return _instance
                End Get
            End Property

            ''' <summary>
            ''' A Nothing item returns without touching the mode. Entries accumulate until
            ''' ResetClip, and each call overwrites the single mode, so a Cut after a Copy relabels
            ''' the earlier entries as Cut too. The dictionary is copied, but its IData values are
            ''' the caller's own objects.
            ''' </summary>
            Public Sub SetClip(item As AbstractItem, datas As Dictionary(Of Guid, IData), mode As ClipMode)
                If item Is Nothing Then
                    Return
                End If
                _Mode = mode
                Dim dict As New Dictionary(Of Guid, IData)

                For Each keyvalue In datas
                    dict.Add(keyvalue.Key, keyvalue.Value)
                Next
                _clipItems.Add(item.Clone(), dict)

            End Sub

            Public Function GetMode() As ClipMode
                Return _Mode
            End Function

            ''' <summary>
            ''' Lazily yields a clone of each key with a new dictionary holding the same IData
            ''' values, so adding or removing in a yielded dictionary leaves the stored one
            ''' unchanged; calling SetClip or ResetClip during enumeration makes the loop throw.
            ''' </summary>
            Public Iterator Function NextItem() As IEnumerable(Of KeyValuePair(Of AbstractItem, Dictionary(Of Guid, IData)))
                For Each pair In _clipItems
                    Dim _dict As New Dictionary(Of Guid, IData)

                    For Each keyvalue In pair.Value
                        _dict.Add(keyvalue.Key, keyvalue.Value)
                    Next

                    Yield New KeyValuePair(Of AbstractItem, Dictionary(Of Guid, IData))(pair.Key.Clone(), _dict)
                Next
            End Function

            Public Function HasItems() As Boolean
                Return _clipItems.Count > 0
            End Function

            Public Sub ResetClip()
                _Mode = ClipMode.Undefined
                _clipItems.Clear()
            End Sub

        End Class

    End Class

End Namespace
