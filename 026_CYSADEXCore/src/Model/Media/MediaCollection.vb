' Keeps media items keyed by Index and owns them, disposing each item when the collection is
' disposed. Parse fills a new instance from legacy records in ascending Number order, passing each
' MediaItem.Parse the collection being filled; the hidden Add only forwards to the base.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports CYSADEX.Data.Models

Namespace Model.Media

    Public NotInheritable Class MediaCollection
        Inherits KeyedCollection(Of Integer, MediaItem)
        Implements IDisposable

        Private _DisposedValue As Boolean ' To detect redundant Dispose calls

        Protected Sub Dispose(disposing As Boolean)
            If Not _DisposedValue Then
                If disposing Then
                    ' Dispose all values i.e. MediaItem objects
                    Dim v As MediaItem
                    ' The key dictionary is Nothing until the first item is added, so an empty
                    ' collection skips disposal here.
                    If Dictionary IsNot Nothing Then
                        For Each v In Dictionary.Values
                            v.Dispose()
                        Next v
                        Dictionary.Clear()
                    End If
                End If
            End If
            _DisposedValue = True
        End Sub

#Region "IDisposable implementation"
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

        ''' <summary>
        ''' Duplicate Index values make the base Add throw.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(item As MediaItem) As Integer
            Return item.Index
        End Function

        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Shadows Sub Add(item As MediaItem)
            MyBase.Add(item)
        End Sub

        Public Shared Function Parse(items As IEnumerable(Of MediumLegacy)) As MediaCollection
            Dim mc As New MediaCollection
            ' Example: records numbered 3, 1, 2 are parsed and added as 1, 2, 3; an empty input
            ' yields an empty collection.
            For Each item As MediumLegacy In items.OrderBy(Function(i) i.Number)
                mc.Add(MediaItem.Parse(mc, item))
            Next
            Return mc
        End Function

    End Class

End Namespace
