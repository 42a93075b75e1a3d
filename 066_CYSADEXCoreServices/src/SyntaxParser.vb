' Resolves configuration expressions against the current state of an order code. Three regex
' patterns recognise a plain PART[..].OPT[..] reference and two "if:...;then:...;else:..."
' conditions, which pick a branch by comparing an option's current presentation with a SIG value.
' EvaluatePresentation is the entry point for presentation strings: "if:" strings go to the regex
' condition parser, and "NCALC:" strings go to an NCalc expression whose custom functions read
' signatures from the order code. The ParseTargetPartAndOption overloads work out which part and
' option an expression targets, falling back from the conditional form to the plain form. Each
' method builds its own Regex, so calls share no state.
Imports System.Text.RegularExpressions
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports NCalc

Public Class SyntaxParser
    ''' <summary>
    ''' Has two named groups, so a match has three groups. The negative lookahead rejects a
    ''' reference that continues with a further "." member.
    ''' </summary>
    Private Const regex4FullQualifiedOptSearch As String = "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\](?!\.)"
    ''' <summary>
    ''' Has five named groups (part, option, signature, then-value, else-value), which gives six
    ''' groups counted by ParseTargetPresentation.
    ''' </summary>
    Private Const regex4ConditionSearchPresentation As String = "if:PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]=SIG\[(?<SignatureName>[^\]]+)\];then:\[(?<TrueValue>[^\]]+)\];else:\[(?<FalseValue>[^\]]+)\]"
    ''' <summary>
    ''' Has seven named groups, which gives eight groups. Groups 4-5 are the then-target and groups
    ''' 6-7 are the else-target.
    ''' </summary>
    Private Const regex4ConditionSearchPartOption As String = "if:PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]=SIG\[(?<SignatureName>[^\]]+)\];then:PART\[(?<PartNameTrue>[^\]]+)\].OPT\[(?<OptionNameTrue>[^\]]+)\];else:PART\[(?<PartNameFalse>[^\]]+)\].OPT\[(?<OptionNameFalse>[^\]]+)\]"

    ''' <summary>
    ''' Tries the conditional form first. If it does not match, the plain overload fills part and
    ''' option through the shared ByRef arguments.
    ''' </summary>
    Public Function ParseTargetPartAndOption(expression As String, currentOrdercode As OrderCode, ByRef part As String, ByRef [option] As String) As Boolean

        part = String.Empty
        [option] = String.Empty


        Dim regex As String = regex4ConditionSearchPartOption
        expression = expression.Trim()
        Dim testExp As Regex = New Regex(regex, RegexOptions.IgnoreCase)

        Dim m As MatchCollection = testExp.Matches(expression)

        If m.Count > 0 Then
            If m(0).Groups.Count = 8 Then
                Dim partName As String = m(0).Groups(1).Value
                Dim optionName As String = m(0).Groups(2).Value
                Dim sigName As String = m(0).Groups(3).Value

                ' Example: for "if:PART[A].OPT[B]=SIG[1];then:PART[C].OPT[D];else:PART[E].OPT[F]",
                ' the target is C/D when option B of part A currently presents "1", and E/F
                ' otherwise.
                If currentOrdercode.GetPart(partName).GetOption(optionName).CurrentPresentation = sigName Then
                    part = m(0).Groups(4).Value
                    [option] = m(0).Groups(5).Value
                Else
                    part = m(0).Groups(6).Value
                    [option] = m(0).Groups(7).Value
                End If
            End If
        Else
            ' The Boolean result is discarded, because the ByRef outputs are enough for the length
            ' check below.
            ParseTargetPartAndOption(expression, part, [option])
        End If

        ' Succeeds only when both names are non-empty. A conditional match with an unexpected
        ' group count leaves them empty and returns False.
        Return part.Length > 0 AndAlso [option].Length > 0
    End Function

    Public Function ParseTargetPartAndOption(expression As String, ByRef part As String, ByRef [option] As String) As Boolean

        part = String.Empty
        [option] = String.Empty


        Dim regex As String = regex4FullQualifiedOptSearch
        expression = expression.Trim()
        Dim testExp As Regex = New Regex(regex, RegexOptions.IgnoreCase)

        Dim m As MatchCollection = testExp.Matches(expression)

        If m.Count > 0 Then
            ' Only the first match is used, and the pattern is unanchored, so leading text before
            ' the reference is ignored.
            If m(0).Groups.Count = 3 Then
                part = m(0).Groups(1).Value
                [option] = m(0).Groups(2).Value
            End If
        End If

        Return part.Length > 0 AndAlso [option].Length > 0
    End Function

    ''' <summary>
    ''' Unlike the part/option overload, there is no fallback here: an unmatched expression throws
    ''' instead of returning False.
    ''' </summary>
    Public Function ParseTargetPresentation(expression As String, currentOrdercode As OrderCode, ByRef value As String) As Boolean

        value = String.Empty

        Dim regex As String = regex4ConditionSearchPresentation
        expression = expression.Trim()
        Dim testExp As Regex = New Regex(regex, RegexOptions.IgnoreCase)

        Dim m As MatchCollection = testExp.Matches(expression)

        If m.Count > 0 Then
            If m(0).Groups.Count = 6 Then
                Dim partName As String = m(0).Groups(1).Value
                Dim optionName As String = m(0).Groups(2).Value
                Dim sigName As String = m(0).Groups(3).Value
                ' Example: for "if:PART[A].OPT[B]=SIG[1];then:[X];else:[Y]", the value is X when
                ' option B of part A currently presents "1", and Y otherwise.
                If currentOrdercode.GetPart(partName).GetOption(optionName).CurrentPresentation = sigName Then
                    value = m(0).Groups(4).Value
                Else
                    value = m(0).Groups(5).Value
                End If
            End If
        Else
            Throw New NotSupportedException("Presentation format contains condition with unsupported form. Please change it to 'if:PART[xx].OPT[xx]=SIG[x];then:PART[xx].OPT[xx];else:PART[xx].OPT[xx]'")
        End If

        Return value.Length > 0

    End Function

    ''' <summary>
    ''' Any string without an "if:" or "NCALC:" prefix, including null or empty, is returned
    ''' unchanged. The same holds when parsing yields no value.
    ''' </summary>
    Public Function EvaluatePresentation(presentationString As String, orderCode As OrderCode) As String
        Dim retval As String = presentationString
        If Not String.IsNullOrEmpty(presentationString) Then
            ' This prefix check is case-sensitive, even though the regexes ignore case, so "IF:"
            ' is treated as a literal presentation.
            If presentationString.StartsWith("if:") OrElse presentationString.StartsWith("NCALC:") Then
                Dim value As String = String.Empty
                If presentationString.StartsWith("NCALC:") Then
                    ' Replace removes every occurrence of "NCALC:" in the string, not only the
                    ' leading one.
                    presentationString = presentationString.Replace("NCALC:", String.Empty)
                    If ParseTargetPresentationNcalc(presentationString, orderCode, value) Then
                        retval = value
                    End If

                Else
                    If ParseTargetPresentation(presentationString, orderCode, value) Then
                        retval = value
                    End If
                End If

            End If
        End If
        Return retval
    End Function

    Private Function ParseTargetPresentationNcalc(expression As String, currentOrdercode As OrderCode, ByRef value As String) As Boolean

        ' An empty or whitespace result counts as failure, so the caller keeps the original
        ' string.
        value = Evaluate(expression, currentOrdercode)
        If Not String.IsNullOrWhiteSpace(value) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Evaluates an NCalc expression in which three custom functions read from the given order
    ''' code. Each of them takes the part key and then the option key as arguments.
    ''' </summary>
    Public Function Evaluate(expression As String, currentOrdercode As OrderCode) As String

        Dim e As New Expression(expression)

        AddHandler e.EvaluateFunction, Sub(name, args)

                                           Select Case name
                                               Case "GetSignatureAsInt"
                                                   ' Integer.Parse throws when the current signature's
                                                   ' presentation is not numeric text.
                                                   args.Result = Integer.Parse(currentOrdercode.GetPart(args.Parameters(0).Evaluate()).GetOption(args.Parameters(1).Evaluate()).CurrentSignature.Presentation)
                                               Case "GetSignatureAsString"
                                                   Dim partKey As String = CStr(args.Parameters(0).Evaluate())
                                                   Dim optionKey As String = CStr(args.Parameters(1).Evaluate())

                                                   Dim thisSig = currentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature
                                                   ' A null presentation becomes an empty string, so
                                                   ' string comparisons inside the expression do not
                                                   ' receive null.
                                                   args.Result = If(thisSig.Presentation, String.Empty)

                                               Case "GetPossiblySelectableSignature"
                                                   Dim partKey As String = CStr(args.Parameters(0).Evaluate())
                                                   Dim optionKey As String = CStr(args.Parameters(1).Evaluate())

                                                   Dim thisSig = currentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature

                                                   ' The alternatives are the selectable signatures
                                                   ' whose presentation differs from the current one.
                                                   Dim sigsFiltered = (From s In currentOrdercode.GetPart(partKey).GetOption(optionKey).GetSignatures Where s.State = AccessStateSignature.Selectable AndAlso Not s.Presentation = thisSig.Presentation).ToList()
                                                   args.Result = thisSig.SignaturKey
                                                   If sigsFiltered?.Count > 0 Then
                                                       ' Yields the key of the first alternative. With no
                                                       ' alternative, the current signature's key stays as
                                                       ' the result.
                                                       args.Result = sigsFiltered.FirstOrDefault().SignaturKey
                                                   End If
                                           End Select

                                       End Sub


        ' The handler is attached before evaluation, so custom function calls are resolved during
        ' this call.
        Return e.Evaluate()


    End Function


End Class
