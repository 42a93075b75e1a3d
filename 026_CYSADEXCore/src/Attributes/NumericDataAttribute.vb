' Concrete formattable attribute for numeric properties, immutable after construction. The four
' constructors each set the precision and choose which of the other two settings to override.
' Group separators default to on and summaries to off. The format string is derived from precision
' and separators in the same way as GridBrowsableAttribute.
Namespace Attributes
    <AttributeUsage(AttributeTargets.Property)>
    Public Class NumericDataAttribute
        Inherits FormattableDataAttribute

        Private _Precision As Integer = 2
        Private _GroupSeparators As Boolean = True
        Private _AllowSummary As Boolean = False

        Public Sub New(ByVal precision As Integer)
            MyBase.New()

            _Precision = precision

        End Sub

        ''' <summary>
        ''' Overload resolution depends on parameter order: (Integer, Boolean) sets allowSummary,
        ''' while (Boolean, Integer) below sets groupSeparators. So NumericData(2, True) and
        ''' NumericData(True, 2) configure different settings.
        ''' </summary>
        Public Sub New(ByVal precision As Integer, ByVal allowSummary As Boolean)
            MyBase.New()

            _Precision = precision
            _AllowSummary = allowSummary

        End Sub

        Public Sub New(ByVal groupSeparators As Boolean, ByVal precision As Integer)
            MyBase.New()

            _GroupSeparators = groupSeparators
            _Precision = precision

        End Sub

        Public Sub New(ByVal groupSeparators As Boolean, ByVal precision As Integer, ByVal allowSummary As Boolean)
            MyBase.New()

            _GroupSeparators = groupSeparators
            _Precision = precision
            _AllowSummary = allowSummary

        End Sub

        Public ReadOnly Property Precision() As Integer
            Get
                Return _Precision
            End Get
        End Property

        Public ReadOnly Property GroupSeparators() As Boolean
            Get
                Return _GroupSeparators
            End Get
        End Property

        Public Overrides ReadOnly Property AllowSummary() As Boolean
            Get
                Return _AllowSummary
            End Get
        End Property

        ''' <summary>
        ''' Example: precision 3 with separators off gives "F3", and precision 0 with separators on
        ''' gives "N0".
        ''' </summary>
        Public Overrides Function GetFormatString() As String
            If _GroupSeparators Then
                Return "N" & _Precision.ToString.Trim
            Else
                Return "F" & _Precision.ToString.Trim
            End If
        End Function

    End Class

End Namespace
