' Tests an order code and then runs one of two ordered sets of actions. Setting Element reads the
' part and option keys from the rule's text element and picks the test evaluator: a
' DefaultTestEvaluator, or one resolved from the service locator by name. AddActions supplies the
' actions, split by truth value. Apply evaluates the test, runs the matching actions by ascending
' sort order and collects their change records. In the design tools it also raises a shared event
' per action, whose data RuleExecutingEventArgs carries.
Imports System.Xml.Linq
Imports System.Collections.ObjectModel
Imports NLog
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Constrain.Interfaces
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Extensions

' ReSharper disable once CheckNamespace
Namespace Model.Constrain.BasesClasses

    Public MustInherit Class RuleBase
        Implements IRule

#Region "Public Events"

        ''' <summary>
        ''' Shared, so a handler added once receives reports from every rule instance.
        ''' </summary>
        Public Shared Event RuleExecuting(ByVal sender As Interfaces.IRule, ByVal e As RuleExecutingEventArgs)

#End Region

#Region "Private Class Member"

        ''' <summary>
        ''' Truth value => {SortOrder, Action} => Dictionary[false].Count(): Number of False-Actions; Dictionary[true].Count(): Number of TRUE-Actions
        ''' </summary>
        Protected _actions As Dictionary(Of Boolean, SortedList(Of Integer, IOCAction))
        Protected _Element As XElement
        Protected _Name As String

        ''' <summary>
        ''' Set only by the Element setter. IsRelevant and Apply dereference it, so Element must be
        ''' assigned before either is called.
        ''' </summary>
        Protected _TestEvaluator As ITestEvaluator
        ''' <summary>
        ''' Part and option keys taken from the rule's text element; empty when absent or ambiguous.
        ''' </summary>
        Protected _OCPart As String
        Protected _OCOpt As String

#End Region

#Region "Constructors"

        Protected Sub New()
        End Sub

#End Region

#Region "Public Methods"

        Public Sub AddActions(ByVal actionsDict As Dictionary(Of Boolean, SortedList(Of Integer, IOCAction))) Implements IRule.AddActions
            ' Keeps the caller's dictionary itself, so later changes the caller makes to it show
            ' up in TrueActions, FalseActions and Apply.
            _actions = actionsDict
        End Sub

#End Region

#Region "Properties"

        Public Property Element() As XElement Implements IRule.Element
            Get
                Return _Element
            End Get
            Set(value As XElement)
                _Element = value

                ' Searches the attributes of every descendant named text, comparing attribute
                ' names after uppercasing. Exactly one PART attribute gives the key; zero or
                ' several give an empty string.
                Dim ocParts As List(Of XAttribute) = (From a In _Element.Descendants("text").Attributes Where a.Name.ToString.ToUpper = "PART" Select a).ToList
                If ocParts.Count = 1 Then
                    _OCPart = ocParts.First.Value
                Else
                    _OCPart = String.Empty
                End If

                Dim ocOptions As List(Of XAttribute) = (From a In _Element.Descendants("text").Attributes Where a.Name.ToString.ToUpper = "OPT" Select a).ToList
                If ocOptions.Count = 1 Then
                    _OCOpt = ocOptions.First.Value
                Else
                    _OCOpt = String.Empty
                End If

                ' The evaluator attribute is read only from the first text descendant, and First
                ' throws when the element has none. Without the attribute, the default evaluator
                ' gets that element's text plus the keys found above. With it, the attribute value
                ' is the name under which the service locator resolves an ITestEvaluator.
                If _Element.Descendants("text").First.@evaluator Is Nothing Then
                    _TestEvaluator = New DefaultTestEvaluator(_Element.Descendants("text").First.Value, _OCPart, _OCOpt)
                Else
                    _TestEvaluator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITestEvaluator)(_Element.Descendants("text").First.@evaluator)
                End If


            End Set
        End Property

        Public Property Name() As String Implements IRule.Name
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ' ReSharper disable SpecifyACultureInStringConversionExplicitly
        Friend ReadOnly Property TrueActions() As ReadOnlyCollection(Of IOCAction) Implements IRule.TrueActions
            Get
                ' Wraps the True bucket's values in ascending sort-order key order. It returns an
                ' empty collection when AddActions has not run or no True bucket exists.
                If _actions IsNot Nothing AndAlso _actions.ContainsKey(True) = True Then
                    Return New ReadOnlyCollection(Of IOCAction)(_actions(True).Values)
                Else
                    Return New ReadOnlyCollection(Of IOCAction)(New List(Of IOCAction))
                End If
            End Get
        End Property

        Friend ReadOnly Property FalseActions() As ReadOnlyCollection(Of IOCAction) Implements IRule.FalseActions
            Get
                ' Mirror of TrueActions for the False bucket.
                If _actions IsNot Nothing = True AndAlso _actions.ContainsKey(False) = True Then
                    Return New ReadOnlyCollection(Of IOCAction)(_actions(False).Values)
                Else
                    Return New ReadOnlyCollection(Of IOCAction)(New List(Of IOCAction))
                End If
            End Get
        End Property

        Public Function IsRelevant(ByVal partKey As String, ByVal optionKey As String) As Boolean Implements IRule.IsRelevant
            Return _TestEvaluator.IsRelevant(partKey, optionKey)
        End Function

        Public Function IsRelevant(ByVal partKey As String) As Boolean Implements IRule.IsRelevant
            Return _TestEvaluator.IsRelevant(partKey)
        End Function

        Public Function Apply(ByVal oc As IOrderCode) As List(Of OrdercodeChangeInfo) Implements IRule.Apply

            Dim changeInfos As New List(Of OrdercodeChangeInfo)

            ' Only one bucket runs per call: True-keyed actions when the test passes, False-keyed
            ' ones otherwise. _actions must already be set by AddActions, since the query
            ' enumerates it directly.
            If _TestEvaluator.Evaluate(oc) = True Then

                For Each actionList As IDictionary(Of Integer, IOCAction) In From kvp In _actions Where kvp.Key Select kvp.Value

                    ' SortedList values come out in ascending SortOrder key, which fixes the
                    ' execution order within a bucket.
                    For Each action As IOCAction In actionList.Values

                        ' Each action gets a fresh change record stamped with the rule name, so
                        ' records from different actions never share an instance.
                        Dim changeInfo As New OrdercodeChangeInfo
                        changeInfo.RuleName = Name

                        changeInfos.AddRange(action.Execute(oc, changeInfo))

                        ' The report goes out after the action has executed, stamped with the
                        ' current time.
                        SendMessage(oc, True, action, Date.Now)

                    Next action

                Next actionList

            Else

                For Each actionList As IDictionary(Of Integer, IOCAction) In From kvp In _actions Where Not kvp.Key Select kvp.Value

                    For Each action As IOCAction In actionList.Values

                        Dim changeInfo As New OrdercodeChangeInfo
                        changeInfo.RuleName = Name

                        changeInfos.AddRange(action.Execute(oc, changeInfo))

                        SendMessage(oc, False, action, Date.Now)

                    Next action

                Next actionList

            End If

            Return changeInfos

        End Function

        Public ReadOnly Property TestEvaluator() As ITestEvaluator Implements IRule.TestEvaluator
            Get
                Return _TestEvaluator
            End Get
        End Property

        Public ReadOnly Property OCOpt() As String Implements IRule.OCOpt
            Get
                Return _OCOpt
            End Get
        End Property

        Public ReadOnly Property OCPart() As String Implements IRule.OCPart
            Get
                Return _OCPart
            End Get
        End Property

        Protected Sub SendMessage(ByVal oc As OrderCode, ByVal truePart As Boolean, ByVal action As ActionBase, ByVal timeStamp As Date)
            ' GetEntryAssembly can return Nothing, for example when the process was started from
            ' unmanaged code; then nothing is raised.
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly
            If asm IsNot Nothing Then
                Dim asmName As String = asm.GetName.Name
                ' Events are raised only when the entry assembly has one of these two names,
                ' compared ignoring case; in any other host SendMessage does nothing.
                If String.Compare(asmName, "OCDesign", True) = 0 OrElse String.Compare(asmName, "CYSADEX.Core.OrderCodeMaintenance", True) = 0 Then
                    ' The action's XML is passed as a string, so handlers get a snapshot rather
                    ' than the live element.
                    RaiseEvent RuleExecuting(Me, New RuleExecutingEventArgs(oc, truePart, action.SortOrder, action.Element.ToString, timeStamp))
                End If
            End If
        End Sub

#End Region

    End Class

End Namespace

Namespace Model.Constrain.BasesClasses

    ''' <summary>
    ''' One action of a rule about to run, reported to the order-code design tools.
    ''' </summary>
    Public Class RuleExecutingEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Read-only auto-properties; the constructor fills them through their implicit
        ''' underscore-prefixed backing fields.
        ''' </summary>
        Public ReadOnly Property OrderCode As OC.OrderCode
        Public ReadOnly Property TruePart As Boolean
        Public ReadOnly Property SortOrder As Integer
        Public ReadOnly Property Element As String
        Public ReadOnly Property TimeStamp As Date

        Public Sub New(orderCode As OC.OrderCode, truePart As Boolean, sortOrder As Integer, element As String, timeStamp As Date)
            _OrderCode = orderCode
            _TruePart = truePart
            _SortOrder = sortOrder
            _Element = element
            _TimeStamp = timeStamp
        End Sub

    End Class

End Namespace
