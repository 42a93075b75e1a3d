Imports System.Xml.Linq
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC

Namespace Model.Constrain
''' <summary>
''' One step of a rule. Part and Opt are read-only here, so Element is the only member of this
''' interface that can be replaced. Execute may report several changes and returns them as a list.
''' </summary>
Public Interface IOCAction

    ''' <summary>
    ''' Die Reihenfolge, in der die Actions einer Regel aufgeführt
    ''' worden sind.
    ''' </summary>
    Property SortOrder() As Integer

    ''' <summary>
    ''' Das SetOption Element, welches den OC-Teil-Key und den Option-Key enthält
    ''' </summary>
    Property Element() As XElement


    ''' <summary>
    ''' OC-Teil, der durch diese Action aktualisiert werden soll
    ''' </summary>
    ReadOnly Property Part() As String

    ''' <summary>
    ''' OC-Option, die in den übergebenen OC gesetzt werden soll
    ''' </summary>
    ReadOnly Property Opt() As String

    ''' <summary>
    ''' Führt die SetOption Action auf dem übergebenen OC aus.
    ''' </summary>
    ''' <param name="oc">der betreffende OC</param>
    ''' <param name="occhangeinfo">Die Refrenz auf die Informationen des OC-Teils bzw.-Option</param>
    Function Execute(ByVal oc As IOrderCode, ByVal occhangeinfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)

End Interface
End Namespace
