' Tags enum members with key/value options and looks them up by reflection in both directions. The
' generic GetOptions finds the member of T whose defined options contain a given key, while the
' other overload lists every defined key/value pair on one member. Options flagged Undefined are
' skipped by both lookups. Each direction keeps its own lazily created shared dictionary, so
' reflection is repeated only for keys that were never found.
Imports System.Reflection

<AttributeUsage(AttributeTargets.Field, AllowMultiple:=True)> Public Class OrderCodeOptionAttribute
    Inherits Attribute
    Private _Key As String
    Private _Value As String
    Public _Undefined As Boolean

    Private Shared _CacheSetter As Dictionary(Of [Enum], List(Of KeyValuePair(Of String, String)))
    Private Shared _CacheGetter As Dictionary(Of String, Object)

    ''' <summary>
    ''' Qualifying the key with the enum's full name keeps equal keys on different enums apart; for
    ''' example, type Ns.Mode and key "A" give "Ns.Mode|A".
    ''' </summary>
    Private Shared Function GetKey(type As Type, key As String) As String
        Return type.FullName & "|" & key

    End Function

    Public Shared Function GetOptions(Of T As New)(key As String) As T
        ' item is used only for its type and starts as T's default value, which relies on T being
        ' an enum value type that is never Nothing.
        Dim item As T

        If CacheGetter.ContainsKey(GetKey(item.GetType, key)) Then
            Return CType(CacheGetter(GetKey(item.GetType, key)), T)
        End If

        For Each item_name As String In [Enum].GetNames(item.[GetType]())
            Dim info As MemberInfo() = item.[GetType]().GetMember(item_name)
            Dim OrderCodeOptionAttributes As OrderCodeOptionAttribute() = DirectCast(info(0).GetCustomAttributes(GetType(OrderCodeOptionAttribute), False), OrderCodeOptionAttribute())
            If OrderCodeOptionAttributes.Length > 0 Then

                'retrieve all options only when method is called without key value
                For Each Atr As OrderCodeOptionAttribute In OrderCodeOptionAttributes
                    If Atr.Undefined Then Continue For



                    ' String.Equals here is ordinal and case-sensitive, and the first member in
                    ' GetNames order with a matching key wins.
                    If Atr.Key.Equals(key) Then
                        item = CType([Enum].Parse(item.[GetType](), item_name), T)
                        CacheGetter.Add(GetKey(item.GetType, key), item)
                        Return item
                    End If
                Next
            End If
        Next
        ' For an enum T this returns its zero value, so a miss looks the same as the member
        ' numbered 0; misses are not cached and rescan on every call.
        Return Nothing

    End Function

    Public Shared Function GetOptions(value As [Enum]) As List(Of KeyValuePair(Of String, String))
        ' Boxed enum keys compare by both type and value, so equal numbers from different enums
        ' are cached separately.
        If CacheSetter.ContainsKey(value) Then Return CacheSetter(value)
        Dim result As New List(Of KeyValuePair(Of String, String))()
        Dim item_name As String = value.[GetType]().GetEnumName(value)
        Dim info As MemberInfo() = value.[GetType]().GetMember(item_name)
        Dim orderCodeOptionDescriptionAttributes As OrderCodeOptionAttribute() = DirectCast(info(0).GetCustomAttributes(GetType(OrderCodeOptionAttribute), False), OrderCodeOptionAttribute())
        If orderCodeOptionDescriptionAttributes.Length > 0 Then
            'retrieve all options only when method is called without key value
            For Each Atr As OrderCodeOptionAttribute In orderCodeOptionDescriptionAttributes
                If Not Atr.Undefined Then
                    result.Add(New KeyValuePair(Of String, String)(Atr.Key, Atr.Value))
                End If
            Next
        End If
        ' Members without defined options store an empty list, so they are not reflected again.
        CacheSetter.Add(value, result)
        Return result
    End Function


    Private Shared Property CacheSetter As Dictionary(Of [Enum], List(Of KeyValuePair(Of String, String)))

        Get
            If _CacheSetter Is Nothing Then _CacheSetter = New Dictionary(Of [Enum], List(Of KeyValuePair(Of String, String)))()
            Return _CacheSetter
        End Get
        Set
            _CacheSetter = Value
        End Set
    End Property
    Private Shared Property CacheGetter As Dictionary(Of String, Object)
        Get
            If _CacheGetter Is Nothing Then _CacheGetter = New Dictionary(Of String, Object)()
            Return _CacheGetter
        End Get
        Set
            _CacheGetter = Value
        End Set
    End Property

    Public Property Key As String
        Get
            Return _Key
        End Get
        Set
            _Key = Value
        End Set
    End Property

    Public Property Value As String
        Get
            Return _Value
        End Get
        Set
            _Value = Value
        End Set
    End Property

    Public Property Undefined As Boolean
        Get
            Return _Undefined
        End Get
        Set
            _Undefined = Value
        End Set
    End Property

    Public Sub New(pKey As String, pValue As String)
        Value = pValue
        Key = pKey
    End Sub
    Public Sub New()
    End Sub
End Class
