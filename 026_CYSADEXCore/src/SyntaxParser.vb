Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports CYSADEX.Core.Model.OC
Imports CommonServiceLocator

''' <summary>
''' Help syntax testing on signature state
''' </summary>
Public Class SyntaxParser

    ''' <summary>
    ''' Testing Regex here: https://regex101.com/
    ''' </summary>
    Private Const regex4FullQualifiedOptSearch As String = "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\](?!\.)"

    ''' <summary>
    ''' Testing Regex here: https://regex101.com/
    ''' </summary>
    Private Const regex4ConditionSearchPresentation As String = "if:PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]=SIG\[(?<SignatureName>[^\]]+)\];then:\[(?<TrueValue>[^\]]+)\];else:\[(?<FalseValue>[^\]]+)\]"

    ''' <summary>
    ''' Testing Regex here: https://regex101.com/
    ''' </summary>
    Private Const regex4ConditionSearchPartOption As String = "if:PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]=SIG\[(?<SignatureName>[^\]]+)\];then:PART\[(?<PartNameTrue>[^\]]+)\].OPT\[(?<OptionNameTrue>[^\]]+)\];else:PART\[(?<PartNameFalse>[^\]]+)\].OPT\[(?<OptionNameFalse>[^\]]+)\]"

    ''' <summary>
    ''' Tests expression for target part and option in current ordercode.
    ''' </summary>
    ''' <param name="expression">Possible condition expression containing relationship part and option after if condition to exlicitely execute then and else condition.</param>
    ''' <param name="currentOrdercode">Current order code values to check values on.</param>
    ''' <param name="part">Target part name from expression, if condition expression is true.</param>
    ''' <param name="option">Target option name from expression, if condition expression is true.</param>
    ''' <returns>True if expression is evaluated to true.</returns>
    ''' <remarks>As output part and option return the current values as default, even if expression is false.</remarks>
    Public Function ParseTargetPartAndOption(expression As String, currentOrdercode As OrderCode, <Out()> ByRef part As String, <Out()> ByRef [option] As String) As Boolean
        ' Outputs are cleared first so every path leaves them assigned, including a match with
        ' an unexpected group count.
        part = String.Empty
        [option] = String.Empty

        Dim regex As String = regex4ConditionSearchPartOption
        Dim success As Boolean = False
        ' A Nothing expression throws here.
        expression = expression.Trim
        ' IgnoreCase lets "IF:" or "part[" match as well; the captured names are used exactly
        ' as written.
        Dim rgx As New Regex(regex, RegexOptions.IgnorePatternWhitespace Or RegexOptions.IgnoreCase)
        Dim matches As MatchCollection = rgx.Matches(expression)
        If matches.Count > 0 Then
            ' Group 0 plus the seven named groups. Because every group is named, numbers 1 to
            ' 7 follow their order in the pattern, so adding an unnamed group would shift
            ' every index.
            If matches(0).Groups.Count = 8 Then
                Dim partNameChecke = matches(0).Groups(1).Value
                Dim optionNameChecke = matches(0).Groups(2).Value
                Dim signatureNameChecke = matches(0).Groups(3).Value
                ' Compares the option's current presentation with the SIG name. For example,
                ' SIG[2] picks the then branch only when that presentation is "2".
                If currentOrdercode.GetPart(partNameChecke).GetOption(optionNameChecke).CurrentPresentation = signatureNameChecke Then
                    part = matches(0).Groups(4).Value 'returns True case attribute values
                    [option] = matches(0).Groups(5).Value
                Else
                    part = matches(0).Groups(6).Value 'returns False case attribute values
                    [option] = matches(0).Groups(7).Value
                End If
            End If
        Else
            'returns TARGET values
            ParseTargetPartAndOption(expression, part, [option])
        End If
        ' True whenever both outputs are filled, so a false condition with a filled else
        ' branch also returns True.
        success = part.Length > 0 AndAlso [option].Length > 0
        Return success
    End Function

    ''' <param name="expression">Possible condition expression containing relationship part and option after if condition to exlicitely execute then and else condition.</param>
    ''' <param name="part">Target part name from expression, if condition expression is true.</param>
    ''' <param name="option">Target option name from expression, if condition expression is true.</param>
    ''' <returns>True if expression is evaluated to true.</returns>
    Public Function ParseTargetPartAndOption(expression As String, <Out()> ByRef part As String, <Out()> ByRef [option] As String) As Boolean
        part = String.Empty
        [option] = String.Empty

        Dim regex As String = regex4FullQualifiedOptSearch
        Dim success As Boolean = False
        expression = expression.Trim
        Dim rgx As New Regex(regex, RegexOptions.IgnorePatternWhitespace Or RegexOptions.IgnoreCase)
        Dim matches As MatchCollection = rgx.Matches(expression)
        If matches.Count > 0 Then
            ' Group 0 plus PartName and OptionName.
            If matches(0).Groups.Count = 3 Then
                part = matches(0).Groups(1).Value
                [option] = matches(0).Groups(2).Value
            End If
        End If
        success = part.Length > 0 AndAlso [option].Length > 0
        Return success
    End Function

    ''' <summary>
    ''' Evaluates presentation from condition string.
    ''' </summary>
    ''' <param name="expression">Condition expression used to extract presentation from, if condition evaluates to true.</param>
    ''' <param name="currentOrdercode">Current order code values to check values on.</param>
    ''' <param name="value">Presentation to return, if condition string is true.</param>
    ''' <returns>True if expression is evaluated to true.</returns>
    Public Function ParseTargetPresentation(expression As String, currentOrdercode As OrderCode, <Out()> ByRef value As String) As Boolean
        value = String.Empty

        Dim regex As String = regex4ConditionSearchPresentation
        Dim success As Boolean = False
        expression = expression.Trim
        Dim rgx As New Regex(regex, RegexOptions.IgnorePatternWhitespace Or RegexOptions.IgnoreCase)
        Dim matches As MatchCollection = rgx.Matches(expression)
        If matches.Count > 0 Then
            ' Group 0 plus the five named groups.
            If matches(0).Groups.Count = 6 Then
                Dim partName = matches(0).Groups(1).Value
                Dim optionName = matches(0).Groups(2).Value
                Dim signatureName = matches(0).Groups(3).Value
                If currentOrdercode.GetPart(partName).GetOption(optionName).CurrentPresentation = signatureName Then
                    value = matches(0).Groups(4).Value 'returns True case attribute values
                Else
                    value = matches(0).Groups(5).Value 'returns False case attribute values
                End If
            End If
        Else
            ' Unlike the part and option parser, there is no fallback to a plain form. Any
            ' text that fails the pattern throws, and EvaluatePresentation does not catch it.
            Throw New NotSupportedException("Presentation format contains condition with unsupported form. Please change it to 'if:PART[xx].OPT[xx]=SIG[x];then:PART[xx].OPT[xx];else:PART[xx].OPT[xx]'")
        End If
        ' Either branch counts as success. Bracketed values cannot contain "]", because the
        ' pattern stops at the first one.
        success = value.Length > 0
        Return success
    End Function

    Public Function EvaluatePresentation(ByVal presentationString As String, ByVal orderCode As OrderCode) As String
        Dim evaluatedPresentation As String = presentationString
        ' Prefixes are checked case-sensitively, and anything else, including Nothing, is
        ' returned unchanged. For example, "if:PART[A].OPT[B]=SIG[1];then:[X];else:[Y]" gives
        ' "X" when option B of part A currently shows "1", and "Y" otherwise.
        If Not String.IsNullOrEmpty(presentationString) AndAlso (presentationString.StartsWith("if:") OrElse presentationString.StartsWith("NCALC:")) Then
            Dim value As String = String.Empty
            If presentationString.StartsWith("NCALC:") Then
                ' Replace removes every "NCALC:" in the string, not only the prefix.
                presentationString = presentationString.Replace("NCALC:", String.Empty)
                If Me.ParseTargetPresentationNcalc(presentationString, orderCode, value) Then
                    evaluatedPresentation = value
                End If
            Else
                If Me.ParseTargetPresentation(presentationString, orderCode, value) Then
                    evaluatedPresentation = value
                End If
            End If
        End If
        Return evaluatedPresentation
    End Function

    ''' <returns>Empty string if expression evaluates to False. Any value returned if expression evaluates to True.</returns>
    Private Function ParseTargetPresentationNcalc(expression As String, currentOrdercode As OrderCode, <Out()> ByRef value As String) As Boolean
        ' Exceptions from NCalc propagate. A blank or whitespace result counts as failure, and
        ' the caller then keeps the original text.
        value = Me.Evaluate(expression, currentOrdercode)
        Return Not String.IsNullOrWhiteSpace(value)
    End Function

    ''' <summary>
    ''' Evaluates given NCalc expression with CYSADEX custom functions.
    ''' </summary>
    Public Function Evaluate(expression As String, currentOrdercode As OrderCode) As String
        Dim e As NCalc.Expression = New NCalc.Expression(expression)
        ' Each call attaches a fresh handler to a new expression, capturing currentOrdercode.
        ' Function names not listed here leave args.Result untouched.
        AddHandler e.EvaluateFunction, Function(name As String, args As NCalc.FunctionArgs)
                                           Select Case name
                                               Case "GetSignatureAsInt"
                                                   ' Int32.Parse throws for a presentation that is not
                                                   ' a whole number, and the exception leaves Evaluate.
                                                   args.Result = Int32.Parse(currentOrdercode.GetPart(args.Parameters(0).Evaluate()).GetOption(args.Parameters(1).Evaluate()).CurrentSignature.Presentation)
                                                   Exit Select
                                               Case "GetSignatureAsString"
                                                   Dim partName As String = args.Parameters(0).Evaluate()
                                                   Dim optionName As String = args.Parameters(1).Evaluate()
                                                   Dim signatureName As CYSADEX.Core.Model.IOC.ISignature = currentOrdercode.GetPart(partName).GetOption(optionName).CurrentSignature
                                                   ' A Nothing presentation becomes an empty string.
                                                   args.Result = If(signatureName.Presentation, String.Empty)
                                                   Exit Select
                                               Case "GetSignatureKey"
                                                   Dim partName As String = args.Parameters(0).Evaluate()
                                                   Dim optionName As String = args.Parameters(1).Evaluate()
                                                   Dim signatureName As CYSADEX.Core.Model.IOC.ISignature = currentOrdercode.GetPart(partName).GetOption(optionName).CurrentSignature
                                                   args.Result = If(signatureName.SignaturKey, String.Empty)
                                                   Exit Select
                                               ' Same result as GetSignatureKey; keep the two in
                                               ' step.
                                               Case "GetSig" 'Short form see above
                                                   Dim partName As String = args.Parameters(0).Evaluate()
                                                   Dim optionName As String = args.Parameters(1).Evaluate()
                                                   Dim signatureName As CYSADEX.Core.Model.IOC.ISignature = currentOrdercode.GetPart(partName).GetOption(optionName).CurrentSignature
                                                   args.Result = If(signatureName.SignaturKey, String.Empty)
                                                   Exit Select
                                               Case "GetPossiblySelectableSignature"
                                                   'This custom function is provided to return first possibly selectable signature or current signature
                                                   Dim possiblySelectableSig As CYSADEX.Core.Model.IOC.ISignature

                                                   Dim partName As String = args.Parameters(0).Evaluate()
                                                   Dim optionName As String = args.Parameters(1).Evaluate()
                                                   possiblySelectableSig = currentOrdercode.GetPart(partName).GetOption(optionName).CurrentSignature

                                                   ' Skips every signature whose presentation equals
                                                   ' the current one. The first candidate follows the
                                                   ' order of GetSignatures.
                                                   Dim possibleSelectable As List(Of CYSADEX.Core.Model.IOC.ISignature) = currentOrdercode.GetPart(partName).GetOption(optionName).GetSignatures().Where(Function(s) s.State = CYSADEX.Core.Model.Enumeration.AccessStateSignature.Selectable AndAlso Not s.Presentation = possiblySelectableSig.Presentation).ToList()
                                                   ' If no other selectable signature exists, the
                                                   ' result is the key of the current signature.
                                                   args.Result = possiblySelectableSig.SignaturKey
                                                   If (Not possibleSelectable Is Nothing) AndAlso possibleSelectable.Count > 0 Then
                                                       args.Result = possibleSelectable.FirstOrDefault().SignaturKey
                                                   End If
                                                   Exit Select
                                               Case "GetSeriesTitle"
                                                   Dim partName As String = args.Parameters(0).Evaluate()
                                                   Dim title As String = currentOrdercode.GetPart(partName).CurrentSignature.Title
                                                   args.Result = If(title, String.Empty)
                                                   Exit Select
                                               Case "GetSeriesPresentation"
                                                   Dim partName As String = args.Parameters(0).Evaluate()
                                                   Dim presentation As String = currentOrdercode.GetPart(partName).CurrentSignature.Presentation
                                                   args.Result = If(presentation, String.Empty)
                                                   Exit Select
                                               Case "ConvertBinToHex"
                                                   'Convert values (0 or 1 or none) into normalized (4) binary group, convert this binary string into integer and then to hex string
                                                   Dim firstOrderCodeOptionSign As String = args.Parameters(0).Evaluate()
                                                   Dim secondOrderCodeOptionSign As String = args.Parameters(1).Evaluate()
                                                   Dim thirdOrderCodeOptionSign As String = args.Parameters(2).Evaluate()
                                                   Dim fourthOrderCodeOptionSign As String = args.Parameters(3).Evaluate()
                                                   ' The fourth argument becomes the most significant
                                                   ' bit. For example, first "1", second "0", third
                                                   ' "none" and fourth "1" give "1001", which is
                                                   ' decimal 9 and result "9"; four "1" values give
                                                   ' "F".
                                                   Dim binaryStringOf4 As String = String.Format("{0}{1}{2}{3}", fourthOrderCodeOptionSign.Replace("none", 0), thirdOrderCodeOptionSign.Replace("none", 0), secondOrderCodeOptionSign.Replace("none", 0), firstOrderCodeOptionSign.Replace("none", 0))
                                                   ' Throws FormatException if the joined text holds
                                                   ' anything but 0 and 1, for example "None" with a
                                                   ' capital N.
                                                   Dim dec As Integer = Convert.ToInt32(binaryStringOf4, 2)
                                                   args.Result = Convert.ToString(dec, 16).ToUpper()
                                                   Exit Select
                                               Case "GetCountry"
                                                   'Returns the current user's country.
                                                   Dim country As String = ServiceLocator.Current.GetInstance(Of Model.Constrain.RuleParser).GetCountry()

                                                   args.Result = country
                                                   Exit Select
                                           End Select
                                           Return Nothing
                                       End Function
        ' Returned as a String, so a numeric result such as 3 comes back as "3".
        Return e.Evaluate()
    End Function

End Class
