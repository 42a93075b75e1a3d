' Associates titles with enum types and serves them from a shared per-type cache. GetTitle reads
' the attributes of a type only on its first request and falls back to the type's own name when
' none are applied.
Imports System.Reflection
<AttributeUsage(AttributeTargets.Enum, AllowMultiple:=True)> Public Class OrderCodeAttribute
	Inherits Attribute
	Private _Title As String

	Private Shared _Cache As Dictionary(Of Type, List(Of String))

	Public Property Title() As String
		Get
			Return _Title
		End Get
		Set
			_Title = value
		End Set
	End Property

	Public Sub New(pTitle As String)
		Title = pTitle

	End Sub

    Public Sub New()
        MyBase.New()


    End Sub

    Private Shared Property Cache As Dictionary(Of Type, List(Of String))
        Get
            If _Cache Is Nothing Then _Cache = New Dictionary(Of Type, List(Of String))()
            Return _Cache
        End Get
        Set
            _Cache = Value
        End Set
    End Property

    ''' <summary>
    ''' The list returned is the cached instance itself, so any change a caller makes to it is seen
    ''' by later calls for the same type.
    ''' </summary>
    Public Shared Function GetTitle(value As Type) As List(Of String)
        If Not Cache.ContainsKey(value) Then
            Dim info As OrderCodeAttribute() = DirectCast(value.GetCustomAttributes(GetType(OrderCodeAttribute), False), OrderCodeAttribute())
            Dim result = New List(Of String)()
            If info.Length > 0 Then
                For Each attr As OrderCodeAttribute In info
                    result.Add(attr.Title)
                Next
            Else
                ' An enum with no title attributes, for example one named Size, yields a one-item
                ' list holding "Size".
                result.Add(value.Name)
            End If
            Cache.Add(value, result)
        End If
        Return Cache(value)
    End Function
End Class
