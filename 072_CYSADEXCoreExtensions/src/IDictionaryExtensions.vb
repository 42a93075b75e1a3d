Imports System.Runtime.CompilerServices
Imports System.Reflection
Imports CYSADEX.Core.Extensions.IEnumerableExtensions

<HideModuleName>
Public Module IDictionaryExtensions
    ''' <summary>
    ''' Busca una clave igual en self, si la encuentra retorna su valor.
    ''' Si no la encuentra busca la siguiente mayor (string/date/integer), si la encuentra retorna su valor.
    ''' En caso contrario retorna nulo
    ''' (*) Sólo funciona con claves que su valor de hash sean ordenados en orden ascendente:
    '''     - Int32
    '''     - String
    '''     - DateTime
    '''     - Char
    ''' </summary>
    <Extension>
    Public Function GetMatchingOrNext(Of T As IDictionary)(self As T, key As IComparable) As Object
        Dim result As Object = Nothing

        If self.Contains(key) Then
            Return self(key)
        Else
            ' Every key must be IComparable against key, or the cast or the comparison throws.
            ' The smallest greater key wins: with keys 10, 20 and 30, key 15 returns the value
            ' for 20, and key 35 returns Nothing.
            Dim ordered = From k In self.Keys.Cast(Of Object)() Where CType(k, IComparable).CompareTo(key) > 0
                          Select k
                          Order By k

            If ordered.Count > 0 Then result = self(ordered.First)
        End If

        Return result
    End Function


End Module
