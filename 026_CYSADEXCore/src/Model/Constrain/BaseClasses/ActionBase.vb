' Supplies order-code actions with settings read from one XML element. Part and Opt come from
' attributes of that element, while formulas and other settings come from its child elements.
' Helpers fetch child texts by name, replace order-code variables through a RuleParser taken from
' the service locator, and evaluate the result to a number or Boolean. Element must be set before
' Part, Opt or any child lookup is used. Subclasses supply Execute to apply the change and return
' change records. Regex helpers pull bracketed names that follow the SIG, PART or OPT prefixes out
' of parameter text.
Imports System.IO
Imports System.Xml.Schema
Imports NLog
Imports System.Text.RegularExpressions
Imports CYSADEX.Core.Model.Constrain.Interfaces
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions

Namespace Model.Constrain.BaseClasses

    Public MustInherit Class ActionBase
        Implements IOCAction

#Region "Consts"

        ''' <summary>
        ''' These prefixes serve three roles: attribute names read by Part and Opt, regex prefixes
        ''' in GetSubKeyList, and the markers GetTypeOfFirstParameter looks for at the start of a
        ''' parameter.
        ''' </summary>
        Private Const SIGNATURE_PARAM_PREFIX As String = "SIG"
        Private Const PART_PARAM_PREFIX As String = "PART"
        Private Const OPT_PARAM_PREFIX As String = "OPT"

#End Region

#Region "Private Class Members"

        Private _SortOrder As Integer
        Private _Element As XElement
        Private _Part As String
        Private _Opt As String
        ''' <summary>
        ''' Selects which prefix GetSubKeyList searches for; GetPrefixOfParameterType maps each
        ''' member to its constant.
        ''' </summary>
        Protected Enum ParameterType
            SignatureParam
            PartParam
            OptParam
        End Enum

#End Region

#Region "Abstract Methods"

        ''' <summary>
        ''' Implementations receive the change record the calling rule prepared (RuleBase.Apply sets
        ''' RuleName on it) and return the records to collect for this action.
        ''' </summary>
        Public MustOverride Function Execute(ByVal oc As IOrderCode, ByVal OCChangeInfo As OC.OrdercodeChangeInfo) As List(Of OC.OrdercodeChangeInfo) Implements IOCAction.Execute

#End Region

#Region "Constructors"

        Protected Sub New()
        End Sub

#End Region

#Region "Properties"

        Public Property Element() As XElement Implements IOCAction.Element
            Get
                Return _Element
            End Get
            Set(ByVal value As XElement)
                _Element = value
            End Set
        End Property

        Public Property SortOrder() As Integer Implements IOCAction.SortOrder
            Get
                Return _SortOrder
            End Get
            Set(ByVal value As Integer)
                _SortOrder = value
            End Set
        End Property

        Public ReadOnly Property Opt() As String Implements IOCAction.Opt
            Get
                ' The first read scans Element for an OPT attribute, comparing the name
                ' case-insensitively. It stores the value only if exactly one attribute matches,
                ' and otherwise stores an empty string. That result is kept, so later changes to
                ' Element are not reflected. Element must already be set, since the scan
                ' dereferences it.
                If _Opt Is Nothing Then
                    Dim attrList As List(Of XAttribute) = _Element.Attributes().Where(Function(e) e.Name.ToString().Equals(OPT_PARAM_PREFIX, StringComparison.InvariantCultureIgnoreCase)).ToList
                    If attrList.Count = 1 Then
                        _Opt = attrList.First.Value
                        Return _Opt
                    Else
                        _Opt = String.Empty
                        Return _Opt
                    End If
                Else
                    Return _Opt
                End If
            End Get
        End Property

        Public ReadOnly Property Part() As String Implements IOCAction.Part
            Get
                ' Same caching rule as Opt, for the PART attribute; once an empty string is stored
                ' for a missing attribute, it sticks.
                If _Part Is Nothing Then
                    Dim attrList As List(Of XAttribute) = _Element.Attributes().Where(Function(e) e.Name.ToString().Equals(PART_PARAM_PREFIX, StringComparison.InvariantCultureIgnoreCase)).ToList
                    If attrList.Count = 1 Then
                        _Part = attrList.First.Value
                        Return _Part
                    Else
                        _Part = String.Empty
                        Return _Part
                    End If
                Else
                    Return _Part
                End If
            End Get
        End Property

#End Region

#Region "Protected methods"

        ''' <summary>
        ''' Each entry is the text of one direct child named PARAM, in document order; the list is
        ''' empty when no such child exists.
        ''' </summary>
        Protected Function GetActionParameters(ByVal action As ActionBase) As List(Of String)
            Return GetActionElements(action, "PARAM")
        End Function

        ''' <summary>
        ''' This and the MIN, MAX and STEP getters need exactly one matching child; Single throws on
        ''' none or several.
        ''' </summary>
        Protected Function GetActionParam(ByVal action As ActionBase, ByVal ordercode As IOrderCode) As Double
            Return GetActionValueFromFormula(action, ordercode, "PARAM")
        End Function

        Protected Function GetActionMin(ByVal action As ActionBase, ByVal ordercode As IOrderCode) As Double
            Return GetActionValueFromFormula(action, ordercode, "MIN")
        End Function

        Protected Function GetActionMax(ByVal action As ActionBase, ByVal ordercode As IOrderCode) As Double
            Return GetActionValueFromFormula(action, ordercode, "MAX")
        End Function

        Protected Function GetActionStep(ByVal action As ActionBase, ByVal ordercode As IOrderCode) As Double
            Return GetActionValueFromFormula(action, ordercode, "STEP")
        End Function

        Protected Function GetZeroAllowed(ByVal action As ActionBase, ByVal ordercode As IOrderCode) As Boolean
            Return GetZeroAllowedFromFormula(action, ordercode, "ZEROALLOWED")
        End Function

        Private Function GetZeroAllowedFromFormula(ByVal action As ActionBase, ByVal ordercode As IOrderCode, ByVal name As String) As Boolean
            ' False is the default when no ZEROALLOWED child exists. With one child, its text goes
            ' through CBool after variable substitution; with more than one, Single throws.
            Dim zeroAllowed As Boolean = False
            Dim value As List(Of String) = GetActionElements(action, name)
            If value.Any = True Then
                Dim parser As RuleParser = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of RuleParser)()
                zeroAllowed = CBool(parser.ReplaceVariablesByValue(ordercode, value.Single()))
            End If
            Return zeroAllowed
        End Function

        Protected Function GetIsVisible(ByVal action As ActionBase, ByVal ordercode As IOrderCode) As Boolean
            Return GetIsVisibleFromFormula(action, ordercode, "ISVISIBLE")
        End Function

        Private Function GetIsVisibleFromFormula(ByVal action As ActionBase, ByVal ordercode As IOrderCode, ByVal name As String) As Boolean
            ' Unlike ZEROALLOWED, a missing ISVISIBLE child means visible.
            Dim isVisible As Boolean = True
            Dim value As List(Of String) = GetActionElements(action, name)
            If value.Any = True Then
                Dim parser As RuleParser = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of RuleParser)()
                isVisible = CBool(parser.ReplaceVariablesByValue(ordercode, value.Single()))
            End If
            Return isVisible
        End Function

        Protected Function GetSeries(ByVal action As ActionBase, ByVal ordercode As IOrderCode) As String
            Return GetSeriesFromFormula(action, ordercode, "SERIESID")
        End Function

        Private Function GetSeriesFromFormula(ByVal action As ActionBase, ByVal ordercode As IOrderCode, ByVal name As String) As String
            ' Returns the first SERIESID child's text as written, with no variable substitution;
            ' First throws when there is none.
            Return GetActionElements(action, name).First()
        End Function

        ''' <summary>
        ''' Overridable so subclasses can change how a named formula becomes a number. It takes
        ''' exactly one child text, replaces its variables with values from the order code, has the
        ''' parser evaluate the expression and returns its Value.
        ''' </summary>
        Protected Overridable Function GetActionValueFromFormula(ByVal action As ActionBase, ByVal ordercode As IOrderCode, ByVal name As String) As Double
            Dim value As List(Of String) = GetActionElements(action, name)
            Dim formulaText As String = value.Single()
            Dim parser As RuleParser = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of RuleParser)()
            Dim formulaExpr As String = parser.ReplaceVariablesByValue(ordercode, formulaText)
            Return parser.Evaluate(formulaExpr).Value
        End Function

        Protected Function GetActionElements(ByVal action As ActionBase, ByVal elementName As String, Optional ByVal moreNamesAvailable As Boolean = False) As List(Of String)

            Dim actions As New List(Of String)
            ' Serialising and reparsing builds a separate document whose Root is a copy of the
            ' given action's element. Only that copy's direct children are searched, and the
            ' element read is the argument's, not necessarily Me's.
            Dim sr As New System.IO.StringReader(action.Element.ToString)
            Dim doc As XDocument = XDocument.Load(sr)

            Dim elements As IEnumerable(Of XElement) = New List(Of XElement)

            ' With moreNamesAvailable the name acts as a prefix, so PARAM also matches PARAM1 and
            ' PARAM2; otherwise the whole name must match. Both comparisons ignore case.
            If moreNamesAvailable Then
                elements = doc.Root.Elements.Where(Function(e) e.Name.ToString.StartsWith(elementName, StringComparison.InvariantCultureIgnoreCase))
            Else
                elements = doc.Root.Elements.Where(Function(e) e.Name.ToString.Equals(elementName, StringComparison.InvariantCultureIgnoreCase))
            End If

            For Each element As XElement In elements
                ' Value concatenates all text inside the child, including the text of nested
                ' elements.
                actions.Add(element.Value)
            Next

            Return actions

        End Function

        Protected Function GetSubKeyList(ByVal expression As String, ByVal parameterType As ParameterType) As List(Of String)

            Dim usedParamPrefix As String = GetPrefixOfParameterType(parameterType)
            ' For prefix PART the pattern becomes PART\[(?<ParamName>[^\]]+)\], so "PART[A] +
            ' OPT[B] + PART[C]" yields A and C. Matching is case-sensitive, and empty brackets
            ' never match because at least one character is required.
            Dim paramPattern As String = usedParamPrefix & "\[(?<ParamName>[^\]]+)\]"
            Dim regexParam As New Regex(paramPattern, RegexOptions.IgnorePatternWhitespace)
            Dim paramMatches As MatchCollection = regexParam.Matches(expression)
            Dim paramList As New List(Of String)

            For Each paramMatch As Match In paramMatches
                Dim paramName As String = paramMatch.Groups("ParamName").Value
                paramList.Add(paramName)
            Next

            Return paramList

        End Function

        Protected Function GetPrefixOfParameterType(ByVal parameterType As ActionBase.ParameterType) As String
            Select Case parameterType
                Case ParameterType.OptParam : Return OPT_PARAM_PREFIX
                Case ParameterType.PartParam : Return PART_PARAM_PREFIX
                Case ParameterType.SignatureParam : Return SIGNATURE_PARAM_PREFIX
                ' Reached only by values outside the three enum members, such as an integer cast
                ' to ParameterType.
                Case Else : Throw New ArgumentException("Unsupported parameter type: " & parameterType)
            End Select
        End Function

        Protected Function GetTypeOfFirstParameter(paramList As List(Of String)) As ParameterType

            ' Only the first list entry counts, and only its text before the first semicolon; an
            ' empty list makes the index throw. For example, "opt[X];SIG[Y]" uppercases to OPT[X]
            ' and gives OptParam.
            Dim firstParameter As String = paramList(0).Split(";"c)(0)
            If firstParameter.ToUpper.StartsWith(SIGNATURE_PARAM_PREFIX, StringComparison.Ordinal) Then
                Return ParameterType.SignatureParam
            ElseIf firstParameter.ToUpper.StartsWith(PART_PARAM_PREFIX, StringComparison.Ordinal) Then
                Return ParameterType.PartParam
            ElseIf firstParameter.ToUpper.StartsWith(OPT_PARAM_PREFIX, StringComparison.Ordinal) Then
                Return ParameterType.OptParam
            Else
                'Default
                Return ParameterType.SignatureParam
            End If

        End Function

        Protected Function SignatureExists(ByVal OC As IOrderCode, ByVal signature As String) As Boolean

            ' Looks up the part named by this action's PART attribute, then the option named by
            ' its OPT attribute, on the order code. It returns False as soon as either lookup
            ' yields Nothing.
            If Not Extensions.VBLang.IsNothing(OC.GetPart(Part)) Then
                If Not Extensions.VBLang.IsNothing(OC.GetPart(Part).GetOption(Opt)) Then
                    If Not Extensions.VBLang.IsNothing(OC.GetPart(Part).GetOption(Opt).GetSignatures().Exists(signature)) Then
                        Return True
                    End If
                End If
            End If

            Return False
        End Function

#End Region

    End Class

End Namespace
