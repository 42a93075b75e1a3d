' Declares a constraint rule built from an XML element. It pairs a test evaluator with two ordered
' action lists, true and false, and applies itself to an order code, returning change records.
Imports System.Xml.Linq
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC

Namespace Model.Constrain.Interfaces
Public Interface IRule

    Property Element() As XElement
    Property Name() As String
    ReadOnly Property TestEvaluator As ITestEvaluator
    ReadOnly Property OCPart() As String
    ReadOnly Property OCOpt() As String
    ReadOnly Property TrueActions() As System.Collections.ObjectModel.ReadOnlyCollection(Of IOCAction)
    ReadOnly Property FalseActions() As System.Collections.ObjectModel.ReadOnlyCollection(Of IOCAction)
    ''' <summary>
    ''' Relevance can be checked by part key alone or by part and option key.
    ''' </summary>
    Function IsRelevant(ByVal partKey As String, ByVal optionKey As String) As Boolean
    Function IsRelevant(ByVal partKey As String) As Boolean
    ''' <summary>
    ''' The Boolean key selects the true or false list, and each SortedList orders its actions by
    ''' integer key.
    ''' </summary>
    Sub AddActions(ByVal actionsDict As Dictionary(Of Boolean, SortedList(Of Integer, IOCAction)))

    Function Apply(ByVal oc As IOrderCode) As List(Of OrdercodeChangeInfo)

End Interface
End Namespace
