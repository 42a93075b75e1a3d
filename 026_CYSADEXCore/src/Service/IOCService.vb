Imports CYSADEX.Core.Model.IState
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Constrain.Interfaces


Namespace Service
''' <summary>
''' GetOrdercode is overloaded by argument type: Integer serie id, String serie, IOrdercodeState or
''' IOrderCodeString. The String form has three optional Booleans, so a call with only the serie
''' uses their defaults. GetState and SetState take an optional workOC that defaults to Nothing.
''' </summary>
Public Interface IOCService

    ''' <summary>
    ''' Returns ordercode for serieId
    ''' </summary>
    ''' <param name="serieId"></param>
    ''' <returns> ordercode for serieId</returns>
    ''' <remarks>Only for Fast View application.</remarks>
    Function GetOrdercode(ByVal serieId As Integer) As IOrderCode


    ''' <summary>
    ''' Returns ordercode for serie
    ''' </summary>
    ''' <returns> ordercode for serie</returns>
    ''' <remarks>Only for Product Selection Tool.</remarks>
    Function GetOrdercode(ByVal serie As String, Optional ByVal doExecuteInitRule As Boolean = True, Optional ByVal doAdaptDynamicalPresentation As Boolean = True, Optional calledFromOrderCodeMaintenanceTool As Boolean = False) As IOrderCode

    ''' <summary>
    ''' Returns ordercode for defined state
    ''' </summary>
    ''' <returns>ordercode for defined state</returns>
    ''' <remarks>Only for EP Tools applications.</remarks>
    Function GetOrdercode(ByVal state As IOrdercodeState) As IOrderCode

    ''' <summary>
    ''' Returns ordercode for OCString
    ''' </summary>
    ''' <returns>ordercode for OCString</returns>
    Function GetOrdercode(ByVal ocString As IOrderCodeString) As IOrderCode

    ''' <summary>
    ''' Returns ordercode for Axis Formula
    ''' </summary>
    ''' <param name="serie">Name of the serie</param>
    ''' <returns>ordercode for serie in case of axis formula (using only "varables")</returns>
    Function GetOrdercodeForRuleConditionFilter(ByVal serie As String) As IOrderCode


    '''<summary>
    ''' Returns ordercode for actual sate
    ''' </summary>
    ''' <param name="oc">Actual ordercode for the state</param>
    ''' <returns>Actual ordercode state</returns>
    Function GetOrdercodeString(ByVal oc As IOrderCode) As IOrderCodeString

    ''' <summary>
    ''' Es werden fuer den Form die Options aufgelöst in den Teilen
    ''' </summary>
    ''' <param name="initPart">Initialiserter Part</param>
    ''' <returns>IEnumerable(Of IOrderCodePart) Liste ab Part Initialisiert</returns>
    ''' <remarks>
    ''' Es sollen auch die Teile wiederholt werden, die keine Options haben.
    ''' (Der Typ geht aus dem Parameter initPart hervor
    ''' </remarks>
    Function GetFormOptionsLayoutParts(ByVal initPart As IOrderCodePart, ByVal orderCode As IOrderCode) As IEnumerable(Of IOrderCodePart)

    ''' <summary>
    ''' Returns state for defined ordercode
    ''' </summary>
    ''' <returns>state for defined ordercode as struture</returns>
    Function GetState(ByVal oc As IOrderCode, Optional workOC As IOrderCode = Nothing) As IOrdercodeState

    ''' <summary>
    ''' Returns a string-to-string mapping for the given order code.
    ''' </summary>
    Function GetPriceMapping(ByVal oc As IOrderCode) As Dictionary(Of String, String)

    ''' <summary>
    ''' Returns rule set names as a lazy IEnumerable. Enumerate it once or materialize it before
    ''' reuse.
    ''' </summary>
    Function GetAllRuleSetNames(ByVal oc As IOrderCode) As IEnumerable(Of String)

    ''' <summary>
    ''' Sets defined state to the ordercode and executes rules
    ''' </summary>
    ''' <param name="oc">Ordercode to set state</param>
    Sub SetState(ByVal oc As IOrderCode, ByVal state As IOrdercodeState, Optional workOC As IOrderCode = Nothing)

    Sub CheckSettingsOf(ByVal oc As IOrderCode)

    ''' <summary>
    ''' Takes the id as a String, while the rule creation methods below take an Integer id.
    ''' </summary>
    Function CheckDirection(ByVal ordercodeId As String, ByVal checked As Boolean) As Dictionary(Of String, List(Of List(Of String)))

    ''' <summary>
    ''' Return List Of Dictionaries where the Key is the Action-> Part_Option(s) and the list are the subrules
    ''' first List holt all Dictionaries with Hints for Filter
    ''' </summary>
    ''' <param name="ordercodeId">the Id of the ordercode</param>
    ''' <returns>List Of Dictionaries</returns>
    Function CreateRulesAndSubRulesWithActionsForFilter(ByVal ordercodeId As Integer) As List(Of Dictionary(Of String, List(Of IRule)))


    ''' <summary>
    ''' Creates a list of all rules of the given ordercode.
    ''' (The structure of the list is the same as for CreateRulesAndSubRulesWithActionsForFilter)
    ''' first List holds all Dictionaries with rules for one ordercode
    ''' </summary>
    ''' <param name="ordercodeId">the Id of the ordercode</param>
    ''' <returns>List(Of Dictionary(Of String, List(Of IRule))) listing all rules of the given ordercode</returns>
    Function CreateRulesForOneOc(ByVal ordercodeId As Integer) As List(Of Dictionary(Of String, List(Of IRule)))

    ''' <summary>
    ''' read the rules from the file to the rule processor
    ''' </summary>
    ''' <param name="fullFilePath">the file to read</param>
    ''' <returns> true = ore than one ruleset / false = only one ruleset</returns>
    Function CreateRulesFromFile(ByVal fullFilePath As String, ByVal serie As String, ByVal ruleSetName As String) As Boolean

    ''' <summary>
    ''' A settable formatter shared by the service.
    ''' </summary>
    Property OCFormatter As IOCFormatter

    ''' <summary>
    ''' Reports the outcome as a Boolean.
    ''' </summary>
    Function ExecuteVDIRule(ByVal oc As IOrderCode) As Boolean

    ''' <summary>
    ''' Löscht temporäre Cashes
    ''' </summary>
    ''' <remarks>
    ''' Sollte bei Wechsel des Regelwerks aufgerufen werden, da dann die Namen vermutlich die gleich bleiben aber ein andere Anwendung haben.
    ''' </remarks>
    Sub ClearCache()

    ''' <summary>
    ''' These two methods form a pair. The string from GetSerializedState is the input that
    ''' GetDeserializedState expects.
    ''' </summary>
    Function GetSerializedState(state As IOrdercodeState) As String

    Function GetDeserializedState(state As String) As IOrdercodeState

    Sub AdaptDynamicalSignaturePresentations(oc As IOrderCode)

    ''' <summary>
    ''' Has the same signature as the method above and differs only by name.
    ''' </summary>
    Sub AdaptDynamicalSignaturePresentationsByDefautOC(oc As IOrderCode)

    ''' <summary>
    ''' prices is ByRef, so the callee may fill the caller's dictionary or replace it with a new
    ''' one. The Boolean is returned separately.
    ''' </summary>
    Delegate Function getPricesDelegate(ByVal OcDictForPrices As IDictionary(Of String, IOrderCode), ByRef prices As IDictionary(Of String, IPrice)) As Boolean

End Interface

End Namespace
