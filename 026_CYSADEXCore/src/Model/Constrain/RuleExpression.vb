' Turns rule text into numeric or boolean results for an order code. RuleParser.Parse scans the
' text with regular expressions for references such as PART[p].OPT[o].SIG[s], OPT[o], SIG[s],
' MARKETAREA and OrderCodeAdditionalInfo[k]. It creates one RuleVariableBase subclass per match
' and bundles them with the text in a RuleExpression. Evaluate then replaces each reference by its
' current value from the order code and hands the resulting arithmetic string to the XPath engine.
' Bare OPT and SIG references take their part and option from the defaults given to Parse.
' PreParse reports which part and option keys a rule reads.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Xml.XPath
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Exceptions
Namespace Model.Constrain
''' <summary>
''' Read-only result of Parse: the raw rule text, the default part and option used for implicit
''' references, and the variables found, in the order Parse added them.
''' </summary>
Friend Class RuleExpression

    Private _DefaultPart As String
    Private _DefaultOption As String
    Private _Expression As String
    Private _Variables As List(Of RuleVariableBase)

    Public ReadOnly Property DefaultPart() As String
        Get
            Return _DefaultPart
        End Get
    End Property

    Public ReadOnly Property DefaultOption() As String
        Get
            Return _DefaultOption
        End Get
    End Property

    Public ReadOnly Property Expression() As String
        Get
            Return _Expression
        End Get
    End Property

    Public ReadOnly Property Variables() As List(Of RuleVariableBase)
        Get
            Return _Variables
        End Get
    End Property

    ''' <summary>
    ''' Stores the passed variable list itself, so later changes to that list show through
    ''' Variables.
    ''' </summary>
    Sub New(ByVal expression As String, ByVal defaultPartKey As String, ByVal defaultOptionKey As String, ByVal Variables As List(Of RuleVariableBase))
        _DefaultOption = defaultOptionKey
        _DefaultPart = defaultPartKey
        _Expression = expression
        _Variables = Variables
    End Sub

End Class

''' <summary>
''' Holds the reference patterns plus the market area and country. ConstantMarketareaOption reads
''' the country from the instance that the service locator returns, so SetMarketAreaAndCountry must
''' be called on that instance to affect MARKETAREA.
''' </summary>
Public Class RuleParser

    ''' <summary>
    ''' Each pattern captures bracketed names. A name runs up to the first closing bracket, so it
    ''' cannot contain ']'.
    ''' </summary>
    Const regex4FullQualifiedSigSearch As String = "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\].SIG\[(?<SignatureName>[^\]]+)\]"
    ''' <summary>
    ''' The negative lookahead keeps this from matching the part and option of a signature
    ''' reference. PART[a].OPT[b].SIG[c] yields no option match, while PART[a].OPT[b] on its own
    ''' does.
    ''' </summary>
    Const regex4FullQualifiedOptSearch As String = "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\](?!\.)"
    Const regex4FullQualifiedPartSearch As String = "PART\[(?<PartName>[^\]]+)\](?!\.)"

    ''' <summary>
    ''' The lookbehind skips an OPT[...] that follows a dot, so the option inside a fully qualified
    ''' reference is not counted again.
    ''' </summary>
    Const regex4OptionQualifiedSigSearch As String = "(?<!\.)OPT\[(?<OptionName>[^\]]+)\].SIG\[(?<SignatureName>[^\]]+)\]"

    ''' <summary>
    ''' Matches only a bare OPT[o], with no dot before it and none after it (as in OPT[o].SIG[s]).
    ''' </summary>
    Const regex4OptSearch As String = "(?<!\.)OPT\[(?<OptionName>[^\]]+)\](?!\.)"
    ''' <summary>
    ''' Nothing follows a signature, so no lookahead is needed. The lookbehind excludes the SIG of
    ''' qualified references.
    ''' </summary>
    Const regex4SigSearch As String = "(?<!\.)SIG\[(?<SignatureName>[^\]]+)\]"
    Const regex4VarSearch As String = "(?<!\.)VAR\[(?<KeyName>[^\]]+)\]"
    Const regex4MarketareaSearch As String = "(?<!\.)MARKETAREA(?!\.)"
    ''' <summary>
    ''' The key may be empty. OrderCodeAdditionalInfo[] is resolved with the title Property2OC
    ''' during replacement.
    ''' </summary>
    Const regex4OrderCodeAdditionalInfoSearch As String = "(?<identifier>OrderCodeAdditionalInfo)\[(?<key>[^\]]*)\]"

    ''' <summary>
    ''' Set together by SetMarketAreaAndCountry. Only _Country is read in the code here, when
    ''' MARKETAREA is resolved.
    ''' </summary>
    Friend _MarketArea As String
    Friend _Country As String

    Public Function GetMarketArea() As String
        Return _MarketArea
    End Function
    Public Function GetCountry() As String
        Return _Country
    End Function
    Public Sub SetMarketAreaAndCountry(ByVal newMarketArea As String, ByVal newCountry As String)
        _MarketArea = newMarketArea
        _Country = newCountry
    End Sub

    ''' <summary>
    ''' Lists a rule's dependencies without building variables. It returns 'part.option' for each
    ''' fully qualified option, the bare part name for each PART[p], and 'defaultPart.option' for
    ''' each bare OPT[o]. Signature references are not reported and duplicates are kept. Example:
    ''' 'PART[02].OPT[01] &gt; OPT[03]' with default part 09 gives {'02.01', '09.03'}.
    ''' </summary>
    Friend Function PreParse(ByVal expression As String, ByVal defaultPart As String) As List(Of String)
        Dim result As New List(Of String)

        Dim regFullQualifiedOpt = New System.Text.RegularExpressions.Regex(regex4FullQualifiedOptSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim regFullQualifiedPart = New System.Text.RegularExpressions.Regex(regex4FullQualifiedPartSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim regOpt = New System.Text.RegularExpressions.Regex(regex4OptSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim matches As System.Text.RegularExpressions.MatchCollection
        matches = regFullQualifiedOpt.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = match.Groups("PartName").Value
            Dim optionName As String = match.Groups("OptionName").Value
            result.Add(CreateKey(partName, optionName))
        Next

        matches = regFullQualifiedPart.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = match.Groups("PartName").Value
            result.Add(partName)
        Next

        matches = regOpt.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim optionName As String = match.Groups("OptionName").Value
            result.Add(CreateKey(defaultPart, optionName))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Collects one variable per match, longest reference form first. ReplaceVariablesByValue
    ''' substitutes names in this list order, so PART[a].OPT[b].SIG[c] is replaced before a shorter
    ''' SIG[c] could rewrite its tail. A reference that occurs twice yields two variables; the
    ''' second replacement then finds nothing left to replace.
    ''' </summary>
    Friend Function Parse(ByVal expression As String, ByVal defaultPart As String, ByVal defaultOption As String) As RuleExpression

        Dim Variables As New List(Of RuleVariableBase)

        Dim regFullQualifiedSig = New System.Text.RegularExpressions.Regex(regex4FullQualifiedSigSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim regFullQualifiedOpt = New System.Text.RegularExpressions.Regex(regex4FullQualifiedOptSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim regFullQualifiedPart = New System.Text.RegularExpressions.Regex(regex4FullQualifiedPartSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)

        Dim regOptionQualifiedSig = New System.Text.RegularExpressions.Regex(regex4OptionQualifiedSigSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)

        Dim regSig = New System.Text.RegularExpressions.Regex(regex4SigSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim regOpt = New System.Text.RegularExpressions.Regex(regex4OptSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)

        Dim regMarketare = New System.Text.RegularExpressions.Regex(regex4MarketareaSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim regOrdercodeaddinfo = New System.Text.RegularExpressions.Regex(regex4OrderCodeAdditionalInfoSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)

        Dim matches As System.Text.RegularExpressions.MatchCollection

        matches = regFullQualifiedSig.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = match.Groups("PartName").Value
            Dim optionName As String = match.Groups("OptionName").Value
            Dim signatureName As String = match.Groups("SignatureName").Value
            Dim var As RuleVariableBase
            var = New FullQualifiedSignature(partName, optionName, signatureName)
            Variables.Add(var)
        Next
        matches = regFullQualifiedOpt.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = match.Groups("PartName").Value
            Dim optionName As String = match.Groups("OptionName").Value
            Dim var As RuleVariableBase
            var = New FullQualifiedOption(partName, optionName)
            Variables.Add(var)
        Next
        matches = regFullQualifiedPart.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = match.Groups("PartName").Value
            Dim var As RuleVariableBase
            var = New FullQualifiedPart(partName)
            Variables.Add(var)
        Next
        ' Option-qualified signatures take the default part.
        matches = regOptionQualifiedSig.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = defaultPart
            Dim optionName As String = match.Groups("OptionName").Value
            Dim signatureName As String = match.Groups("SignatureName").Value
            Dim var As RuleVariableBase
            var = New OptionQualifiedSignature(partName, optionName, signatureName)
            Variables.Add(var)
        Next
        ' Bare signatures take both the default part and the default option. With an empty default
        ' option, the signature key text itself becomes the value (see RuleConstant.Value).
        matches = regSig.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = defaultPart
            Dim optionName As String = defaultOption
            Dim signatureName As String = match.Groups("SignatureName").Value
            Dim var As RuleVariableBase
            var = New ImplicitQualifiedSignature(partName, optionName, signatureName)
            Variables.Add(var)
        Next

        matches = regOpt.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim partName As String = defaultPart
            Dim optionName As String = match.Groups("OptionName").Value
            Dim var As RuleVariableBase
            var = New ImplicitQualifiedOption(partName, optionName)
            Variables.Add(var)
        Next

        ' MARKETAREA carries no key, so each occurrence adds an identical variable.
        matches = regMarketare.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim var As RuleVariableBase
            var = New ConstantMarketareaOption()
            Variables.Add(var)
        Next
        matches = regOrdercodeaddinfo.Matches(expression)
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim identifier = match.Groups("identifier").Value
            Dim key = match.Groups("key").Value
            Dim var As RuleVariableBase
            var = New OrderCodeAdditionalInfo(identifier, key)
            Variables.Add(var)
        Next

        Return New RuleExpression(expression, defaultPart, defaultOption, Variables)
    End Function

    ''' <summary>
    ''' Builds a dotted key: CreateKey("09", "03") gives "09.03", the format PreParse returns.
    ''' </summary>
    Friend Function CreateKey(ByVal partKey As String, ByVal optionKey As String) As String
        Return String.Format("{0}.{1}", partKey, optionKey)
    End Function

    Friend Function CreateKey(ByVal partKey As String, ByVal optionKey As String, ByVal signatureKey As String) As String
        Return String.Format("{0}.{1}.{2}", partKey, optionKey, signatureKey)
    End Function

    ''' <summary>
    ''' Substitutes current values, then evaluates. Any nonzero result counts as true, which matters
    ''' because a boolean XPath result converts to -1 for true.
    ''' </summary>
    Friend Function Evaluate(ByVal oc As IOC.IOrderCode, ByVal expression As RuleExpression) As Boolean

        Dim myNewExpression As String
        myNewExpression = ReplaceVariablesByValue(oc, expression.Expression, expression.Variables)

        Return Not Evaluate(myNewExpression).Value = 0
    End Function
    ''' <summary>
    ''' Parses the text afresh on every call and rebuilds all the patterns.
    ''' </summary>
    Friend Function Evaluate(ByVal oc As IOC.IOrderCode, ByVal expression As String, ByVal defaultPart As String, ByVal defaultOption As String) As Boolean
        Return Evaluate(oc, Parse(expression, defaultPart, defaultOption))
    End Function

    ''' <summary>
    ''' Replaces every occurrence of each variable's Name by plain text replacement, in list order.
    ''' Additional-info references are resolved by title from the order code instead of through
    ''' Value.
    ''' </summary>
    Friend Function ReplaceVariablesByValue(ByVal oc As IOC.IOrderCode, ByVal expression As String, ByVal variables As List(Of CYSADEX.Core.Model.Constrain.RuleVariableBase)) As String

        Dim result As String
        Dim newExpression = expression
        Dim regOrdercodeaddinfo = New System.Text.RegularExpressions.Regex(regex4OrderCodeAdditionalInfoSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim matches As System.Text.RegularExpressions.MatchCollection

        For idx As Integer = 0 To variables.Count - 1
            If variables(idx).Name.StartsWith("OrderCodeAdditionalInfo") Then
                matches = regOrdercodeaddinfo.Matches(variables(idx).Name)
                For Each match As System.Text.RegularExpressions.Match In matches
                    Dim key = match.Groups("key").Value
                    Dim title = If(String.IsNullOrEmpty(key), "Property2OC", key)
                    ' When several additional infos share the title, the first one is used.
                    Dim addInfo = oc.GetAdditionalInfos.Where(Function(x) x.Title = title).FirstOrDefault
                    ' Without an additional info of that title (Property2OC for an empty key), the
                    ' reference becomes 0 so the expression still evaluates.
                    If Not String.IsNullOrEmpty(addInfo?.Title) Then
                        newExpression = newExpression.Replace(variables(idx).Name, addInfo.Value)
                    Else
                        newExpression = newExpression.Replace(variables(idx).Name, "0")
                    End If
                Next
            Else
                ' Value(oc).ToString is inserted without quotes, so a text value lands in the
                ' expression as bare text.
                newExpression = newExpression.Replace(variables(idx).Name, variables(idx).Value(oc).ToString)
            End If
        Next

        result = newExpression
        Return result
    End Function

    ''' <summary>
    ''' A separate pass for VAR[key] references, which Parse does not collect. Each is replaced by
    ''' oc.GetValue(key). A Nothing value deletes the reference, because String.Replace with a null
    ''' replacement removes the match.
    ''' </summary>
    Friend Function ReplaceVariablesByValue(ByVal oc As IOC.IOrderCode, ByVal expression As String) As String
        Dim regVarQualified = New System.Text.RegularExpressions.Regex(regex4VarSearch, System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace)
        Dim matches As System.Text.RegularExpressions.MatchCollection = regVarQualified.Matches(expression)
        Dim newExpression = expression
        For Each match As System.Text.RegularExpressions.Match In matches
            Dim keyName As String = match.Groups("KeyName").Value
            Dim value As String = oc.GetValue(keyName)
            newExpression = newExpression.Replace("VAR[" + keyName + "]", value)
        Next
        Return newExpression
    End Function

    ''' <summary>
    ''' Rewrites the expression into XPath 1.0 syntax and evaluates it against an empty document.
    ''' Only literals, operators and functions can therefore contribute to the result.
    ''' </summary>
    Friend Function Evaluate(ByVal expression As String) As Double?
        Try

            ' Operator mapping: + and * get spaces around them, / becomes div, % becomes mod, |
            ' becomes or, & becomes and, and true/false become 1/0. Every lowercase x becomes
            ' multiplication, including an x inside substituted values. Example: '3x4+1' becomes
            ' '3 * 4 + 1', which evaluates to 13.
            Dim mathString As String = String.Format("{0}", New System.Text.RegularExpressions.Regex("([\+\*])").Replace(expression, " ${1} ").
                Replace("/", " div ").
                Replace("%", " mod ").
                Replace("true", " 1 ").
                Replace("false", " 0 ").
                Replace("x", " * ").
                Replace("|", " or ").
                Replace("&", " and "))

            ' A ! not followed by = becomes '1!=', so negation means 'not equal to 1'. '!true'
            ' becomes ' 1!= 1 ', which is false, and '!0' becomes ' 1!=0', which is true.
            mathString = String.Format("{0}", New System.Text.RegularExpressions.Regex("!(?!=)").Replace(mathString, " 1!="))

            Dim myResult As Object = New XPathDocument(New System.IO.StringReader("<r/>")).CreateNavigator().Evaluate(mathString)

            ' CDbl maps a boolean True to -1 and False to 0. A non-numeric string result throws
            ' here and ends in the catch.
            Return New Double?(CDbl(myResult))
        Catch ex As Exception
            ' Any failure is wrapped with the original, unrewritten expression in the message.
            Throw New OrderCodeException(OCExceptionType.RuleParserException, ex, String.Format("RuleParser.Evaluate('{0}')", expression))
        End Try
    End Function

End Class

''' <summary>
''' Base of all references. Name is the exact text that gets substituted, and Value supplies the
''' replacement.
''' </summary>
Friend MustInherit Class RuleVariableBase

    Protected _PartKey As String
    Protected _OptionKey As String

    Public MustOverride ReadOnly Property Name() As String
    Public MustOverride Function Value(ByVal oc As IOC.IOrderCode) As Object

    Public Sub New(ByVal partKey As String, ByVal optionKey As String)
        _PartKey = partKey
        _OptionKey = optionKey
    End Sub

End Class


''' <summary>
''' References resolved through the current signature of a part or an option.
''' </summary>
Friend MustInherit Class RuleVariable
    Inherits RuleVariableBase

    Sub New(ByVal partKey As String, ByVal optionKey As String)
        MyBase.New(partKey, optionKey)
    End Sub

    ''' <summary>
    ''' A Nothing option key reads the part's own current signature (PART[p]). Otherwise the
    ''' option's current signature is read.
    ''' </summary>
    Public Overrides Function Value(ByVal oc As CYSADEX.Core.Model.IOC.IOrderCode) As Object
        Dim result As Object
        If _OptionKey Is Nothing Then
            result = oc.GetPart(_PartKey).CurrentSignature.GetValue(Of Object)
        Else
            result = oc.GetPart(_PartKey).GetOption(_OptionKey).CurrentSignature.GetValue(Of Object)
        End If
        Return result
    End Function

End Class

''' <summary>
''' References that name a specific signature.
''' </summary>
Friend MustInherit Class RuleConstant
    Inherits RuleVariableBase

    Protected _SignatureKey As String

    Sub New(ByVal partKey As String, ByVal optionKey As String, ByVal signatureKey As String)
        MyBase.New(partKey, optionKey)
        _SignatureKey = signatureKey
    End Sub

    Public Overrides Function Value(ByVal oc As CYSADEX.Core.Model.IOC.IOrderCode) As Object
        Dim result As Object
        ' Without an option key, the signature key itself is the value: SIG[ABC] under an empty
        ' default option becomes ABC. Otherwise the named signature of that option is read.
        ' Nothing and empty both take the first branch, since VB compares Nothing equal to an
        ' empty string.
        If _OptionKey Is Nothing Or _OptionKey = String.Empty Then
            result = _SignatureKey
        Else
            result = oc.GetPart(_PartKey).GetOption(_OptionKey).GetSignature(_SignatureKey).GetValue(Of Object)
        End If
        Return result
    End Function

End Class


''' <summary>
''' PART[p]: Nothing as the option key routes Value to the part's current signature.
''' </summary>
Friend Class FullQualifiedPart
    Inherits RuleVariable

    Sub New(ByVal partKey As String)
        MyBase.New(partKey, Nothing)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return String.Format("PART[{0}]", _PartKey)
        End Get
    End Property

End Class

Friend Class FullQualifiedOption
    Inherits RuleVariable

    Sub New(ByVal partKey As String, ByVal optionKey As String)
        MyBase.New(partKey, optionKey)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return String.Format("PART[{0}].OPT[{1}]", _PartKey, _OptionKey)
        End Get
    End Property

End Class

Friend Class FullQualifiedSignature
    Inherits RuleConstant

    Sub New(ByVal partKey As String, ByVal optionKey As String, ByVal signatureKey As String)
        MyBase.New(partKey, optionKey, signatureKey)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return String.Format("PART[{0}].OPT[{1}].SIG[{2}]", _PartKey, _OptionKey, _SignatureKey)
        End Get
    End Property

End Class

Friend Class OptionQualifiedSignature
    Inherits RuleConstant

    Sub New(ByVal partKey As String, ByVal optionKey As String, ByVal signatureKey As String)
        MyBase.New(partKey, optionKey, signatureKey)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return String.Format("OPT[{0}].SIG[{1}]", _OptionKey, _SignatureKey)
        End Get
    End Property

End Class
Friend Class ImplicitQualifiedSignature
    Inherits RuleConstant

    Sub New(ByVal partKey As String, ByVal optionKey As String, ByVal signatureKey As String)
        MyBase.New(partKey, optionKey, signatureKey)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return String.Format("SIG[{0}]", _SignatureKey)
        End Get
    End Property

End Class


Friend Class ImplicitQualifiedOption
    Inherits RuleVariable

    Sub New(ByVal partKey As String, ByVal optionKey As String)
        MyBase.New(partKey, optionKey)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return String.Format("OPT[{0}]", _OptionKey)
        End Get
    End Property

End Class

''' <summary>
''' MARKETAREA resolves to a country code, not to a part or option. The keys passed to the base are
''' never read, because Value is overridden.
''' </summary>
Friend Class ConstantMarketareaOption
    Inherits RuleVariable

    Private Shared ReadOnly Property COUNTRIES As List(Of String) = New List(Of String) From {"DE", "CH", "AT", "NL", "LI", "JP", "AD", "AL", "BA", "BE", "BG", "BY", "CY",
        "CZ", "DK", "DZ", "EE", "EH", "ES", "FI", "FO", "FR", "GB", "GL", "GR", "HR",
        "HU", "IE", "IS", "IT", "KZ", "LT", "LU", "LV", "LY", "MA", "MC", "MD", "ME",
        "MK", "MT", "NO", "PL", "PT", "RO", "RS", "RU", "SE", "SI", "SK", "SM", "TN",
        "TR", "UA", "VA"}

    Sub New()
        MyBase.New("MARKETAREA", "MARKETAREA")
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "MARKETAREA"
        End Get
    End Property

    ''' <summary>
    ''' Uppercases the parser's country and returns it when it is in COUNTRIES. A Nothing or
    ''' unlisted country yields NL. Example: 'de' gives DE, and 'US' gives NL.
    ''' </summary>
    Public Overrides Function Value(ByVal oc As CYSADEX.Core.Model.IOC.IOrderCode) As Object
        ' Takes the parser from the service locator, not the parser that built this variable.
        Dim parser As RuleParser = ServiceLocator.Current.GetInstance(Of RuleParser)()
        If COUNTRIES.Contains(parser._Country?.ToString.ToUpper) Then
            Return parser._Country.ToString.ToUpper
        Else
            Return "NL"
        End If
    End Function
End Class

''' <summary>
''' OrderCodeAdditionalInfo[key]: the identifier is stored as the part key and the key as the option
''' key, so Name rebuilds the matched text. ReplaceVariablesByValue resolves these by their name
''' prefix and never calls the inherited Value for them.
''' </summary>
Friend Class OrderCodeAdditionalInfo
    Inherits RuleVariable

    Sub New(ByVal title As String, ByVal value As String)
        MyBase.New(title, value)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return String.Format("{0}[{1}]", _PartKey, _OptionKey)
        End Get
    End Property

End Class
End Namespace
