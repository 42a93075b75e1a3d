' Holds a Double value with an optional lower bound, upper bound and default, where NaN in any of
' those three means that part is absent. The shared between functions test a value against the
' bounds inclusively and treat a NaN bound as an open side. GetRangeString renders the same bounds
' as text. The nested converter uses that text so a property grid shows the value followed by its
' range in brackets. CompareTo orders instances by their four numbers.
Imports System.Runtime.Serialization
Imports System.Globalization
Imports System.ComponentModel

''' <summary>
''' This class holds information about a general min max value. 
''' The minimal and maximal value specifies a range in which
''' a specific value is allowed.
''' </summary>
<Serializable(), DataContract(), TypeConverter(GetType(MinMaxValue.MinMaxConverter))>
Public Class MinMaxValue : Implements IComparable

#Region " MinMaxConverter class "

  ''' <summary>
  ''' Property-grid converter: a string target gets "value [range]", so 3 with bounds 1 and 5 shows
  ''' "3 [1…5]" and an unbounded 3 shows "3 []". Any other target falls back to the expandable
  ''' default.
  ''' </summary>
  Friend Class MinMaxConverter : Inherits ExpandableObjectConverter

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
      If destinationType.Name.ToLower = "string" Then
        Dim myMinMaxValue As MinMaxValue = CType(value, MinMaxValue)
        Return String.Format(culture, "{0} [{1}]", myMinMaxValue._Value, myMinMaxValue.GetRangeString())
      Else
        Return MyBase.ConvertTo(context, culture, value, destinationType)
      End If
    End Function

  End Class

#End Region

#Region "Private Members ..."

  ''' <summary>
  ''' NaN in MinValue or MaxValue means that side is unbounded. The DataMember attribute applies to
  ''' all three variables in this declaration.
  ''' </summary>
  <DataMember()>
  Private _DefaultValue, _MaxValue, _MinValue As Double
  <DataMember()>
  Private _Name As String
  <DataMember()>
  Private _Value As Double

#End Region

  ''' <summary>
  ''' Every number starts as NaN, so there is no value, no bound and no default, and between reports
  ''' True for any value.
  ''' </summary>
  Public Sub New()
    Me.New(Double.NaN, Double.NaN, Double.NaN, Double.NaN)
  End Sub

  Public Sub New(Value As Double)
    Me.New(Value, Double.NaN, Double.NaN, Double.NaN)
  End Sub

  Public Sub New(Value As Double, MinValue As Double, MaxValue As Double)
    Me.New(Value, MinValue, MaxValue, Double.NaN)
  End Sub

  Public Sub New(Value As Double, MinValue As Double, MaxValue As Double, DefaultValue As Double)
    Me._MinValue = MinValue
    Me._MaxValue = MaxValue
    Me._Value = Value
    Me._DefaultValue = DefaultValue
  End Sub

  ''' <summary>
  ''' Takes the bounds and default from mmv but not its Name, which stays Nothing here. The ByRef
  ''' constructor below also copies the name.
  ''' </summary>
  Public Sub New(Value As Double, mmv As MinMaxValue)
    Me._MinValue = mmv.MinValue
    Me._MaxValue = mmv.MaxValue
    Me._DefaultValue = mmv.DefaultValue
    Me._Value = Value
  End Sub

  Public Sub New(ByRef source As MinMaxValue)
    Me._Name = source._Name
    Me._Value = source._Value
    Me._MinValue = source._MinValue
    Me._MaxValue = source._MaxValue
    Me._DefaultValue = source._DefaultValue
  End Sub

  Public Property DefaultValue() As Double
    Get
      Return Me._DefaultValue
    End Get
    Set(value As Double)
      Me._DefaultValue = value
    End Set
  End Property

  Public Property MaxValue() As Double
    Get
      Return Me._MaxValue
    End Get
    Set(value As Double)
      Me._MaxValue = value
    End Set
  End Property

  Public Property MinValue() As Double
    Get
      Return Me._MinValue
    End Get
    Set(value As Double)
      Me._MinValue = value
    End Set
  End Property

  Public Property Name() As String
    Get
      Return Me._Name
    End Get
    Set(value As String)
      Me._Name = value
    End Set
  End Property

  Public Overridable Property Value() As Double
    Get
      Return Me._Value
    End Get
    Set(value As Double)
      Me._Value = value
    End Set
  End Property

  Public Shared Function between(MinMax As MinMaxValue) As Boolean
    Return between(MinMax, MinMax.Value)
  End Function

  ''' <summary>
  ''' Both ends are inclusive, and a NaN bound leaves that side open. With bounds 0 and 10, 10 gives
  ''' True and 10.5 gives False; with only MaxValue 10 set, -1000 gives True. A NaN value fails
  ''' every comparison, so it passes only when both bounds are NaN.
  ''' </summary>
  Public Shared Function between(MinMax As MinMaxValue, value As Double) As Boolean
    Select Case True
      Case Double.IsNaN(MinMax.MinValue) And Double.IsNaN(MinMax.MaxValue)
        Return True
      Case Double.IsNaN(MinMax.MinValue) And Not Double.IsNaN(MinMax.MaxValue)
        Return value <= MinMax.MaxValue
      Case Not Double.IsNaN(MinMax.MinValue) And Double.IsNaN(MinMax.MaxValue)
        Return value >= MinMax.MinValue
      Case Else
        Return value >= MinMax.MinValue And value <= MinMax.MaxValue
    End Select
  End Function

  ''' <summary>
  ''' Shadows hides Object.ToString only for calls made through a MinMaxValue reference; through an
  ''' Object reference the base ToString runs instead. These overloads format Value alone, never the
  ''' bounds.
  ''' </summary>
  Shadows Function ToString() As String
    Return Me._Value.ToString
  End Function

  Shadows Function ToString(Format As String) As String
    Return Me._Value.ToString(Format)
  End Function

  Shadows Function ToString(Provider As IFormatProvider) As String
    Return Me._Value.ToString(Provider)
  End Function

  Shadows Function ToString(Format As String, Provider As IFormatProvider) As String
    Return Me._Value.ToString(Format, Provider)
  End Function

  Function GetRangeString() As String
    ' Infinite bounds count as missing, like NaN ones. Bounds 1 and 5 give "1…5", NaN and 5 give
    ' "<5", 2 and +Infinity give ">2", and two open sides give an empty string. Numbers use the
    ' current culture.
    If (Double.IsNaN(Me._MinValue) OrElse Double.IsInfinity(Me._MinValue)) AndAlso (Double.IsNaN(Me._MaxValue) OrElse Double.IsInfinity(Me._MaxValue)) Then
      Return ""
    ElseIf Double.IsNaN(Me._MinValue) OrElse Double.IsInfinity(Me._MinValue) Then
      Return String.Format("<{0}", Me._MaxValue)
    ElseIf Double.IsNaN(Me._MaxValue) OrElse Double.IsInfinity(Me._MaxValue) Then
      Return String.Format(">{0}", Me._MinValue)
    Else
      Return String.Format("{0}…{1}", Me._MinValue, Me._MaxValue)
    End If
  End Function

  ''' <summary>
  ''' Orders by Value, then MinValue, MaxValue and DefaultValue, as Double.CompareTo does: NaN
  ''' comes first and equals NaN. Returns 0 only when all four numbers are equal. Name is ignored,
  ''' and anything that is not a MinMaxValue gives -1.
  ''' </summary>
  Public Overloads Function CompareTo(x As Object) As Integer Implements IComparable.CompareTo
    Dim mmv As MinMaxValue = TryCast(x, MinMaxValue)

    If mmv IsNot Nothing Then
      Dim result As Integer = Me.Value.CompareTo(mmv.Value)
      If result = 0 Then result = Me.MinValue.CompareTo(mmv.MinValue)
      If result = 0 Then result = Me.MaxValue.CompareTo(mmv.MaxValue)
      If result = 0 Then result = Me.DefaultValue.CompareTo(mmv.DefaultValue)
      Return result
    End If

    Return -1
  End Function

End Class
