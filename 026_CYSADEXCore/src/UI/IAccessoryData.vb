Imports CYSADEX.Core.Model.Positions

Imports System.Collections.Generic
Imports System.ComponentModel

Namespace UI
''' <summary>
''' Notifies through INotifyPropertyChanged. Groups lists the groups added through AddGroup.
''' </summary>
Public Interface IAccessoryData
    Inherits INotifyPropertyChanged

    ReadOnly Property Groups As IEnumerable(Of IAccessoryGroup)

    ''' <summary>
    ''' Ueber diese Funktion wird eine neue Accessory Group dem Projektdaten Objekt hinzugefügt, welches die individuelle Krux dann behandeln muß.
    ''' </summary>
    ''' <param name="name">Die Überschrift wie sie im Zubehör Bedienbereich des 3D persepektive Fensters angezeigt werden soll.</param>
    ''' <param name="hidden">Marker ob im UI anzuzeigen oder nicht</param>
    ''' <returns>An 1 basierender Index wenn hinzugefügt also nach dem Add() > 0</returns>
    ''' <remarks>Solange nur 1 Group im CysadexAccessoryControl angezeigt wird, wird nur die Erste angezeigt.</remarks>
    Function AddGroup(ByVal name As String, Optional ByVal hidden As Boolean = False) As Integer

    ''' <summary>
    ''' Guid overload of AddGroup. Unlike the name-only form, it has no hidden parameter.
    ''' </summary>
    Function AddGroup(ByVal id As System.Guid, ByVal name As String) As Integer

    ''' <summary>
    ''' Ueber diese Funktion wird ein neuer Eintrag an einem Zubehör Tabreiter hinzugefügt und so in Zusammenhang mit der Produktdaten
    ''' Verfügungsorderposition zusammenhang gebracht.
    ''' </summary>
    ''' <param name="name">Der Eintrag wird an dieser Stelle im UI angezeigt.</param>
    ''' <param name="ordercode">Für eine Zenrilix Bestellposition ist dies meist ein existierender Ordercode.
    ''' In EPT ist dies der Materialbasis-Artikel. Hier gibt es den Sonderfall, dass eine neue EPT Bestellposition das Material im SAP noch nicht hat und
    ''' auch bei Nutzung eines vergleichbaren CYSADEX Produktes gibt es nicht jedesmal einen anderen prinzipiellen Ordercode und wir Zubehörliste nach aussen im UI
    ''' hat. </param>
    ''' <param name="groupIndex">In den Developments im Bereich EF haben wir davon in unserer Zubehör Liste bis zu 10 habe. Meist nur 1, aber ich möchte den
    ''' Zugriff auf eine andere Liste trotzdem ermöglichen können.</param>
    ''' <param name="info"> Diese Property ermöglicht Daten zu übergeben die im Spezifikationstext existieren und für einen Bestellcode im Text vorkonfiguriert sind.
    ''' </param>
    ''' <param name="quantityFactor">Relic.</param>
    ''' <returns>An 1 basierender Index wenn hinzugefügt also nach dem Add() > 0</returns>
    Function AddAccessory(ByVal name As String, ByVal ordercode As ICode, ByVal groupIndex As Integer, Optional ByVal info As IAccessory.InfoType = IAccessory.InfoType.UI_RESOURCE, Optional ByVal quantityFactor As Integer = 1) As Integer
    ''' <summary>
    ''' Same as the name-first overload plus an explicit Guid. info defaults to UI_RESOURCE and
    ''' quantityFactor defaults to 1.
    ''' </summary>
    Function AddAccessory(ByVal id As System.Guid, ByVal name As String, ByVal ordercode As ICode, ByVal groupIndex As Integer, Optional ByVal info As IAccessory.InfoType = IAccessory.InfoType.UI_RESOURCE, Optional ByVal quantityFactor As Integer = 1) As Integer

    ''' <summary>
    ''' T is constrained to a class type, and the group is looked up by name.
    ''' </summary>
    Function GetValidOrdercodeSelection(Of T As Class)(ByVal groupName As String) As T

    ''' <summary>
    ''' Identifies if the Ordercode concludes as a valid selection
    ''' </summary>
    ''' <param name="groupName">the Group Name specifies the Index band to be checked</param>
    ''' <param name="ordercode">the Ordercode to be checked</param>
    ''' <returns>TRUE IF valid and FALSE IF not</returns>
    Function IsOrdercodeSelectionValid(ByVal groupName As String, ByVal ordercode As ICode) As Boolean

    ''' <summary>
    ''' Identifies if the Ordercode concludes as a valid selection
    ''' </summary>
    ''' <param name="groupId">the Group ID specifies the Index band to be checked</param>
    ''' <param name="ordercode">the Ordercode to be checked</param>
    ''' <returns>TRUE IF valid and FALSE IF not</returns>
    Function IsOrdercodeSelectionValid(ByVal groupId As Guid, ByVal ordercode As ICode) As Boolean


    ''' <summary>
    ''' Make ordercode the selected accessory. Should be used for existing getivas only
    ''' </summary>
    Sub SelectOrdercode(ByVal groupName As String, ByVal ordercode As String)

    ''' <summary>
    ''' Looks a group up by name only, while IsOrdercodeSelectionValid also accepts a Guid.
    ''' </summary>
    Function GetGroup(ByVal groupName As String) As IAccessoryGroup

End Interface
End Namespace
