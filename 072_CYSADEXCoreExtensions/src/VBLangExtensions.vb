' Supplies a module of Visual Basic runtime-style helpers: value checks, one-based string slicing
' and searching, truncation and parsing of numbers, character constants and an interval test.
' IsNumeric is the only path that chains helpers. It sends string input first through the
' hex/octal scanner and then to Double.TryParse, and judges other values by their type code.
' Choose, Mid and InStr count positions from one, as classic VB does. The HideModuleName attribute
' declared here marks this module and the other extension modules.
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Globalization
Imports System.Text.RegularExpressions


''' <summary>
''' Carries no data; modules carry it only as a marker.
''' </summary>
Public Class HideModuleNameAttribute

    Inherits Attribute

End Class

''' <summary>
''' Integrated VB-Runtime Functions
''' http://referencesource.microsoft.com/#Microsoft.VisualBasic/LanguageExtensions.vb
''' </summary>
<HideModuleName()>
Public Module VBLang

    Public Function IsNothing(arg As Object) As Boolean
        Return arg Is Nothing
    End Function

    Public Function IsNumeric(exp As Object) As Boolean
        ' Any IConvertible, such as a number, string, Char, Boolean or DBNull, is judged by its
        ' type code. A Char array is first turned into a string, and every other object gives
        ' False.
        Dim convertible As IConvertible = TryCast(exp, IConvertible)
        If convertible Is Nothing Then
            Dim arr As Char() = TryCast(exp, Char())
            If arr IsNot Nothing Then
                convertible = New [String](arr)
            Else
                Return False
            End If
        End If
        Select Case convertible.GetTypeCode()
            Case TypeCode.[Char], TypeCode.[String]
                Dim s = convertible.ToString(Nothing)
                Try
                    Dim i64 As Long = Nothing

                    ' Text such as "&H1F" or "  &O17" counts as numeric even though
                    ' Double.TryParse would reject it. A malformed prefix throws inside the
                    ' helper, and the catch below turns that into False.
                    If IsHexOrOctValue(s, i64) Then
                        Return True
                    End If
                Catch ex As StackOverflowException
                    ' Fatal runtime exceptions are rethrown rather than reported as False.
                    Throw
                Catch ex As OutOfMemoryException
                    Throw
                Catch ex As Threading.ThreadAbortException
                    Throw
                Catch ex As Exception
                    Return False
                End Try
                Dim d = 0.0
                ' TryParse uses the current culture and allows thousands separators, so "1,000" is
                ' accepted under en-US.
                Return Double.TryParse(s, d)
            Case Else
                ' Boolean counts as numeric here, while SByte and the unsigned integer types do
                ' not.
                Return IsOldNumericTypeCode(convertible.GetTypeCode())
        End Select
    End Function


    Public Function IIf(ByVal b As Boolean, ByVal v1 As Object, ByVal v2 As Object) As Object
        Return If(b, v1, v2)
    End Function

    Public Function IIf(ParamArray vn As Object()) As Object
        ' Returns the first argument that is not Nothing, or Nothing when every argument is
        ' Nothing or none is given.
        Return vn.FirstOrDefault(Function(v) v IsNot Nothing)
    End Function

    Public Function Choose(index As Double, ParamArray items As Object()) As Object
        Try
            ' Math.Round uses banker's rounding, so Choose(1.5, a, b, c) and Choose(2.5, a, b, c)
            ' both round to 2 and return b. An index outside the items lands in the catch and
            ' returns Nothing.
            Return items(CInt(Math.Round(index)) - 1)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function IsOldNumericTypeCode(typeCode As TypeCode) As Boolean
        Select Case typeCode
            Case TypeCode.[Boolean], TypeCode.[Byte], TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.[Single], TypeCode.[Double], TypeCode.[Decimal]
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Skips spaces and ideographic spaces (U+3000) from the left. The first other character must
    ''' be '&amp;' with at least two characters after it, or the result is False; "&amp;H" alone
    ''' returns False.
    ''' </summary>
    Private Function IsHexOrOctValue(ByVal Value As String, ByRef i64 As Long) As Boolean
        Dim Index = 0

        Dim b As Boolean = False

        For Index = 0 To Value.Length() - 1
            Dim c As Char = Value.Chars(Index)

            If c = "&"c AndAlso Index + 2 < Value.Length Then
                Select Case Char.ToLower((Value.Chars(Index + 1)), CultureInfo.InvariantCulture)
                    Case "h"c
                        ' Convert.ToInt64 parses the whole remainder, so "&H1F" sets i64 to 31,
                        ' while "&H1F x" throws FormatException.
                        i64 = Convert.ToInt64((Value.Substring(Index + 2)), 16)
                    Case "o"c
                        i64 = Convert.ToInt64((Value.Substring(Index + 2)), 8)
                    Case Else
                        Throw New FormatException()
                End Select

                b = True
                Exit For

            ElseIf c <> " "c AndAlso c <> ChrW(&H3000) Then
                Return False
            End If
        Next

        ' Stays False for an empty or all-space string, because b is set only after a successful
        ' parse.
        Return b
    End Function


    Public Function Chr(CharCode As Integer) As Char
        ' Only codes 0 through 255 are accepted. Convert.ToChar maps the code straight to that
        ' UTF-16 unit, so 65 gives 'A'.
        If CharCode > 255 Or CharCode < 0 Then Throw New ArgumentException("0 <= CharCode <= 255", NameOf(CharCode))

        Return Convert.ToChar(CharCode)
    End Function

    Public ReadOnly Property Now() As Date
        Get
            Return Date.Now
        End Get
    End Property

    Public ReadOnly Property Today() As Date
        Get
            Return Date.Today
        End Get
    End Property

    Public Function Left(str As String, length As Integer) As String
        ' A length longer than the string returns the whole string. A negative length or a Nothing
        ' string throws from Substring or from the Length access.
        Return If(length > str.Length, str.Substring(0, str.Length), str.Substring(0, length))
    End Function


    Public Function Mid(str As String, start As Integer) As String
        ' Passing str.Length as the length always reaches past the end from start, so the
        ' remainder is returned: Mid("abcdef", 3) gives "cdef".
        Return If(str Is Nothing, Nothing, Mid(str, start, str.Length()))
    End Function


    Public Function Mid(str As String, start As Integer, length As Integer) As String
        If start <= 0 Then Throw New ArgumentException("Start position must be greater than zero")
        If length < 0 Then Throw New ArgumentException("Length position must be greater or equal to zero")

        If length = 0 OrElse str Is Nothing Then Return ""

        Dim len As Integer = str.Length()

        ' start is one-based. Mid("abcdef", 2, 3) passes 2+3 <= 6 and returns Substring(1, 3) =
        ' "bcd". Mid("abcdef", 5, 9) returns "ef", and a start past the end gives an empty string.
        If start <= len Then
            If start + length <= len Then
                'Return whole length
                Return str.Substring(start - 1, length)
            Else
                'Return remaining portion
                Return str.Substring(start - 1)
            End If
        End If

        'Return empty string
        Return ""
    End Function


    Public Function IsDBNull(exp As Object) As Boolean
        Dim convertible As IConvertible = TryCast(exp, IConvertible)
        ' Nothing yields False. Otherwise only an IConvertible that reports TypeCode.DBNull, such
        ' as DBNull.Value, yields True.
        Return If(Not IsNothing(exp), (If(convertible Is Nothing, False, convertible.GetTypeCode() = TypeCode.DBNull)), False)
    End Function


    Public NotInheritable Class ControlChars
        Public Shared ReadOnly Property Back() As Char
            Get
                Return _Back
            End Get
        End Property
        Private Shared _Back As Char = System.Convert.ToChar(8)
        Public Shared ReadOnly Property Cr() As Char
            Get
                Return _Cr
            End Get
        End Property
        Private Shared _Cr As Char = System.Convert.ToChar(13)
        Public Shared ReadOnly Property CrLf() As String
            Get
                Return _CrLf
            End Get
        End Property
        ''' <summary>
        ''' CrLf is always a carriage return followed by a line feed, on every platform.
        ''' </summary>
        Private Shared _CrLf As String = System.Convert.ToChar(13) & System.Convert.ToChar(10)
        Public Shared ReadOnly Property FormFeed() As Char
            Get
                Return _FormFeed
            End Get
        End Property
        Private Shared _FormFeed As Char = System.Convert.ToChar(12)
        Public Shared ReadOnly Property Lf() As Char
            Get
                Return _Lf
            End Get
        End Property
        Private Shared _Lf As Char = System.Convert.ToChar(10)
        Public Shared ReadOnly Property NewLine() As String
            Get
                Return _NewLine
            End Get
        End Property
        ''' <summary>
        ''' Unlike CrLf, NewLine follows the platform's Environment.NewLine.
        ''' </summary>
        Private Shared _NewLine As String = Environment.NewLine
        Public Shared ReadOnly Property NullChar() As Char
            Get
                Return _NullChar
            End Get
        End Property
        Private Shared _NullChar As Char = System.Convert.ToChar(0)
        Public Shared ReadOnly Property Quote() As Char
            Get
                Return _Quote
            End Get
        End Property
        Private Shared _Quote As Char = System.Convert.ToChar(34)
        Public Shared ReadOnly Property Tab() As Char
            Get
                Return _Tab
            End Get
        End Property
        Private Shared _Tab As Char = System.Convert.ToChar(9)
        Public Shared ReadOnly Property VerticalTab() As Char
            Get
                Return _VerticalTab
            End Get
        End Property
        Private Shared _VerticalTab As Char = System.Convert.ToChar(11)
    End Class

    Public Function Fix(number As Double) As Double
        If number < 0.0 Then
            ' Truncates toward zero: Fix(-2.7) floors 2.7 to 2 and negates it to -2, whereas
            ' Int(-2.7) gives -3.
            Return -Math.Floor(-number)
        End If

        Return Math.Floor(number)
    End Function

    Public Function Val(input As String) As Double
        If input Is Nothing Then
            Return 0.0
        End If

        'REF: http://support.microsoft.com/kb/221824

        Dim value = 0.0
        Dim valueText = input.ToString()
        ' Reads only leading whitespace and unsigned digits with an optional fraction. Val("
        ' 12.5kg") is 12.5, Val("-3") is 0 and Val("1e3") is 1.
        Dim regex = New Regex("^\s*(\d+(?:\.\d+)?)", RegexOptions.Compiled)

        Dim match = regex.Match(valueText)
        If match.Success Then
            ' InvariantCulture keeps '.' as the decimal separator whatever the thread culture is.
            value = Double.Parse(match.Groups(1).Value, CultureInfo.InvariantCulture)
        End If

        Return value
    End Function

    Public Function InStr(string1 As String, string2 As String) As Integer
        ' A Nothing or empty string1 yields 0 before string2 is looked at. After that, an empty
        ' search string yields 1.
        If IsNothing(string1) OrElse string1.Length = 0 Then
            Return 0
        End If
        If IsNothing(string2) OrElse string2.Length = 0 Then
            Return 1
        End If
        ' The ordinal, zero-based IndexOf is shifted by one, so a miss (-1) becomes 0 and
        ' InStr("abc", "c") is 3.
        Return string1.IndexOf(string2, StringComparison.Ordinal) + 1
    End Function

    Public Function Int(number As Double) As Double
        ' Math.Floor rounds toward negative infinity, so Int(-2.3) is -3.
        Return Math.Floor(number)
    End Function


    ''' <summary>
    ''' True when value lies between min and max; the interval type says whether each bound counts.
    ''' </summary>
    Public Function interval(value As Double, min As Double, max As Double, type As IntervalType) As Boolean
        ' Only IncludeMinIncludeMax is handled. Any other IntervalType value falls through to
        ' False.
        Select Case type
            Case IntervalType.IncludeMinIncludeMax
                Return value >= min AndAlso value <= max
        End Select
        Return False
    End Function

End Module

''' <summary>
''' Which bounds of an interval belong to it, for <see cref="VBLang.interval"/>.
''' </summary>
Public Enum IntervalType
    IncludeMinIncludeMax
End Enum
