' Wraps one property's value and calls a supplied handler with that property's name whenever a set
' changes it. The name is read once from a lambda such as Function() AirChangeRate. Only the value
' is a data member, so the owner must rebuild the notifier after deserialization, before any set.
Imports System.Linq.Expressions
Imports System.Runtime.Serialization

<Serializable(), DataContract()> _
Public Class ChangeNotifier(Of TValue)

    Private ReadOnly _notifyHandler As Action(Of String)
    Private ReadOnly _propertyName As String
    <DataMember()> Private _value As TValue

    Public Property Value As TValue
        Get
            Return _value
        End Get
        Set(value As TValue)
            ' Uses the type's default equality. Setting 3.0 over 3.0 does nothing, while setting
            ' 4.0 stores it and invokes the handler once. NaN over NaN also counts as equal.
            If Not EqualityComparer(Of TValue).Default.Equals(_value, value) Then
                _value = value
                _notifyHandler.Invoke(_propertyName)
            End If
        End Set
    End Property

    Public Sub New(expression As Expression(Of Func(Of TValue)), notifyHandler As Action(Of String), initialValue As TValue)
        If expression.NodeType <> ExpressionType.Lambda Then
            Throw New ArgumentException("Value must be a lamda expression", "expression")
        End If
        ' Only a member-access body passes, so Function() AirChangeRate * 2 is rejected.
        If Not TypeOf expression.Body Is MemberExpression Then
            Throw New ArgumentException("The body of the expression must be a 'MemberExpression'", "expression")
        End If
        Dim body As MemberExpression = DirectCast(expression.Body, MemberExpression)
        _propertyName = body.Member.Name
        _notifyHandler = notifyHandler
        ' Assigned directly, bypassing Value, so no notification fires.
        _value = initialValue
    End Sub

    Public Sub New(expression As Expression(Of Func(Of TValue)), notifyHandler As Action(Of String))
        If expression.NodeType <> ExpressionType.Lambda Then
            Throw New ArgumentException("Value must be a lamda expression", "expression")
        End If
        If Not TypeOf expression.Body Is MemberExpression Then
            Throw New ArgumentException("The body of the expression must be a 'MemberExpression'", "expression")
        End If
        Dim body As MemberExpression = DirectCast(expression.Body, MemberExpression)
        _propertyName = body.Member.Name
        _notifyHandler = notifyHandler
    End Sub
End Class
