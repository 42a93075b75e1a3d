' Gives a base for search strategies in which a subclass supplies only FindAll. Contains, Count,
' FindFirst, FindLast and FindOnly each run one full FindAll and read its result list. The base
' also keeps a string parameter list, filled through AddParam, that subclasses read to configure
' their search. The constructor creates that list, and it is created again after deserialization
' if it came back empty.
Imports CYSADEX.Core.Model.IOC.Strategy
Imports System.Runtime.Serialization

Namespace Model.OC.Strategy

    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public MustInherit Class SearchStrategyBase(Of TKey, TValue)
        Implements ISearchStrategy(Of TKey, TValue)
        Implements IParameterizedSearchStrategy
        Implements IDeserializationCallback

        <System.Runtime.Serialization.DataMember()>
        Protected parameters As List(Of String)

        Public MustOverride Function FindAll(ByVal key As TKey) As List(Of TValue) Implements ISearchStrategy(Of TKey, TValue).FindAll

        Public Sub New()
            initData()
        End Sub

        Private Sub initData()
            parameters = New List(Of String)()
        End Sub

        ''' <summary>
        ''' Data contract deserialization does not run the constructor, so parameters can be Nothing
        ''' here. Recreating it stops AddParam and subclass reads from failing on a null list.
        ''' </summary>
        Private Sub OnDeserializing()
            If parameters Is Nothing Then
                initData()
            End If
        End Sub

        Public Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
            OnDeserializing()
        End Sub

        Public Sub AddParam(ByVal value As String) Implements IParameterizedSearchStrategy.AddParam
            parameters.Add(value)
        End Sub

#Region "Implementation of ISearchStrategy(Of TKey, TValue)"

        ''' <summary>
        ''' Runs the whole search and counts it; nothing stops at the first match.
        ''' </summary>
        Public Function Contains(ByVal key As TKey) As Boolean Implements ISearchStrategy(Of TKey, TValue).Contains
            Return (count(key) > 0)
        End Function

        Public Function Count(ByVal key As TKey) As Integer Implements ISearchStrategy(Of TKey, TValue).Count
            Return findAll(key).Count
        End Function

        Public Function FindFirst(ByVal key As TKey) As TValue Implements ISearchStrategy(Of TKey, TValue).FindFirst

            Dim list As List(Of TValue) = findAll(key)

            ' An empty result returns Nothing, which for a value type TValue is its default (0 for
            ' Integer), so such a result cannot be told apart from a real zero.
            If list.Count > 0 Then
                Return list.First()
            Else
                Return Nothing
            End If
        End Function

        Public Function FindLast(ByVal key As TKey) As TValue Implements ISearchStrategy(Of TKey, TValue).FindLast

            Dim list As List(Of TValue) = findAll(key)

            If list.Count > 0 Then
                Return list.Last()
            Else
                Return Nothing
            End If
        End Function

        Public Function FindOnly(ByVal key As TKey) As TValue Implements ISearchStrategy(Of TKey, TValue).FindOnly

            Dim list As List(Of TValue) = findAll(key)

            ' Zero results return Nothing and one returns that item. Two or more make Single throw
            ' InvalidOperationException.
            If list.Count = 0 Then
                Return Nothing
            Else
                Return list.Single()
            End If
        End Function

#End Region
    End Class

End Namespace
