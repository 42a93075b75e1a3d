' Supplies the fixed part numbers and option lists used to assemble a control box: a power supply,
' a controller or repeater, and a relay module count. TypeList reads loose components from the
' accessories repository on every access, while PowerList and RelayList are built from constants.
' GetControllerBy, GetASiPower and GetNumberOfASiPower map user choices onto the same constants
' that GetMappingMatrix pairs with control box type codes. Changing a constant therefore changes
' both the selection results and the matrix.
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CommonServiceLocator
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations


Public Module ControlBoxDataGenerator
	
	Private Const STR_ASiPower16 As String = "ELNOLOR-A1256"
	Private Const STR_ASiPower18 As String = "ELNOLOR-A1258"
	''' <summary>
	''' The four controller codes differ only in the number of trailing spaces (0 to 3), which keeps
	''' them distinct as values; trimming them would make all four equal.
	''' </summary>
	Private Const STR_Controller412DP1 As String = "ELNOLOR-A1412"
	Private Const STR_Controller412DP2 As String = "ELNOLOR-A1412 "
	Private Const STR_Controller412TCP1 As String = "ELNOLOR-A1412  "
	Private Const STR_Controller412TCP2 As String = "ELNOLOR-A1412   "
	
	Private Const STR_Repeater As String = "ELNOLOR-A3226"
	''' <summary>
	''' Each Get builds a new condition and queries the repository again, returning rows whose
	''' Category equals "loose_components", ordered by sort.
	''' </summary>
	Public ReadOnly Property TypeList As IList(Of PanelOptionItem)
		Get
			' Condition: select all if category= "loose_components"
			Dim accessoryCondition As IWhereCondition =
			New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Category, "loose_components")
			Dim accessories = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)()
			Dim reft = accessories.Where(accessoryCondition)
			
			' ORDER-BY --> sorted by sort
			Dim lstELNOLOR_Accessories_Legacy As List(Of ELNOLOR_AccessoriesLegacy) =
			reft.OrderBy(Function(p) p.sort).ToList()
			Dim items As New List(Of PanelOptionItem)
			For Each part In lstELNOLOR_Accessories_Legacy
				' InternalValue keeps the identifier as stored, while the display text trims it;
				' an identifier "X " with comment "C" shows as "X - C".
				items.Add(
			New PanelOptionItem With {
			.InternalValue = part.identifier,
			.DisplayValue = String.Format("{0} - {1}",part.identifier.Trim(),part.Comment)
			})
			Next
			Return items
		End Get
	End Property
	
	Public ReadOnly Property PowerList As IList(Of PanelOptionItem)
		Get
			Dim items As New List(Of PanelOptionItem)
			' The display text reuses the InternalValue already set in the same initializer,
			' giving "ELNOLOR-A1256 - ohne Antriebsspeisung".
			items.Add(New PanelOptionItem With {.InternalValue=STR_ASiPower16, .DisplayValue = .InternalValue & " - ohne Antriebsspeisung"})
			items.Add(New PanelOptionItem With {.InternalValue=STR_ASiPower18, .DisplayValue = .InternalValue &  " - mit Antriebsspeisung"})
			
			Return items
		End Get
	End Property
	
	
	Public ReadOnly Property RelayList As IList(Of PanelOptionItem)
		Get
			Dim items As New List(Of PanelOptionItem)
			' The values "0" to "2" are the relay counts that the mapping matrix uses as its
			' fourth item; "0" is shown without a suffix.
			items.Add(New PanelOptionItem With {.InternalValue="0", .DisplayValue = .InternalValue})
			items.Add(New PanelOptionItem With {.InternalValue="1", .DisplayValue = .InternalValue & " - mit 1x E/A-Modul"})
			items.Add(New PanelOptionItem With {.InternalValue="2", .DisplayValue = .InternalValue & " - mit 2x E/A-Modul"})
			
			Return items
		End Get
	End Property
	
	
	'FOR LATER CONTROLBOX GENERATION (after backend changes)
	Public Function GetMappingMatrix() As IEnumerable(Of Tuple(Of String, String, String, String))
		' Each tuple is (control box type code, controller or repeater part, power part, relay
		' count), and a new list is built on each call.
		Return New List(Of Tuple(Of String, String, String, String))() From
		{
			Tuple.Create("ELNOLOR-SVR01", STR_Repeater, STR_ASiPower16, "0"),
			Tuple.Create("ELNOLOR-SVR02", STR_Repeater, STR_ASiPower18, "0"),
			Tuple.Create("ELNOLOR-SVC01DP", STR_Controller412DP1, STR_ASiPower16, "0"),
			Tuple.Create("ELNOLOR-SVC02DP", STR_Controller412DP1, STR_ASiPower18, "0"),
			Tuple.Create("ELNOLOR-SVC03DP", STR_Controller412DP2, STR_ASiPower16, "0"),
			Tuple.Create("ELNOLOR-SVC04DP", STR_Controller412DP2, STR_ASiPower18, "0"),
			Tuple.Create("ELNOLOR-SVC01DPR", STR_Controller412DP1, STR_ASiPower16, "1"),
			Tuple.Create("ELNOLOR-SVC02DPR", STR_Controller412DP1, STR_ASiPower18, "1"),
			Tuple.Create("ELNOLOR-SVC03DPR", STR_Controller412DP2, STR_ASiPower16, "1"),
			Tuple.Create("ELNOLOR-SVC04DPR", STR_Controller412DP2, STR_ASiPower18, "1"),
			Tuple.Create("ELNOLOR-SVC01DPRR", STR_Controller412DP1, STR_ASiPower16, "2"),
			Tuple.Create("ELNOLOR-SVC02DPRR", STR_Controller412DP1, STR_ASiPower18, "2"),
			Tuple.Create("ELNOLOR-SVC03DPRR", STR_Controller412DP2, STR_ASiPower16, "2"),
			Tuple.Create("ELNOLOR-SVC04DPRR", STR_Controller412DP2, STR_ASiPower18, "2"),
			Tuple.Create("ELNOLOR-SVC01MB", STR_Controller412TCP1, STR_ASiPower16, "0"),
			Tuple.Create("ELNOLOR-SVC04MB", STR_Controller412TCP1, STR_ASiPower18, "0"),
			Tuple.Create("ELNOLOR-SVC03MB", STR_Controller412TCP2, STR_ASiPower16, "0"),
			Tuple.Create("ELNOLOR-SVC02MB", STR_Controller412TCP2, STR_ASiPower18, "0"),
			Tuple.Create("ELNOLOR-SVC01MBR", STR_Controller412TCP1, STR_ASiPower16, "1"),
			Tuple.Create("ELNOLOR-SVC04MBR", STR_Controller412TCP1, STR_ASiPower18, "1"),
			Tuple.Create("ELNOLOR-SVC03MBR", STR_Controller412TCP2, STR_ASiPower16, "1"),
			Tuple.Create("ELNOLOR-SVC02MBR", STR_Controller412TCP2, STR_ASiPower18, "1"),
			Tuple.Create("ELNOLOR-SVC01MBRR", STR_Controller412TCP1, STR_ASiPower16, "2"),
			Tuple.Create("ELNOLOR-SVC04MBRR", STR_Controller412TCP1, STR_ASiPower18, "2"),
			Tuple.Create("ELNOLOR-SVC03MBRR", STR_Controller412TCP2, STR_ASiPower16, "2"),
			Tuple.Create("ELNOLOR-SVC02MBRR", STR_Controller412TCP2, STR_ASiPower18, "2")
		}
	End Function
	
	
	''' <summary>
	''' Returns the same repeater code that the SVR rows of the mapping matrix use.
	''' </summary>
	Public Function GetRepeaterType() As String
		Return STR_Repeater
	End Function
	
	
	''' <summary>
	''' DoppeltXVerlinkt gives the DP2 code with Doppelcontroller and the DP1 code with any other
	''' number. Any other linking gives TCP1 for Doppelcontroller and TCP2 otherwise. The
	''' String.Empty start value is overwritten on every path.
	''' </summary>
	Public Function GetControllerBy(linking As CrossLinking, controllerNumber As ControllerNumber) As String
		Dim result As String = String.Empty
		
		If (linking = CrossLinking.DoppeltXVerlinkt) Then
			If (controllerNumber = controllerNumber.Doppelcontroller) Then
				result = STR_Controller412DP2
			Else
				result = STR_Controller412DP1
			End If
		Else
			If (controllerNumber = controllerNumber.Doppelcontroller) Then
				result = STR_Controller412TCP1
			Else
				result = STR_Controller412TCP2
			End If
		End If
		Return result
	End Function
	
	
	''' <summary>
	''' True selects ELNOLOR-A1258, the PowerList entry labelled "mit Antriebsspeisung"; False
	''' selects ELNOLOR-A1256.
	''' </summary>
	Public Function GetASiPower(hasASEMModule As Boolean) As String
		Dim result As String = String.Empty
		If (hasASEMModule) Then
			result = STR_ASiPower18
		Else
			result = STR_ASiPower16
		End If
		Return result
	End Function
	
	
	''' <summary>
	''' Doppelcontroller needs two power supplies; every other ControllerNumber value gives 1.
	''' </summary>
	Public Function GetNumberOfASiPower(choice As ControllerNumber) As Integer
		Dim result As Integer = 1
		If (choice = ControllerNumber.Doppelcontroller) Then
			result =2
		End If
		Return result
	End Function
		
End Module
