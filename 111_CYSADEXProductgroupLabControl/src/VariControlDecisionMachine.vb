' For one series, builds a six-level option decision tree in which each level maps a previous
' option code to the choices that may follow it. The constructor fills the tree first because
' loadDefaultOptions walks it to resolve each control component's default chain. getOptionList
' serves the tree level by level. getControllerList replays a chosen key sequence through the
' tree, turns each choice's Selection into a filter and adds air-quality, usage and torque filters
' before building controller entries. Level 0 must hold a group, since getInitialPreviousCode
' reads its first key.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Utility
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports Tools
Imports Tools.Zalnero

Friend Class VariControlDecisionMachine

	Private Const TBL_OPTION As String = "VFC_Option"
	Private Const TBL_DEFAULT_COMPONENT_FILTER As String = "VFC_DefaultComponentFilter"
	Private Const TBL_COMPONENTS As String = "VFC_Components"
	Private Const TBL_SERIES As String = "VFC_Series"

	Private Const SQL_OPTION As String = "Series LIKE '%{0};%' AND Valid = 'True'"
	Private Const SQL_DEFAULT_COMPONENT_FILTER As String = "Series LIKE '%{0};%'"
	Private Const SQL_COMPONENTS As String = "Usage LIKE '%{0};%' AND Valid = 'True' AND Torque >= {1}{2}"
	Private Const SQL_SERIES As String = "SERIES = '{0}' AND SIZE = '{1}'"
	Private Const SQL_AND As String = " AND ({0})"
	Private Const SQL_AIR_CONTAMINATED As String = "AirQuality = 'c' or AirQuality is null"

	''' <summary>
	''' Formatted with 1 to 6, this gives the property names Option1 to Option6 that
	''' loadDefaultOptions reads by reflection.
	''' </summary>
	Private Const COL_OPTION As String = "Option{0}"
	Private Const COL_SEQUENCE As String = "Sequence"
	Private Const COL_DISPLAY_TEXT As String = "Displaytext"
	Private Const COL_SUCCESSOR As String = "Successor"
	Private Const COL_SELECTION As String = "Selection"
	Private Const COL_CODE As String = "Code"
	Private Const COL_PREVIOUS_CODE As String = "PreviousCode"
	Private Const COL_LABEL As String = "Label"
	Private Const COL_VISIBLE As String = "Visible"

	Private Const COL_CONTROL_COMPONENT As String = "ControlComponent"
	Private Const COL_CONTROLLER As String = "Controller"
	Private Const COL_ACTUATOR As String = "Actuator"
	Private Const COL_SIGNAL_VOLTAGE As String = "SignalVoltage"
	Private Const COL_SIGNAL_OPTION As String = "SignalOption"
	Private Const COL_HAS_SPRING_RETURN As String = "HasSpringReturn"
	Private Const COL_TORQUE As String = "Torque"

	Private _series As String
	''' <summary>
	''' Index 0 to 5 is the level; each dictionary maps a PreviousCode to the options allowed after
	''' it.
	''' </summary>
	Private _decisionTree As Dictionary(Of String, VariControlOptionList)()
	Private _defaultOptions As Dictionary(Of String, List(Of VariControlOption)) = New Dictionary(Of String, List(Of VariControlOption))()

	Public Sub New(series As String)
		_series = series
		buildDecisionTree(series) 'decisionTree dictionary für alle optionen
		loadDefaultOptions(series)
	End Sub

	''' <summary>
	''' " " and "None" both mean no component and are looked up under the empty key. An index past
	''' the chain's end gives Nothing. A component without defaults makes the indexer throw.
	''' </summary>
	Public Function getDefaultOption(controlComponent As String, optionIndex As Integer) As VariControlOption
		If controlComponent = " " OrElse controlComponent = "None" Then
			controlComponent = ""
		End If

		Return If(controlComponent <> " " AndAlso _defaultOptions(controlComponent).Count > optionIndex, _defaultOptions(controlComponent)(optionIndex), Nothing)


	End Function

	''' <summary>
	''' Level 0 always uses the group under the initial previous code. A later level returns a group
	''' only if the previous option has Successor set and its Code is a key there.
	''' </summary>
	Public Function getOptionList(optionIndex As Integer, previousOption As VariControlOption) As VariControlOptionList

		'if it is the first option (for all components the same)
		If optionIndex = 0 Then
			Return If(_decisionTree(optionIndex).Count > 0, _decisionTree(optionIndex)(getInitialPreviousCode()), Nothing)
		ElseIf previousOption.Successor AndAlso _decisionTree(optionIndex).ContainsKey(previousOption.Code) Then
			'alle anderen optionen
			Return _decisionTree(optionIndex)(previousOption.Code)
		End If

		Return Nothing
	End Function

	''' <summary>
	''' sequence holds one option key per level and ends at the first Nothing. Each chosen Code
	''' becomes the previous code for the next level, so each key must exist in the group reached;
	''' otherwise the lookup gives Nothing and reading its Code throws.
	''' </summary>
	Public Function getControllerList(isAirContaminated As Boolean, sequence As String(), Optional size As String = Nothing) As List(Of VariControlController)
		Dim controllerTriples As New List(Of VariControlController)()
		Dim conditions As New List(Of IWhereCondition)()
		Dim previousCode As String = getInitialPreviousCode()
		Dim controllerTriple As String

		For i = 0 To sequence.GetUpperBound(0)
			If sequence(i) Is Nothing Then
				Exit For
			End If

			Dim selectedOption As VariControlOption = getOptionBySequence(i, sequence(i), previousCode)

			previousCode = selectedOption.Code

			' 'None' becomes ' ', 'False' becomes '0' and 'True' becomes '1', so "A = 'True'"
			' turns into "A = '1'".
			If Not selectedOption.Selection Is Nothing AndAlso Not String.IsNullOrEmpty(selectedOption.Selection) Then
				conditions.Add(
					New AndCondition(
						New StringCondition(
						DirectCast(Nothing, [Enum]),
						selectedOption.Selection.Replace("'None'", "' '").Replace("'False'", "'0'").Replace("'True'", "'1'")
						)
					)
				)
			End If
		Next

		If isAirContaminated Then
			conditions.Add(
			New AndCondition(
				New OrCondition(
					New EqualCondition(VFC_ComponentsLegacy.Column.AirQuality, "c"),
					New NullCondition(VFC_ComponentsLegacy.Column.AirQuality)
				)
			)
		)
		End If

		Dim TorqueMin As String
		Dim MotorIsPresent As Integer

		' Without a size the torque floor is "0". With a size, the floor is the Torque of this
		' series and size's row, and that row must exist.
		If size Is Nothing Then
			TorqueMin = "0"
		Else
			MotorIsPresent = Zalnero.GetLegacy_VFC_Series(
					New AndCondition(
						New EqualCondition(VFC_SeriesLegacy.Column.Series, _series),
						New EqualCondition(VFC_SeriesLegacy.Column.Size, size)
					)).FirstOrDefault().Torque

			TorqueMin = MotorIsPresent.ToString
		End If

		conditions.Add(
		New AndCondition(
			New LikeCondition(VFC_ComponentsLegacy.Column.Usage, _series, LikePlaceholder.Both),
			New GreaterThanCondition(VFC_ComponentsLegacy.Column.Torque, TorqueMin, True)
		)
	)

		For Each comp As VFC_ComponentsLegacy In Zalnero.GetLegacy_VFC_Components(
		New AndCondition(
			conditions.ToArray
		)
	)
			Dim controlComponent As String = comp.ControlComponent
			Dim controller As String = comp.Controller
			Dim actuator As String = comp.Actuator
			Dim signalVoltage As String = comp.SignalVoltage
			Dim signalOption As String = comp.SignalOption
			' A missing spring-return value counts as True.
			Dim hasSpringReturn As Boolean = If(Not comp.HasSpringReturn Is Nothing, comp.HasSpringReturn, True)

			' The key joins the component and the translated controller and actuator with "|",
			' e.g. "A|Ctl|Act", and is also the display text.
			controllerTriple = controlComponent & "|" & CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(controller) & "|" & CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(actuator)

			controllerTriples.Add(New VariControlController(controllerTriple, controllerTriple, controlComponent, controller, actuator, signalVoltage, signalOption, hasSpringReturn))
		Next

		Return controllerTriples
	End Function

	Private Function getInitialPreviousCode() As String
		Return _decisionTree(0).Keys(0)
	End Function

	''' <summary>
	''' Level i reads rows with Sequence i + 1 whose Series contains the series plus ";". Rows are
	''' grouped by PreviousCode, and each group's first row gives its label and visibility, with a
	''' missing Visible read as True. A "No selection" row creates its group but adds no option.
	''' </summary>
	Private Sub buildDecisionTree(series As String)

		_decisionTree = New Dictionary(Of String, VariControlOptionList)(5) {}

		For i As Integer = 0 To 5
			_decisionTree(i) = New Dictionary(Of String, VariControlOptionList)()

			Dim conditions As IWhereCondition = New AndCondition(
			New LikeCondition(VFC_OptionsLegacy.Column.Series, (series & ";"), LikePlaceholder.Both),
			New EqualCondition(VFC_OptionsLegacy.Column.Sequence, (i + 1).ToString)
			)

			For Each irow As VFC_OptionsLegacy In Zalnero.GetLegacy_VFC_Options(
				conditions
			).OrderBy(Function(o) o.Sequence)

				Dim sequence As String = irow.Sequence.ToString
				Dim displayText As String = irow.Displaytext
				Dim successor As Boolean = irow.Successor
				Dim selection As String = If(irow.Selection Is Nothing, "", irow.Selection)
				Dim code As String = irow.Code
				Dim previousCode As String = irow.PreviousCode

				If Not _decisionTree(i).ContainsKey(previousCode) Then
					Dim label As String = irow.Label
					Dim visible As Boolean = If(irow.Visible Is Nothing, True, irow.Visible)

					_decisionTree(i).Add(previousCode, New VariControlOptionList(label, visible))
				End If

				If displayText <> "No selection" Then
					_decisionTree(i)(previousCode).Options.Add(New VariControlOption(sequence, displayText, displayText, code, previousCode, successor, selection))
				End If

			Next
		Next

	End Sub

	''' <summary>
	''' For each default filter row, reads Option1 onward from the initial previous code and stops
	''' at the first missing value. A value matching no Key falls back to the group's first option,
	''' which needs a non-empty group.
	''' </summary>
	Private Sub loadDefaultOptions(series As String)
		For Each defaultComponentFilter As VFC_DefaultComponentFilterLegacy In Zalnero.GetLegacy_VFC_DefaultComponentFilter(New AndCondition(New LikeCondition(VFC_DefaultComponentFilterLegacy.Column.Series, series & ";", LikePlaceholder.Both)))
			Dim componentOptions As New List(Of VariControlOption)()

			Dim previousCode As String = getInitialPreviousCode()
			For count = 0 To 5
				Dim optionName As String = String.Format(COL_OPTION, count + 1)
				Dim optionValue = defaultComponentFilter.[GetType]().GetProperty(optionName).GetValue(defaultComponentFilter, Nothing)

				If optionValue Is Nothing Then Exit For
				' The last collected option is the tree's own instance, so clearing Successor also
				' makes getOptionList return Nothing after it.
				If Not _decisionTree(count).ContainsKey(previousCode) Then
					componentOptions.Last().Successor = False
					Exit For
				End If
				Dim optionText As String = optionValue.ToString()
				Dim match As VariControlOption = Nothing
				For Each choice As VariControlOption In _decisionTree(count)(previousCode).Options
					If optionText.Equals(choice.Key) Then
						match = choice
						Exit For
					End If
				Next
				If match Is Nothing Then
					match = _decisionTree(count)(previousCode).Options(0)
				End If
				componentOptions.Add(match)

				previousCode = Trim(match.Code)
			Next
			' Add throws if two filter rows name the same control component.
			_defaultOptions.Add(defaultComponentFilter.ControlComponent, componentOptions)
		Next

	End Sub

	''' <summary>
	''' Returns Nothing if no Key matches; an unknown previousCode makes the indexer throw.
	''' </summary>
	Private Function getOptionBySequence(optionIndex As Integer, sequence As String, previousCode As String) As VariControlOption
		For Each VariControlOption As VariControlOption In _decisionTree(optionIndex)(previousCode).Options
			If VariControlOption.Key.Equals(sequence) Then
				Return VariControlOption
			End If
		Next

		Return Nothing
	End Function
End Class
