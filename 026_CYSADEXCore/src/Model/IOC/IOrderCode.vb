Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IState
Imports CYSADEX.Core.Model.Constrain.Interfaces
Imports CYSADEX.Core.Extensions

Namespace Model.IOC
''' <summary>
''' Implements ICloneable and IDeserializationCallback, so OnDeserialization runs once the whole
''' object graph is restored. Work that needs other restored objects belongs there.
''' </summary>
Public Interface IOrderCode
    Inherits ICloneable
    Inherits System.Runtime.Serialization.IDeserializationCallback
    Inherits ISerializationCallback


    ''' <summary>
    ''' Reports a batch of changes in one call as a list of OrdercodeChangeInfo.
    ''' </summary>
    Delegate Sub ChangedEventHandler(ByVal sender As IOrderCode, ByVal changes As List(Of OrdercodeChangeInfo))


    ''' <summary>
    ''' Carries the change details in OrderCodeChangedEventArgs rather than in a list.
    ''' </summary>
    Delegate Sub OrdercodeChangedEventHandler(ByVal sender As IOrderCode, ByVal e As OrderCodeChangedEventArgs)

    ''' <summary>
    ''' Carries only the sender, so handlers read the new state from the order code itself.
    ''' </summary>
    Delegate Sub StateInitializedEventHandler(ByVal sender As IOrderCode)

    ''' <summary>
    ''' Both regex methods return the pattern as a string, and callers compile it themselves.
    ''' </summary>
    Function CreateRegex(ByVal omitReferences As List(Of OrderCodeOptionReference)) As String
    Function CreateGenericRegex(ByVal omitReferences As List(Of OrderCodeOptionReference)) As String
    Function GetAdditionalInfos() As List(Of IOrderCodeAdditionalInfo)
    ''' <summary>
    ''' Parts can be fetched by position or by key.
    ''' </summary>
    Function GetPart(ByVal index As Integer) As IOrderCodePart
    Function GetPart(ByVal key As String) As IOrderCodePart
    Function GetParts(ByVal type As PartType) As List(Of IOrderCodePart)
    Function GetParts() As List(Of IOrderCodePart)
    Function GetParts(ByVal state As AccessState) As List(Of IOrderCodePart)
    ''' <summary>
    ''' A call with exactly one AccessState binds to the overload above, not to this ParamArray
    ''' form.
    ''' </summary>
    Function GetParts(ByVal ParamArray states() As AccessState) As List(Of IOrderCodePart)
    ''' <summary>
    ''' An option can be looked up by reference object or by part key and option key.
    ''' </summary>
    Function GetOptionByReference(ByVal reference As OrderCodeOptionReference) As IOrderCodeOption
    Function GetOptionByReference(ByVal partKey As String, ByVal optionKey As String) As IOrderCodeOption

    ''' <summary>
    ''' Neue Leitprocess globale Regeln entstehen durch die Umstellung der Positions Zenrizo Projektdokumente (EPT) auf ZenriLix Datenmanagement
    ''' Alle Werte aus dem OC (Teil, Option, Signatur) können jetzt im Projektdokument plakatiert werden. Dazu gibt es dann eine Technische Daten Tabelle in
    ''' jeder CYSADEX App und jedem EP Tool.
    ''' Diese Funktion holt die Technische Daten Werte zum angegebenen Namen.
    '''
    ''' Es wurde festgelegt, dass mit dieser Funktion jeder Wert des OC abgefragt werden soll, egal in welchem Format.
    ''' Wünsche einiger Kundenseiten, dass sie auch zum Projektdokument ausgewählte Optionspreise haben wollen ist auch damit gelöst. Technische Werte sind
    ''' dann die Optionstitel, die Preise. Es können in den CYSADEX json auch kombinierte Inhalte verschiedener Werte gelistet werden. Die sind dann aber vom Parser
    ''' aufzulösen.
    ''' </summary>
    ''' <param name="propertyName">Technische Daten Name aus der json Tabelle</param>
    ''' <returns>Enthaltener Wert.</returns>
    Function GetValue(propertyName As String) As String


    ''' <summary>
    ''' Gibt eine Liste an Namen zurück.
    ''' Diese Namen sind solche aus der jeweiligen "TechnischeDaten.json".
    ''' Über sie können technischen Werte des OCs hierüber abgerufen werden.
    ''' Hierzu kann die Methode "GetValue(propertyName As String)" genutzt werden.
    ''' </summary>
    Function GetTechnicalDataNames() As Dictionary(Of String, ISearchStrategy(Of String, String)).KeyCollection

    ''' <summary>
    ''' Additional Free Info Funktionalität
    ''' </summary>
    Sub ClearOrderCodeAdditionalInfo()

    ''' <summary>
    ''' Additional Free Info Funktionalität
    ''' </summary>
    ''' <param name="title">Titel</param>
    ''' <param name="value">Wert</param>
    Sub AddOrderCodeAdditionalInfo(title As String, value As String, unit As String)

    ''' <summary>
    ''' Additional Free Info Funktionalität
    ''' </summary>
    ''' <param name="title">Titel</param>
    Sub ClearParticularOrderCodeAdditionalInfo(title As String)


    ''' <summary>
    ''' Setzt einen neuen Regelsatz
    ''' </summary>
    ''' <param name="ruleSetName">Name des Regelsatzes der gesetzt werden soll</param>
    ''' <returns>True wenn Regelsatz erfolgreich gewechselt werden konnte</returns>
    Function SetRuleSetName(ruleSetName As String) As Boolean

    ''' <summary>
    ''' Passt die Arbeitskopie des Ordercodes so an, dass er die Initialisierungregeld befolgt.
    ''' Als Defaultwert wird SetRuleSetName aufgerufen.
    ''' </summary>
    ''' <param name="ruleSetName">Name des Regelsatzes der gesetzt werden soll</param>
    ''' <returns>True wenn Regelsatz erfolgreich gewechselt werden konnte</returns>
    Function ChangeRuleSetName(ruleSetName As String) As Boolean
    ''' <summary>
    ''' Kapselt das Clone-Verhalten beim Erzeugen der Arbeitskopie des im Positionsdaten Tool geoeffnenten Ordercodes.
    ''' </summary>
    ''' <returns>Eine Kopie des eigenen Ordercode-Objektes</returns>
    Function CloneOnlyForTools() As Object

    ''' <summary>
    ''' Takes the split info as IOCSplitInfo. This interface offers no getter for it.
    ''' </summary>
    Sub SetSplitInfo(info As IOCSplitInfo)

    ''' <summary>
    ''' Applys only the Initialisierung rules, which are not applied automatically.
    ''' </summary>
    Sub ApplyInitRules()

    ''' <summary>
    ''' The VDI part and category are set on the order code, while each option has its own VDIRecord
    ''' setter.
    ''' </summary>
    Sub SetVDIPart(newPart As VDIPart)

    Sub SetVDICategory(newCategory As VDICategory)


    ''' <summary>
    ''' Nullable Boolean, so Nothing is a third state distinct from False.
    ''' </summary>
    Sub SetXBimCalculateSteps(newValue As Boolean?)


    ''' <summary>
    ''' Returns a List of all Options.
    ''' </summary>
    Function GetAllOptions() As List(Of IOrderCodeOption)

    Event Changed As ChangedEventHandler
    Event StateInitialized As StateInitializedEventHandler
    Event OrdercodeChanged As OrdercodeChangedEventHandler

    ReadOnly Property SearchStrategies() As Dictionary(Of String, ISearchStrategy(Of String, String))
    Property OrdercodeID As Integer
    ReadOnly Property Version As String
    ReadOnly Property RuleSetName As String
    ReadOnly Property VDIPart As VDIPart
    ReadOnly Property VDICategory As VDICategory
    ReadOnly Property XBimCalculateSteps As Boolean?
    ReadOnly Property CurrentPresentation As String
    ReadOnly Property CurrentPresentationUnmodified As String
    ReadOnly Property Manufacturer As String
    ReadOnly Property MarketArea As Integer
    ReadOnly Property PartsCount() As Integer
    ReadOnly Property SerieId As Integer
    ReadOnly Property Serie As String
    ReadOnly Property SerieAlias As String
    ReadOnly Property ProductType As String
    ReadOnly Property PlugInName As String
    ReadOnly Property VDI110Filename As String
    ReadOnly Property VdiMainGeo As Integer
    ReadOnly Property VdiReferences() As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
    Property ParentSeries As String
    Property ParentOrdercode As String
    ReadOnly Property SplitInfo As IOCSplitInfo

    Sub OnSerialized()
    Sub OnDeserialized()

End Interface
End Namespace
