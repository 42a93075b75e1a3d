' Identifies one option of one part by its two keys and can carry a predicate over signatures,
' read back through SignatureDenyFilter. The predicate is either a delegate passed in directly or
' NCalc expression text turned into a delegate in the constructor. Keys and filter are set once at
' construction; only Id can change afterwards.
Imports CYSADEX.Core.Model.IOC

Namespace Model.OC
    Public Class OrderCodeOptionReference
        Private ReadOnly _PartKey As String
        Private ReadOnly _OptionKey As String
        ''' <summary>
        ''' Stays Nothing when no filter is given, so readers of SignatureDenyFilter must allow for
        ''' Nothing.
        ''' </summary>
        Private ReadOnly _SignatureDenyFilter As Func(Of ISignature, Boolean)
        ''' <summary>
        ''' One expression object is kept and reused by every call of the string-built filter.
        ''' </summary>
        Private _SignatureDenyExpression As NCalc.Expression

        Private Class SignatureDenyFilterContext
            Public Property S As String
        End Class

        Public Sub New(partKey As String, optionKey As String, Optional signatureDenyFilter As Func(Of ISignature, Boolean) = Nothing)
            _PartKey = partKey
            _OptionKey = optionKey
            _SignatureDenyFilter = signatureDenyFilter
        End Sub

        Public Sub New(partKey As String, optionKey As String, signatureDenyFilter As String)
            _PartKey = partKey
            _OptionKey = optionKey
            ' Nothing text leaves the filter Nothing, the same as the delegate constructor's
            ' default.
            If signatureDenyFilter IsNot Nothing Then
                _SignatureDenyExpression = New NCalc.Expression(signatureDenyFilter)
                ' Each call writes the signature's SignaturKey into parameter s of the shared
                ' expression, then converts the result with CBool. For the text s = 'X', a
                ' signature keyed X yields True.
                _SignatureDenyFilter = Function(signature As ISignature) As Boolean
                                           _SignatureDenyExpression.Parameters("s") = signature.SignaturKey
                                           Return CBool(_SignatureDenyExpression.Evaluate())
                                       End Function
            End If
        End Sub

        Private Function BuildSignatureDenyFilter(expressionString As String) As Func(Of ISignature, Boolean)
            _SignatureDenyExpression = New NCalc.Expression(expressionString)
            Dim lambda = _SignatureDenyExpression.ToLambda(Of SignatureDenyFilterContext, Boolean)()
            Return Function(signature As ISignature) lambda(New SignatureDenyFilterContext() With {.S = signature.SignaturKey})
        End Function

        ''' <summary>
        ''' The reference's place among the options its caller numbers.
        ''' </summary>
        Public Property Id As Integer

        Public ReadOnly Property PartKey As String
            Get
                Return _PartKey
            End Get
        End Property

        Public ReadOnly Property OptionKey As String
            Get
                Return _OptionKey
            End Get
        End Property

        Public ReadOnly Property SignatureDenyFilter As Func(Of ISignature, Boolean)
            Get
                Return _SignatureDenyFilter
            End Get
        End Property
    End Class
End Namespace
