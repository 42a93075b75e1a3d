' Builds rule objects from XML rule documents and caches them per order-code id and rule set name
' in three dictionaries: rules, subrules and init rules. The documents come from a file or from a
' rules record fetched through the service locator's repository. Each rule element becomes a
' DefaultRule that holds its element and two sorted action lists, one for a true and one for a
' false expression result, with each action resolved from the locator by its method attribute. The
' Get methods load a rule set on first use and then read the caches, which this class only adds
' to. CheckDirection and its helpers walk the cached rules and report actions that point back to
' earlier parts or options, or that select a part/option after an earlier action made it
' UnSelectable or Hidden.
Imports System.IO
Imports System.Xml
Imports System.Collections.ObjectModel
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Constrain
Imports CYSADEX.Core.Model.Constrain.ActionClasses
Imports CYSADEX.Core.Model.Constrain.Interfaces
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CommonServiceLocator

Namespace Service
    Friend Class RuleFactory

        ''' <summary>
        ''' Cache of rules built from "initrule" elements, keyed by GetKey(ocId, ruleSetName) and
        ''' locked on itself whenever it is read or written.
        ''' </summary>
        Private _dictInitRules As New Dictionary(Of String, List(Of IRule))
        ''' <summary>
        ''' Cache of "rule" elements, keyed the same way; CreateRulesAndSubRulesWithActions treats a
        ''' key here as the sign that the whole rule set is already loaded.
        ''' </summary>
        Private _dictRules As New Dictionary(Of String, List(Of IRule))
        ''' <summary>
        ''' Cache of "subrule" elements, keyed the same way; GetSubRules reads it without loading
        ''' anything.
        ''' </summary>
        Private _dictSubRules As New Dictionary(Of String, List(Of IRule))
        ''' <summary>
        ''' Compared with the mode string in CheckActionParts and CheckBackRefForTools: this value
        ''' selects rule wording for messages, and any other value selects subrule wording.
        ''' </summary>
        Const toCheckDiff As String = "rules"
        Private Property ActionPartsRulesDict As Dictionary(Of String, String)
#Region "Methods"

        ''' <summary>
        ''' Returns False only when the path does not exist; errors from parsing the XML reach the
        ''' caller. A key that is already cached keeps its old lists.
        ''' </summary>
        Public Function CreateRulesFromFile(ByVal fullFilePath As String, ByVal ocId As Integer, ByVal ruleSetName As String) As Boolean
            Dim xmlFile = New FileInfo(fullFilePath)
            If Not xmlFile.Exists Then
                Return False
            End If
            ' read all rules from document 
            Dim doc As XDocument
            ' The file is opened read-only and closed by Using before any rules are built, so rule
            ' construction works on the in-memory document.
            Using fileStream = New System.IO.FileStream(xmlFile.FullName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                doc = XDocument.Load(fileStream)
            End Using
            CreateAllRules(doc, ocId, ruleSetName)
            Return True
        End Function

        ''' <summary>
        ''' True means the rules key is cached, either from before or after this load. Any exception
        ''' gives False, including XML parse errors and SingleOrDefault finding more than one
        ''' matching record.
        ''' </summary>
        Public Function CreateRulesAndSubRulesWithActions(ByVal ocId As Integer, ByVal ruleSetName As String) As Boolean
            Try
                ' The lock covers only this check, so two threads can both reach the load below;
                ' the check inside CreateListOfRules keeps whichever result is stored first.
                SyncLock _dictRules
                    If _dictRules.ContainsKey(GetKey(ocId, ruleSetName)) Then
                        Return True
                    End If
                End SyncLock
                ' read all rules from document 
                Dim ruleTextRecord As RulesLegacy = GetRule(ocId, ruleSetName)
                ' With no record, nothing is cached, and GetRules/GetInitRules fall back to empty
                ' lists.
                If ruleTextRecord Is Nothing Then
                    Return False
                End If
                Dim doc As XDocument
                Using stringReader = New StringReader(ruleTextRecord.RulesText)
                    doc = XDocument.Load(stringReader)
                End Using
                CreateAllRules(doc, ocId, ruleSetName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Fills the shared caches like CreateAllRules, but returns them, and exceptions are not
        ''' caught here. Without a record it returns a list with no dictionaries, so callers must
        ''' check Count before indexing into it.
        ''' </summary>
        Public Function CreateRulesAndSubRulesWithActionsForFilter(ByVal ocId As Integer, ByVal ruleSetName As String) As List(Of Dictionary(Of String, List(Of IRule)))
            Dim ruleTextRecord As RulesLegacy = GetRule(ocId, ruleSetName)
            If Not ruleTextRecord Is Nothing Then
                ' read all rules from document
                Dim doc As XDocument
                Using stringReader = New StringReader(ruleTextRecord.RulesText)
                    doc = XDocument.Load(stringReader)
                End Using
                ' The returned dictionaries are the class's own caches, not copies, in the order
                ' rules, subrules, init rules; changes made by the caller affect later lookups.
                Return CreateAllRulesForFilter(doc, ocId, ruleSetName)
            Else
                Return New List(Of Dictionary(Of String, List(Of IRule)))
            End If
        End Function

        ''' <summary>
        ''' Builds fresh dictionaries on every call and never touches the caches. Each of the three
        ''' dictionaries ends up with exactly one key for this id and name, even when no record
        ''' exists.
        ''' </summary>
        Public Function CreateRulesForOneOc(ByVal ocId As Integer, ByVal ruleSetName As String) As List(Of Dictionary(Of String, List(Of IRule)))
            Dim result = New List(Of Dictionary(Of String, List(Of IRule)))
            Dim rulesInner = New Dictionary(Of String, List(Of IRule))
            Dim subRulesInner = New Dictionary(Of String, List(Of IRule))
            Dim initRulesInner = New Dictionary(Of String, List(Of IRule))
            ' read all rules from document 
            Dim ruleTextRecord As RulesLegacy = GetRule(ocId, ruleSetName)
            Dim doc As XDocument
            If ruleTextRecord IsNot Nothing Then
                Using stringReader = New StringReader(ruleTextRecord.RulesText)
                    doc = XDocument.Load(stringReader)
                End Using
            Else
                ' A Nothing document is accepted further down and yields an empty list for each
                ' node name instead of an error.
                doc = Nothing
            End If
            CreateListOfRules(doc, ocId, ruleSetName, "rule", rulesInner)
            CreateListOfRules(doc, ocId, ruleSetName, "subrule", subRulesInner)
            CreateListOfRules(doc, ocId, ruleSetName, "initrule", initRulesInner)
            ' Same order as CreateAllRulesForFilter (rules, subrules, init rules), so callers can
            ' index either result the same way.
            result.Add(rulesInner)
            result.Add(subRulesInner)
            result.Add(initRulesInner)
            Return result
        End Function

        Private Function CreateAllRulesForFilter(ByVal doc As XDocument, ByVal ocId As Integer, ByVal ruleSetName As String) As List(Of Dictionary(Of String, List(Of IRule)))
            Dim result = New List(Of Dictionary(Of String, List(Of IRule)))
            CreateListOfRules(doc, ocId, ruleSetName, "rule", _dictRules)
            CreateListOfRules(doc, ocId, ruleSetName, "subrule", _dictSubRules)
            CreateListOfRules(doc, ocId, ruleSetName, "initrule", _dictInitRules)
            result.Add(_dictRules)
            result.Add(_dictSubRules)
            result.Add(_dictInitRules)
            Return result
        End Function

        ''' <summary>
        ''' _dictRules is filled first, then subrules, then init rules. Each cache is locked only
        ''' while its own entry is added.
        ''' </summary>
        Private Sub CreateAllRules(ByVal doc As XDocument, ByVal ocId As Integer, ByVal ruleSetName As String)
            CreateListOfRules(doc, ocId, ruleSetName, "rule", _dictRules)
            CreateListOfRules(doc, ocId, ruleSetName, "subrule", _dictSubRules)
            CreateListOfRules(doc, ocId, ruleSetName, "initrule", _dictInitRules)
        End Sub

        Private Sub CreateListOfRules(ByVal doc As XDocument, ByVal ocId As Integer, ByVal ruleSetName As String, ByVal nodeName As String, ByVal dic As Dictionary(Of String, List(Of IRule)))
            SyncLock dic
                ' The check runs under the lock, so no read overlaps an Add, and only one thread
                ' can call Add, which throws on a duplicate key. Once a key is stored it is never
                ' rebuilt, so a later document for the same key is ignored.
                If Not dic.ContainsKey(GetKey(ocId, ruleSetName)) Then
                    dic.Add(GetKey(ocId, ruleSetName), CreateRulesSubRulesWithActions(doc, ocId, ruleSetName, nodeName))
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' Empty or Nothing names give just the id (42 -&gt; "42"); otherwise the name is appended
        ''' ("A" -&gt; "42_A"). The Integer branch is converted to String implicitly. A
        ''' whitespace-only name is not treated as empty here (" " -&gt; "42_ "), although GetRule
        ''' queries such a name as Nothing.
        ''' </summary>
        Private Shared Function GetKey(ByVal ocId As Integer, ByVal ruleSetName As String) As String
            If String.IsNullOrEmpty(ruleSetName) Then
                Return ocId
            Else
                Return ocId & "_" & ruleSetName
            End If
        End Function

        ''' <summary>
        ''' Matches the node name at any depth below the root, in document order. A matching element
        ''' without a name attribute makes .Value throw, because Attribute returns Nothing.
        ''' </summary>
        Private Function CreateRulesSubRulesWithActions(ByVal doc As XDocument, ByVal ocID As Integer, ByVal ruleSetName As String, ByVal RuleNodeName As String) As List(Of IRule)
            Dim rules As List(Of IRule)
            Dim ruleList = New List(Of IRule)
            If Not doc Is Nothing Then
                Dim objectsForOC = From myrule In doc.Root.Descendants(RuleNodeName)
                                   Select New DefaultRule With {.Name = myrule.Attribute("name").Value,
                                                                .Element = myrule
                                               }
                ' Hier kommen die rules ohne action
                For Each rule As IRule In objectsForOC
                    ' Actions come from the rule's own element. Because GetActionsList searches
                    ' descendants, actions inside nested elements of this rule are collected as
                    ' well.
                    rule.AddActions(CreateActions(rule.Element))
                    ruleList.Add(rule)
                Next
            End If
            rules = ruleList
            Return rules
        End Function

        ''' <summary>
        ''' Queries on both id and rule set name. SingleOrDefault returns Nothing when there is no
        ''' match and throws when more than one record matches.
        ''' </summary>
        Private Shared Function GetRule(ByVal ordercodeId As Integer, rulesetName As String) As RulesLegacy
            Dim repository As IRulesRepository = ServiceLocator.Current.GetInstance(Of IRulesRepository)()
            Dim rulesetName4X As String = rulesetName
            ' Empty and whitespace-only names are both passed on as Nothing, so they run the same
            ' query.
            If String.IsNullOrWhiteSpace(rulesetName4X) Then
                rulesetName4X = Nothing
            End If
            Dim condition As IWhereCondition = New AndCondition(New EqualCondition(RulesLegacy.Column.OrdercodeId, ordercodeId), New EqualCondition(RulesLegacy.Column.RuleSetName, rulesetName4X))
            Dim ruleTexts As IEnumerable(Of RulesLegacy) = repository.Where(condition)
            Return ruleTexts.SingleOrDefault()
        End Function

        ''' <summary>
        ''' The result always has exactly two keys, True and False, and either list may be empty.
        ''' DefaultRule reads these as its TrueActions and FalseActions.
        ''' </summary>
        Private Function CreateActions(ByVal element As XElement) As Dictionary(Of Boolean, SortedList(Of Integer, IOCAction))
            Dim elementActions = New Dictionary(Of Boolean, SortedList(Of Integer, IOCAction))
            Dim trueExpression As SortedList(Of Integer, IOCAction) = GetActionsList(element, "ExpressionTrue")
            Dim falseExpression As SortedList(Of Integer, IOCAction) = GetActionsList(element, "ExpressionFalse")
            elementActions.Add(True, trueExpression)
            elementActions.Add(False, falseExpression)
            Return elementActions
        End Function

        Private Function GetActionsList(ByVal element As XElement, ByVal parentNode As String) As SortedList(Of Integer, IOCAction)
            ' Collects action elements at any depth under any ExpressionTrue/ExpressionFalse
            ' descendant. The sortOrder attribute is required: if it is missing, .Value throws,
            ' and CInt throws on text that is not numeric.
            Dim withExpression As IEnumerable(Of IOCAction) = From myaction In element.Descendants(parentNode).Descendants("action") Select CreateActionType(myaction, CInt(myaction.Attribute("sortOrder").Value))
            Dim actions = New SortedList(Of Integer, IOCAction)
            For Each action As IOCAction In withExpression
                ' SortedList.Add throws on a duplicate key, so sortOrder values must be unique
                ' within one branch. Enumeration follows the key order, so sortOrder 3, 1, 2 in
                ' the XML run as 1, 2, 3.
                actions.Add(action.SortOrder, action)
            Next
            Return actions
        End Function
        Private Function CreateActionType(ByVal action As XElement, ByVal so As Integer) As IOCAction
            Dim result As IOCAction
            ' The method attribute is the name of the locator registration, and the concrete
            ' action type is whatever is registered under that name. An unknown name raises the
            ' locator's activation exception.
            result = ServiceLocator.Current.GetInstance(Of IOCAction)(action.@method)
            result.SortOrder = so
            result.Element = action
            Return result
        End Function

        ''' <summary>
        ''' Reads nothing from the element; any non-Nothing element gives an empty DefaultRule.
        ''' </summary>
        Private Function CreateOnInitRule(ByVal initElement As XElement) As IRule
            If (initElement Is Nothing) Then
                Return Nothing
            End If
            Return New DefaultRule()
        End Function

#End Region


#Region "CheckDirectionTools"

        ''' <summary>
        '''      De facto code for handling UnOrdered Subrule
        ''' </summary>
        ''' <param name="unorderFlag"></param>
        ''' <param name="countAction"></param>
        ''' <param name="_PartOptDict"></param>
        ''' <param name="_result"></param>
        ''' <param name="_ListForPartOpt"></param>
        ''' <param name="endLimit"></param>
        ''' <param name="lookIn"></param>
        ''' <returns>
        '''      Code According Tools
        ''' </returns>
        ''' <remarks>
        '''      Parts of code was be taken from the SMPF Code
        ''' </remarks>
        Private Function ClearDataForUnorderActions(ByRef unorderFlag As Boolean, ByRef countAction As Integer, ByRef _PartOptDict As Dictionary(Of String, String), ByVal _result As List(Of String), ByRef _ListForPartOpt As List(Of KeyValuePair(Of String, String)), ByRef endLimit As Integer, ByRef lookIn As String) As Boolean
            ' Resets the state shared by a scan pass, so the part/option pairs, counters and flag
            ' from one pass do not carry into the next. Always returns True.
            unorderFlag = True
            countAction = 0
            _PartOptDict.Clear()
            _ListForPartOpt.Clear()
            ' _result is passed ByVal, but the list object is shared, so this empties the caller's
            ' list.
            _result.Clear()
            endLimit = 0
            ' CheckDirection passes the literal "rule" on every pass, so this reset does not
            ' choose the next scan's mode.
            lookIn = String.Empty
            Return True

        End Function

        ''' <summary>
        '''      CheckDirection function based on CheckDirection function in SMPF but with soem little important Change
        ''' </summary>
        ''' <param name="serie">
        '''   Checks all actions of a given Regelset via expression results in UnordersubRulename Changed
        ''' </param>
        ''' <param name="checked"></param>
        ''' <returns>
        '''  Returns the Correct  UnOrdered Sub Rules
        ''' </returns>
        Public Function CheckDirection(ByVal serie As IOrderCode, ByVal checked As Boolean) As Dictionary(Of String, List(Of List(Of String)))

            Dim unOrderedIn As New List(Of List(Of String))
            Dim unOrderedOut As New List(Of List(Of String))
            Dim AllResultToUnOrderedRule As New Dictionary(Of String, List(Of List(Of String)))
            Dim unOrderedResult As New List(Of List(Of String))
            Dim unOrderedSubResult As New List(Of List(Of String))
            ' Looks up the caches by the plain id string, which matches only rule sets cached with
            ' an empty name (GetKey gives just the id). Otherwise the method returns an empty
            ' dictionary.
            If _dictRules.ContainsKey(serie.OrdercodeID.ToString()) Then
                ' True scans for options that are selected again after being made UnSelectable or
                ' Hidden. False checks for actions that point back to lower parts or options.
                If checked = True Then
                    Dim unOrderedInKey As New List(Of List(Of String))
                    Dim unOrderedOutKey As New List(Of List(Of String))
                    Dim unorderedRules As New List(Of IRule)
                    Dim unorderedSubRules As New List(Of IRule)
                    Dim unorderFlag As Boolean = True
                    Dim countAction As Integer = 0
                    Dim result As New List(Of String)
                    Dim _PartOptDict As New Dictionary(Of String, String)
                    Dim AllActions As New List(Of KeyValuePair(Of String, String))
                    Dim ActionClass As New SetStateAction
                    Dim ActionClass_2 As New ApplyRuleAction
                    Dim endLimit As Integer = 0
                    Dim lookIn As String = String.Empty
                    unorderedRules = _dictSubRules(serie.OrdercodeID.ToString)
                    ' A copy of the cached rules with the subrules appended, so subrules are also
                    ' scanned as top-level entries. The copy keeps AddRange from changing the
                    ' cached list.
                    unorderedSubRules = New List(Of IRule)(_dictRules(serie.OrdercodeID.ToString))
                    unorderedSubRules.AddRange(unorderedRules)
                    For Each rules In unorderedSubRules
                        ' Each rule gets two passes, true actions and then false actions. The
                        ' result is copied before ClearDataForUnorderActions empties the shared
                        ' list, so each pass adds one entry, which may be empty.
                        unOrderedIn.Add(New List(Of String)(CheckSelectableUnselectableOrderForTools(rules, unorderedRules, serie.OrdercodeID.ToString, True, unorderFlag:=unorderFlag, countAction:=countAction, _result:=result, _PartOptDict:=_PartOptDict, ListForPartOpt:=AllActions, ActionClass:=ActionClass, ActionClass_2:=ActionClass_2, endLimit:=endLimit, lookIn:="rule", sub_rule:=String.Empty)))
                        ClearDataForUnorderActions(unorderFlag:=unorderFlag, countAction:=countAction, _PartOptDict:=_PartOptDict, _result:=result, _ListForPartOpt:=AllActions, endLimit:=endLimit, lookIn:=lookIn)
                        unOrderedOut.Add(New List(Of String)(CheckSelectableUnselectableOrderForTools(rules, unorderedRules, serie.OrdercodeID.ToString, False, unorderFlag:=unorderFlag, countAction:=countAction, _result:=result, _PartOptDict:=_PartOptDict, ListForPartOpt:=AllActions, ActionClass:=ActionClass, ActionClass_2:=ActionClass_2, endLimit:=endLimit, lookIn:="rule", sub_rule:=String.Empty)))
                        ClearDataForUnorderActions(unorderFlag:=unorderFlag, countAction:=countAction, _PartOptDict:=_PartOptDict, _result:=result, _ListForPartOpt:=AllActions, endLimit:=endLimit, lookIn:=lookIn)
                    Next
                    If unOrderedIn.Count <> 0 Then
                        ' The local variable is passed ByRef, so it is replaced by the filtered
                        ' list, and the Count checks below see only non-empty findings.
                        BuildUnSelectSelectString(unOrderedIn)
                    End If
                    If unOrderedOut.Count <> 0 Then
                        BuildUnSelectSelectString(unOrderedOut)
                    End If
                    If unOrderedIn.Count <> 0 Then
                        unOrderedResult = unOrderedIn
                    End If
                    If unOrderedOut.Count <> 0 Then
                        unOrderedSubResult = unOrderedOut
                    End If
                Else
                    ' The rules are checked with the "rules" marker, which gives rule wording. The
                    ' subrules are checked with an empty string, which gives subrule wording.
                    Dim returnFalseInViewModel = CheckActionParts(_dictRules(serie.OrdercodeID.ToString), toCheckDiff)
                    Dim returnFalseOutViewModel = CheckActionParts(_dictSubRules(serie.OrdercodeID.ToString), String.Empty)
                    If returnFalseInViewModel.Count <> 0 Then
                        unOrderedResult = returnFalseInViewModel
                    End If
                    If returnFalseOutViewModel.Count <> 0 Then
                        unOrderedSubResult = returnFalseOutViewModel
                    End If

                End If
            End If

            ' A key is present only when its list has entries; for example, findings only in
            ' subrules give a dictionary with just "SubRules".
            If unOrderedResult.Count <> 0 And unOrderedSubResult.Count <> 0 Then
                AllResultToUnOrderedRule.Add("Rules", unOrderedResult)
                AllResultToUnOrderedRule.Add("SubRules", unOrderedSubResult)
                Return AllResultToUnOrderedRule
            Else
                ' The ElseIf is reached only when unOrderedResult is empty, given the If above.
                If unOrderedResult.Count > 0 Then
                    AllResultToUnOrderedRule.Add("Rules", unOrderedResult)
                ElseIf unOrderedSubResult.Count > 0 Then
                    AllResultToUnOrderedRule.Add("SubRules", unOrderedSubResult)
                End If

                If AllResultToUnOrderedRule.Count > 0 Then
                    Return AllResultToUnOrderedRule
                Else
                    ' A new empty dictionary is returned when there are no findings or the id is
                    ' not cached.
                    Return New Dictionary(Of String, List(Of List(Of String)))
                End If
            End If
        End Function

        ''' <summary>
        '''      Function to clear return String from unnnecessary long list and return short List
        ''' </summary>
        ''' <param name="_result"></param>
        ''' <returns>
        '''      True if result not contains empty List returns false if there is a UnSelect in the List
        ''' </returns>
        ''' <remarks>
        ''' </remarks>
        Public Function BuildUnSelectSelectString(ByRef _result As List(Of List(Of String))) As Boolean
            ' Keeps only inner lists that are non-empty and whose first string is not empty: [[],
            ' [""], ["x"]] becomes [["x"]]. The old list is cleared before the ByRef variable is
            ' pointed at the new one, so any other reference to it sees an empty list. Always
            ' returns True.
            Dim result As New List(Of List(Of String))
            For i As Integer = 0 To _result.Count - 1
                If _result(i).Count <> 0 Then
                    If _result(i)(0).Equals(String.Empty) = False Then
                        result.Add(_result(i))
                    End If
                End If
            Next
            _result.Clear()
            _result = result
            Return True
        End Function

        ''' <summary>
        ''' Collects the true and then the false actions of every subrule whose name equals
        ''' sub_rule, case-sensitively. Duplicate names all contribute, and no match gives an empty
        ''' list.
        ''' </summary>
        Public Function FilterSubForUnorder(ByRef subrules As List(Of IRule), ByVal sub_rule As String) As List(Of IOCAction)
            Dim result As New List(Of IOCAction)
            For Each item As IRule In subrules
                If item.Name.Equals(sub_rule) Then
                    result.AddRange(item.TrueActions.ToList())
                    result.AddRange(item.FalseActions.ToList())
                End If
            Next
            Return result
        End Function
        ''' <summary>
        '''       Function to Check the UnOrder State for the Actions of given Rules 
        ''' </summary>
        ''' <param name="serie"></param>
        ''' <param name="trueOrFalse"></param>
        ''' <param name="unorderFlag"></param>
        ''' <param name="countAction"></param>
        ''' <param name="_result"></param>
        ''' <param name="_PartOptDict"></param>
        ''' <returns>
        '''    List of Strings
        ''' </returns>
        ''' <remarks>
        '''   if the unOrderFlag still true then it needs UnOrderCheck otherwise no UnOrderAction needed 
        ''' </remarks>
        Public Function CheckSelectableUnselectableOrderForTools(ByRef rules As IRule, ByRef subrules As List(Of IRule), ByVal serie As String, ByVal trueOrFalse As Boolean, ByRef unorderFlag As Boolean, ByRef countAction As Integer, ByRef _result As List(Of String), ByRef _PartOptDict As Dictionary(Of String, String), ByRef ListForPartOpt As List(Of KeyValuePair(Of String, String)), ByRef ActionClass As SetStateAction, ByRef ActionClass_2 As ApplyRuleAction, ByRef endLimit As Integer, ByRef lookIn As String, ByVal sub_rule As String) As List(Of String)
            ' Depth-first scan whose state lives in the ByRef arguments. ListForPartOpt collects
            ' part/option pairs made UnSelectable or Hidden, unorderFlag becomes False once any
            ' pair is collected, and _result collects findings for the whole pass. ActionClass and
            ' ActionClass_2 serve only as type samples for exact type comparison, so subclasses do
            ' not match.
            Dim actions As New List(Of IOCAction)
            ' Counts every call in the pass, not the depth, and is never decremented on return. On
            ' the 300th call a message naming sub_rule is added and the counter restarts at 0;
            ' callers ignore the returned list, so scanning goes on.
            endLimit += 1
            If endLimit = 300 Then
                _result.Add("Intern rekursiven Aufruflimit erreicht, möglicherweise Endlosschleife durch wiederholten aufruf einer Subrule! " + sub_rule)
                endLimit = 0
                Return _result
            End If

            ' "rule" takes the rule's own branch chosen by trueOrFalse, and "subrule" takes both
            ' branches of the named subrule. Any other value leaves actions empty.
            Select Case lookIn
                Case "rule"
                    Select Case trueOrFalse
                        Case True
                            actions = rules.TrueActions.ToList()
                        Case Else
                            actions = rules.FalseActions.ToList()
                    End Select
                Case "subrule"
                    If Not sub_rule.Equals(String.Empty) Then
                        actions = FilterSubForUnorder(subrules, sub_rule)
                    End If
            End Select
            For Each oneAction In actions
                countAction += 1
                ' Only SetStateAction and ApplyRuleAction are examined; every other action is only
                ' counted.
                If oneAction.GetType() Is ActionClass.GetType() Or oneAction.GetType() Is ActionClass_2.GetType() Then
                    If oneAction.GetType() Is ActionClass_2.GetType() Then
                        ' The element text is used as the subrule name. The recursion shares all
                        ' state, so an UnSelectable or Hidden found inside a subrule also applies
                        ' to later Selectable actions in the calling rule, and findings go into
                        ' the shared _result.
                        CheckSelectableUnselectableOrderForTools(rules, subrules, serie, trueOrFalse, unorderFlag, countAction, _result, _PartOptDict, ListForPartOpt, ActionClass, ActionClass_2, endLimit, "subrule", oneAction.Element.Value)
                    End If
                    ' UnSelectable is tested before Selectable because "UnSelectable" also
                    ' contains "Selectable"; with the tests swapped, an UnSelectable action would
                    ' be treated as a selection.
                    If oneAction.GetType() Is ActionClass.GetType And (oneAction.Element.Value.Contains("UnSelectable") Or oneAction.Element.Value.Contains("Hidden")) Then

                        Dim pair As New KeyValuePair(Of String, String)(oneAction.Part, oneAction.Opt)
                        ListForPartOpt.Add(pair)
                        unorderFlag = False
                    ElseIf oneAction.Element.Value.Contains("Selectable") And unorderFlag = False And lookIn.Equals("rule") Then

                        For Each actionPartOpt In ListForPartOpt
                            ' Both part and option must match. If part "3" option "2" was made
                            ' UnSelectable earlier, a later Selectable action for 3/2 adds its
                            ' element text and the rule name, and this call returns at once.
                            If actionPartOpt.Key.Equals(oneAction.Part) And actionPartOpt.Value.Equals(oneAction.Opt) Then
                                _result.Add(oneAction.Element.ToString() + " rule: " + rules.Name)
                                Return _result
                            End If
                        Next
                    End If
                End If
            Next
            Return _result
        End Function

        ''' <summary>
        ''' Checks one branch of rules(Index) against the rule's own part and option and appends one
        ''' message per backward reference. Part and Opt are compared as numbers via CInt, so text
        ''' that is not numeric throws. Always returns True; the findings go into ActionPartRules.
        ''' </summary>
        Public Function CheckBackRefForTools(ByRef rules As List(Of IRule), ByRef ruleOrSubRule As String, ByRef ActionPartRules As List(Of String), ByRef trueOrFalse As Boolean, ByRef _current_rule_part As String, ByRef _current_rule_opt As String, ByRef Index As Integer) As Boolean

            Dim Message As String
            Dim MessageOptsort As String
            Dim One As String = "True Action Part < aktueller Regelpart -> RulePart: " + _current_rule_part.ToString
            Dim Two As String = "False Action Part < aktueller Regelpart -> RulePart: " + _current_rule_part.ToString
            Dim Three As String = "True Action Part == RegelPart, aber True Action Option < aktuelle Regeloption -> RulePart: " + _current_rule_part.ToString
            Dim Four As String = "False Action Part == RegelPart, aber False Action Option < aktuelle Regeloption ->RulePart: " + _current_rule_part.ToString

            Dim SubOne As String = "True Action Part < aktueller SubRegelpart -> SubRulePart: " + _current_rule_part.ToString
            Dim SubTwo As String = "False Action Part < aktueller SubRegelpart -> SubRulePart: " + _current_rule_part.ToString
            Dim SubThree As String = "True Action Part == SubRegelPart, aber True Action Option < aktuelle SubRegeloption -> SubRulePart: " + _current_rule_part.ToString
            Dim SubFour As String = "False Action Part == SubRegelPart, aber False Action Option < aktuelle SubRegeloption -> SubRulePart: " + _current_rule_part.ToString

            ' "rules" selects rule wording; any other value, such as "subrules", selects subrule
            ' wording.
            If ruleOrSubRule.Equals(toCheckDiff) Then
                If trueOrFalse = True Then
                    Message = String.Format("{0}", One)
                    MessageOptsort = String.Format("{0}", Three)
                Else
                    Message = String.Format("{0}", Two)
                    MessageOptsort = String.Format("{0}", Four)
                End If
            Else
                If trueOrFalse = True Then
                    Message = String.Format("{0}", SubOne)
                    MessageOptsort = String.Format("{0}", SubThree)
                Else
                    Message = String.Format("{0}", SubTwo)
                    MessageOptsort = String.Format("{0}", SubFour)
                End If
            End If
            Dim actions As ReadOnlyCollection(Of IOCAction) = If(trueOrFalse, rules(Index).TrueActions, rules(Index).FalseActions)
            For Each oneAction In actions
                If Not String.IsNullOrEmpty(oneAction.Part) And Not String.IsNullOrEmpty(_current_rule_part) Then
                    ' For rule part "5", action part "3" triggers the first message. Action part
                    ' "5" with option "1" against rule option "2" triggers the second. One action
                    ' cannot trigger both, since the part must be lower in one test and equal in
                    ' the other.
                    If CInt(oneAction.Part) < CInt(_current_rule_part) Then
                        ActionPartRules.Add(Message & " ActionPart: " & oneAction.Part.ToString & " sortOrder: " & oneAction.SortOrder.ToString & Environment.NewLine & " XML Element: " & Environment.NewLine & rules(Index).Element.ToString)
                    End If
                End If
                If Not String.IsNullOrEmpty(oneAction.Opt) And Not String.IsNullOrEmpty(oneAction.Part) And Not String.IsNullOrEmpty(_current_rule_part) And Not String.IsNullOrEmpty(_current_rule_opt) Then
                    If CInt(oneAction.Part) = CInt(_current_rule_part) And CInt(oneAction.Opt) < CInt(_current_rule_opt) Then
                        ActionPartRules.Add(MessageOptsort & " ActionPart: " & oneAction.Part.ToString & " sortOrder: " & oneAction.SortOrder.ToString & Environment.NewLine & " XML Element: " & Environment.NewLine & rules(Index).Element.ToString)
                    End If
                End If
            Next
            Return True

        End Function

        ''' <summary>
        ''' Runs the true and false passes for every rule, giving at most two lists, true findings
        ''' first. An empty list is left out, so index 0 holds false-branch findings when the true
        ''' branch found nothing.
        ''' </summary>
        Public Function CheckActionParts(rules As List(Of IRule), ByRef toCheckDiff As String) As List(Of List(Of String))

            Dim ActionPartRules As New List(Of String)
            Dim ActionPartRulesOne As New List(Of String)
            Dim DifferenceCheck As New List(Of List(Of String))
            Dim toCheck As String
            ' The parameter hides the constant of the same name, so the class-qualified name is
            ' needed to read the constant.
            If toCheckDiff.Equals(RuleFactory.toCheckDiff) Then
                toCheck = toCheckDiff
            Else
                toCheck = "subrules"
            End If

            For Index As Integer = 0 To rules.Count - 1
                ' The rule's own OCPart and OCOpt are the reference values its actions are
                ' compared with.
                CheckBackRefForTools(rules, toCheck, ActionPartRules, True, rules(Index).OCPart, rules(Index).OCOpt, Index)
                CheckBackRefForTools(rules, toCheck, ActionPartRulesOne, False, rules(Index).OCPart, rules(Index).OCOpt, Index)
            Next

            If ActionPartRules.Count <> 0 Then
                DifferenceCheck.Add(ActionPartRules)
            End If

            If ActionPartRulesOne.Count <> 0 Then
                DifferenceCheck.Add(ActionPartRulesOne)
            End If

            Return DifferenceCheck
        End Function
#End Region

#Region "Access to Data"

        ''' <summary>
        ''' Loads on first use and returns the cached list itself, so changes to it alter the cache.
        ''' When loading fails, an empty new list is returned.
        ''' </summary>
        Public Function GetRules(ByVal ocID As Integer, ByVal ruleSetName As String) As List(Of IRule)
            If CreateRulesAndSubRulesWithActions(ocID, ruleSetName) Then
                SyncLock _dictRules
                    ' A True result from loading means this key is present.
                    Return _dictRules(GetKey(ocID, ruleSetName))
                End SyncLock
            End If
            Return New List(Of IRule)
        End Function

        ''' <summary>
        ''' Same loading as GetRules. Init rules are cached for the key in the same CreateAllRules
        ''' call that caches the rules.
        ''' </summary>
        Public Function GetInitRules(ByVal ocID As Integer, ByVal ruleSetName As String) As List(Of IRule)
            If CreateRulesAndSubRulesWithActions(ocID, ruleSetName) Then
                SyncLock _dictInitRules
                    Return _dictInitRules(GetKey(ocID, ruleSetName))
                End SyncLock
            End If
            Return New List(Of IRule)
        End Function

        ''' <summary>
        ''' Does not load anything and throws KeyNotFoundException for a key never loaded, so
        ''' GetRules or GetInitRules must run for the same id and name first.
        ''' </summary>
        Public Function GetSubRules(ByVal ocID As Integer, ByVal ruleSetName As String) As List(Of IRule)
            SyncLock _dictSubRules
                Return _dictSubRules(GetKey(ocID, ruleSetName))
            End SyncLock
        End Function

        ''' <summary>
        ''' Exact, case-sensitive name match. Returns Nothing when there is no match and throws when
        ''' two subrules share the name.
        ''' </summary>
        Public Function GetSubRuleByName(ruleName As String, ByVal ocId As Integer, ByVal ruleSetName As String) As IRule
            Dim subRules As List(Of IRule) = GetSubRules(ocId, ruleSetName)
            Return subRules.Where(Function(sr) sr.Name = ruleName).SingleOrDefault()
        End Function

        ''' <summary>
        ''' Like GetSubRuleByName, but GetRules loads the rule set first; if loading fails, the
        ''' empty list gives Nothing.
        ''' </summary>
        Public Function GetRuleByName(ruleName As String, ByVal ocId As Integer, ByVal ruleSetName As String) As IRule
            Dim rules As List(Of IRule) = GetRules(ocId, ruleSetName)
            Return rules.Where(Function(sr) sr.Name = ruleName).SingleOrDefault()
        End Function

#End Region
    End Class
End Namespace
