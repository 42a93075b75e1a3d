' Builds a key from an ordercode text plus a parent series and a parent ordercode, joined with
' '#'. Keys are compared, equated and hashed only by that joined string. The three convenience
' constructors take those three texts from an order code, an order code base or a price, so keys
' built from different sources match whenever their texts match.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports Tools.Interchange.OrderCode

Public Class PriceKey : Implements IComparable, IComparable(Of PriceKey), IEquatable(Of PriceKey)

    ''' <summary>
    ''' The joined key is assigned only in the public constructor and never reassigned, so a key's
    ''' hash stays stable while it is used in a dictionary.
    ''' </summary>
    Private _Key As String

    Private Sub New()

    End Sub

    Public Sub New(ordercode As String, parentSeries As String, parentOrdercode As String)


        ' Only the ordercode must be non-blank. Parent parts may be empty or Nothing, and
        ' interpolation turns Nothing into empty text, so ("A1", Nothing, "") gives "A1##".
        If String.IsNullOrWhiteSpace(ordercode) Then
            Throw New ArgumentException()
        End If

        _Key = $"{ordercode}#{parentSeries}#{parentOrdercode}"

    End Sub

    Public Sub New(ordercode As IOrderCode)
        Me.New(ordercode.CurrentPresentationUnmodified, ordercode.ParentSeries, ordercode.ParentOrdercode)
    End Sub

    Public Sub New(ordercode As IOrdercodeBase)
        Me.New(ordercode.ToStringUnmodified, ordercode.ParentSeries, ordercode.ParentOrdercode)
    End Sub

    Public Sub New(price As IPrice)
        Me.New(price.OrdercodeText, price.ParentSeries, price.ParentOrdercode)
    End Sub

    ''' <summary>
    ''' Nothing sorts before every key, and any argument that is not a PriceKey throws instead of
    ''' comparing.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        If obj Is Nothing Then
            Return 1
        End If

        Dim otherKey As PriceKey = TryCast(obj, PriceKey)
        If otherKey IsNot Nothing Then
            Return CompareTo1(otherKey)
        Else
            Throw New ArgumentException($"Object is not a {GetType(PriceKey).Name}")
        End If
    End Function
    
    Public Function CompareTo1(other As PriceKey) As Integer Implements IComparable(Of PriceKey).CompareTo

        If other IsNot Nothing Then
            ' String.CompareTo follows the current culture's ordering rules, so sort order can
            ' differ between cultures.
            Return _Key.CompareTo(other._Key)
        Else
            Return 1
        End If

    End Function


    Public Overrides Function Equals(obj As Object) As Boolean

        If obj Is Nothing Then
            Return False
        End If

        Dim objAsKey As PriceKey = TryCast(obj, PriceKey)
        If objAsKey Is Nothing Then
            Return False
        Else
            Return Equals(objAsKey)
        End If

    End Function

    ''' <summary>
    ''' Two keys are equal exactly when their joined texts are equal, which matches GetHashCode
    ''' using the same text.
    ''' </summary>
    Public Overloads Function Equals(other As PriceKey) As Boolean Implements IEquatable(Of PriceKey).Equals

        If other Is Nothing Then
            Return False
        End If

        If _Key = other._Key Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Overrides Function GetHashCode() As Integer
        Return _Key.GetHashCode()
    End Function

    ''' <summary>
    ''' Nothing on either side goes to Object.Equals, so two Nothing keys are equal and Nothing
    ''' never equals a real key. Otherwise the call defers to Equals.
    ''' </summary>
    Public Shared Operator =(key1 As PriceKey, key2 As PriceKey) As Boolean
        If key1 Is Nothing OrElse key2 Is Nothing Then
            Return [Object].Equals(key1, key2)
        End If
        Return key1.Equals(key2)
    End Operator

    Public Shared Operator <>(key1 As PriceKey, key2 As PriceKey) As Boolean
        If key1 Is Nothing OrElse key2 Is Nothing Then
            Return Not [Object].Equals(key1, key2)
        End If
        Return Not key1.Equals(key2)
    End Operator


End Class
