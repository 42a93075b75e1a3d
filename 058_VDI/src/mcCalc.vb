' Computes the value while parsing it, by recursive descent. evaluate strips spaces and calls
' Comparison, and each level calls the next tighter one: Sum, Product, Power, Unary, then Operand.
' Operand goes back to Comparison inside parentheses and function arguments. Every level advances
' the shared cursor _Pos over _Text, so one instance must not run two evaluations at once.
Imports System.Globalization

''' <summary>
''' Evaluates the arithmetic expressions of the VDI 3805 geometry records after ReplaceVars has put
''' the values in: numbers, + - * / ^, parentheses, the comparison &gt; (1 or 0), PI and the functions
''' MAX, MIN, COS, SIN, TAN, ATAN, ASIN, ACOS (angles in degrees), SQRT, FLOOR and ROUND (half away
''' from zero, an optional second argument gives the digits). A name that is no function gives NaN,
''' so a variable that ReplaceVars wrote as "missing" shows as NaN in the record.
''' </summary>
Public Class mcCalc

    Private _Text As String
    Private _Pos As Integer

    Public Function evaluate(expression As String) As Double
        ' Nothing becomes empty text, which then fails in Operand with a FormatException.
        _Text = If(expression, String.Empty).Replace(" ", "")
        _Pos = 0
        Dim result = Comparison()
        ' Text the grammar cannot continue with, such as the closing parenthesis in "2)", is an
        ' error rather than being ignored.
        If _Pos < _Text.Length Then Throw New FormatException(String.Format("Unexpected '{0}' in '{1}'", _Text(_Pos), expression))
        Return result
    End Function

    Private Function Peek() As Char
        ' The null character at the end matches no operator, digit or letter, so every loop stops
        ' there.
        Return If(_Pos < _Text.Length, _Text(_Pos), ControlChars.NullChar)
    End Function

    Private Function Comparison() As Double
        Dim left = Sum()
        While Peek() = ">"c
            _Pos += 1
            ' Evaluated left to right, so "3>2>0" is (3>2)>0, which is 1>0 and gives 1. A NaN
            ' operand compares false and gives 0.
            left = If(left > Sum(), 1.0, 0.0)
        End While
        Return left
    End Function

    Private Function Sum() As Double
        Dim left = Product()
        While Peek() = "+"c OrElse Peek() = "-"c
            Dim op = Peek()
            _Pos += 1
            Dim right = Product()
            left = If(op = "+"c, left + right, left - right)
        End While
        Return left
    End Function

    Private Function Product() As Double
        Dim left = Power()
        While Peek() = "*"c OrElse Peek() = "/"c
            Dim op = Peek()
            _Pos += 1
            Dim right = Power()
            ' Division by zero raises nothing; it gives Infinity or NaN.
            left = If(op = "*"c, left * right, left / right)
        End While
        Return left
    End Function

    Private Function Power() As Double
        Dim base = Unary()
        If Peek() = "^"c Then
            _Pos += 1
            ' The exponent recurses into Power, so powers group to the right: "2^3^2" is 2^9 =
            ' 512. The base comes from Unary, so "-2^2" is 4.
            Return Math.Pow(base, Power())
        End If
        Return base
    End Function

    Private Function Unary() As Double
        If Peek() = "-"c Then
            _Pos += 1
            Return -Unary()
        ElseIf Peek() = "+"c Then
            _Pos += 1
            Return Unary()
        End If
        Return Operand()
    End Function

    Private Function Operand() As Double
        Dim c = Peek()
        If c = "("c Then
            _Pos += 1
            Dim inner = Comparison()
            Expect(")"c)
            Return inner
        End If
        Dim start = _Pos
        If Char.IsDigit(c) OrElse c = "."c Then
            ' A text like "1.2.3" is taken whole here and then makes Double.Parse throw.
            While Char.IsDigit(Peek()) OrElse Peek() = "."c
                _Pos += 1
            End While
            ' Takes an exponent part, so "1.5E3" reads as 1500.
            If Char.ToUpperInvariant(Peek()) = "E"c Then
                _Pos += 1
                If Peek() = "+"c OrElse Peek() = "-"c Then _Pos += 1
                While Char.IsDigit(Peek())
                    _Pos += 1
                End While
            End If
            Return Double.Parse(_Text.Substring(start, _Pos - start), NumberStyles.Float, CultureInfo.InvariantCulture)
        End If
        While Char.IsLetterOrDigit(Peek()) OrElse Peek() = "_"c
            _Pos += 1
        End While
        If _Pos = start Then Throw New FormatException(String.Format("Unexpected '{0}' in '{1}'", c, _Text))
        Dim name = _Text.Substring(start, _Pos - start).ToUpperInvariant()
        If name = "PI" Then Return Math.PI
        ' A bare name other than PI yields NaN, which carries through any arithmetic.
        If Peek() <> "("c Then Return Double.NaN
        _Pos += 1
        ' At least one argument is always read, so Apply can use args(0). "MAX()" fails on the
        ' closing parenthesis.
        Dim args As New List(Of Double) From {Comparison()}
        While Peek() = ","c
            _Pos += 1
            args.Add(Comparison())
        End While
        Expect(")"c)
        Return Apply(name, args)
    End Function

    Private Sub Expect(c As Char)
        If Peek() <> c Then Throw New FormatException(String.Format("'{0}' expected in '{1}'", c, _Text))
        _Pos += 1
    End Sub

    Private Shared Function Apply(name As String, args As List(Of Double)) As Double
        Const DEG As Double = Math.PI / 180
        ' Functions other than MAX, MIN and ROUND read only this first argument and ignore any
        ' others.
        Dim x = args(0)
        Select Case name
            Case "MAX" : Return args.Max()
            Case "MIN" : Return args.Min()
            ' Angles go in as degrees, so SIN(30) is 0.5. The inverse functions return degrees, so
            ' ASIN(1) is 90.
            Case "SIN" : Return Math.Sin(x * DEG)
            Case "COS" : Return Math.Cos(x * DEG)
            Case "TAN" : Return Math.Tan(x * DEG)
            Case "ASIN" : Return Math.Asin(x) / DEG
            Case "ACOS" : Return Math.Acos(x) / DEG
            Case "ATAN" : Return Math.Atan(x) / DEG
            Case "SQRT" : Return Math.Sqrt(x)
            Case "FLOOR" : Return Math.Floor(x)
            ' ROUND(2.5) is 3, ROUND(-2.5) is -3 and ROUND(1.256,2) is 1.26.
            Case "ROUND" : Return Math.Round(x, If(args.Count > 1, CInt(args(1)), 0), MidpointRounding.AwayFromZero)
            Case Else : Return Double.NaN
        End Select
    End Function

End Class
