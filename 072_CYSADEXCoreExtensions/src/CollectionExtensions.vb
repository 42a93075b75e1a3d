Imports System.Runtime.CompilerServices

''' <summary>
''' Extensions that put an entry into a dictionary or list, replacing the one that is there.
''' </summary>
<HideModuleName()>
Public Module CollectionExtensions

    ''' <summary>
    ''' Sets the value of the key, adding the key when the dictionary does not hold it yet.
    ''' </summary>
    <Extension()>
    Public Sub AddOrUpdate(Of TKey, TValue)(ByVal self As IDictionary(Of TKey, TValue), ByVal key As TKey, ByVal value As TValue)
        self(key) = value
    End Sub

    ''' <summary>
    ''' Replaces the first item that matches, or adds the item when none does.
    ''' </summary>
    <Extension()>
    Public Sub AddOrReplace(Of T)(ByVal self As IList(Of T), ByVal match As Func(Of T, Boolean), ByVal item As T)
        For i As Integer = 0 To self.Count - 1
            If match(self(i)) Then
                self(i) = item
                Return
            End If
        Next
        self.Add(item)
    End Sub

End Module
