' Describes one product variant from its order code, held in the base-class field _newOrdercode,
' and turns that code into display rows and component lookups. Several properties give fixed
' answers: no silencer, no cladding, and constant volume flow. Controller and Actuator each build
' the same AND filter from the series, the part 04 controller key and the signatures of parts 05
' and 07. They then query the legacy component table and return a translated value only when
' exactly one row matches. CreateOptionsTable flattens the visible parts into translated rows and
' calls Controller and Actuator while handling part 04, so building the table also runs those
' queries.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common
Imports System.Data
Imports CYSADEX.Core.Model.Media
Imports System.Runtime.Serialization

<DataContract()>
<Serializable()>
Public Class AkExVariLabData
	Inherits SpezificVariControlDataBase
	''' <summary>
	''' Passes both arguments straight to the base constructor and adds no state of its own.
	''' </summary>
	Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
		MyBase.New(ordercode, isSubPosition)
	End Sub

	Public Overrides ReadOnly Property HasControllerComponent As Boolean
		Get
			' True for any signature key of part 04 option 01 other than "None". Unlike Gets, this
			' chain does no Nothing checks, so it relies on that part, option and current
			' signature existing.
			Return _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey <> "None"

		End Get
	End Property

	Public Overrides ReadOnly Property CanHaveSilencer As Boolean
		Get
			' Fixed at False for this variant, whatever the order code holds.
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property DefaultSilencerFilter As String
		Get
			' If defaultSilencerFilter is Not define we get all silencers
			' So for AkExVariLab we must return Not valid values
			Return String.Empty
		End Get
	End Property


	Public Overrides Property HasCladding As Boolean
		Get
			' Reads always give False, and the empty setter discards any assigned value.
			Return False
		End Get
		Set(value As Boolean)
		End Set
	End Property

	Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
		Get
			' Fixed at True for this variant.
			Return True
		End Get
	End Property

	Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
		' A medium matches when its PhotoKey equals the series alias, ignoring case. For example,
		' "AK-EX" matches an alias of "ak-ex".
		Return String.Compare(medium.PhotoKey, _newOrdercode.SerieAlias, StringComparison.OrdinalIgnoreCase) = 0
	End Function

	''' <summary>
	''' Creates the options table.
	''' </summary>
	''' <returns>DataTable.</returns>
	Public Overrides Function CreateOptionsTable() As DataTable
		' The translator is resolved once per call, and every label and value below goes through
		' it.
		Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
		Dim optIO As IOrderCode = _newOrdercode
		Dim table = New DataTable("OCOptionsTable")
		' Rows are positional: title, part, text, then OrderCodePart, which is 0 in every row this
		' method adds.
		With table.Columns
			.Add("Titel", Type.GetType("System.String"))
			.Add("Part", Type.GetType("System.String"))
			.Add("Text", Type.GetType("System.String"))
			.Add("OrderCodePart", Type.GetType("System.Int32"))
		End With

		' Parts are visited in the order GetParts returns them, so the table rows keep that order.
		For Each ocPart As IOrderCodePart In optIO.GetParts
			Dim OCPartKey = ocPart.Key
			Select Case OCPartKey
				' Size part: options with a signature in state 2 or with an empty presentation add
				' nothing.
				Case "02"
					For Each ocOption As IOrderCodeOption In ocPart.GetOptions
						If ocOption.CurrentSignature IsNot Nothing AndAlso ocOption.CurrentSignature.State <> 2 AndAlso
							  Not String.IsNullOrEmpty(ocOption.CurrentSignature.Presentation) Then
							' The presentation is split at its first "x". For example, "600x400"
							' gives a Width row with "600" and a Height row with "400"; a value
							' with no "x" gives one row labelled with the option title.
							If ocOption.CurrentSignature.Presentation.Contains("x") Then
								Dim partialValue1 As String = ocOption.CurrentSignature.Presentation.Substring(0, ocOption.CurrentSignature.Presentation.IndexOf("x"))
								Dim partialValue2 As String = ocOption.CurrentSignature.Presentation.Substring(ocOption.CurrentSignature.Presentation.IndexOf("x") + 1)
								table.Rows.Add(translator.Translate("Size"), translator.Translate(partialValue1), translator.Translate("Width"), 0)
								table.Rows.Add(translator.Translate("Size"), translator.Translate(partialValue2), translator.Translate("Height"), 0)
							Else
								table.Rows.Add(translator.Translate("Size"), translator.Translate(ocOption.CurrentSignature.Presentation), translator.Translate(ocOption.Title), 0)
							End If
						End If
					Next
				Case "04"
					For Each ocOption As IOrderCodeOption In ocPart.GetOptions
						If ocOption.CurrentSignature IsNot Nothing AndAlso ocOption.CurrentSignature.State <> 2 AndAlso
							Not String.IsNullOrEmpty(ocOption.CurrentSignature.Presentation) Then
							' The Text column is blank here. Each qualifying option also reads
							' Actuator and Controller, and each read runs a database query.
							table.Rows.Add(translator.Translate(ocOption.Title), translator.Translate(ocOption.CurrentSignature.Presentation), "", 0)
							If Not String.IsNullOrEmpty(Me.Actuator) Then
								'Add Actuator to the display
								table.Rows.Add(translator.Translate("UIActuator"), "", Me.Actuator, 0)
							End If
							If Not String.IsNullOrEmpty(Me.Controller) Then
								'Add Controller to the display
								table.Rows.Add(translator.Translate("Controller"), "", Me.Controller, 0)
							End If
						End If
					Next
				Case "05"
					For Each ocOption As IOrderCodeOption In ocPart.GetOptions
						' Part 05 uses the part title as the row title and the signature title as
						' the text, and it skips options that are not visible.
						If ocOption IsNot Nothing AndAlso {AccessState.Visible, AccessState.VisibleAndSelectable}.Contains(ocOption.AccessState) AndAlso
							ocOption.CurrentSignature IsNot Nothing AndAlso {AccessState.Visible, AccessState.VisibleAndSelectable}.Contains(ocOption.AccessState) Then
							Dim sig = ocOption.CurrentSignature
							If sig.State <> 2 AndAlso Not String.IsNullOrEmpty(sig.Presentation) Then
								table.Rows.Add(translator.Translate(ocPart.Title), translator.Translate(ocOption.CurrentSignature.Presentation), translator.Translate(ocOption.CurrentSignature.Title), 0)
							End If
						End If
					Next
				Case "07"
					' Part 07 is shown only when the part itself is visible. Its rows leave the
					' Part column empty, and the signature state is not checked here.
					If ocPart.AccessState = AccessState.VisibleAndSelectable OrElse ocPart.AccessState = AccessState.Visible Then
						For Each ocOption As IOrderCodeOption In ocPart.GetOptions
							If ocOption IsNot Nothing AndAlso {AccessState.Visible, AccessState.VisibleAndSelectable}.Contains(ocOption.AccessState) AndAlso
                               ocOption.CurrentSignature IsNot Nothing AndAlso {AccessState.Visible, AccessState.VisibleAndSelectable}.Contains(ocOption.AccessState) Then
								If Not String.IsNullOrEmpty(ocOption.CurrentSignature.Presentation) Then
									table.Rows.Add(translator.Translate(ocOption.Title), "", translator.Translate(ocOption.CurrentSignature.Title), 0)
								End If
							End If
						Next
					End If
				' Part 08 adds no rows at all.
				Case "08"
				Case Else
					' All other parts list visible options whose presentation is neither empty nor
					' the literal "Undefined". The signature state is not checked in this branch.
					For Each ocOption As IOrderCodeOption In ocPart.GetOptions
						If ocOption IsNot Nothing AndAlso {AccessState.Visible, AccessState.VisibleAndSelectable}.Contains(ocOption.AccessState) AndAlso
                           ocOption.CurrentSignature IsNot Nothing AndAlso {AccessState.Visible, AccessState.VisibleAndSelectable}.Contains(ocOption.AccessState) Then
							Dim sig = ocOption.CurrentSignature
							If Not String.IsNullOrEmpty(sig.Presentation) AndAlso Not sig.Presentation = "Undefined" Then
								table.Rows.Add(translator.Translate(ocOption.Title), translator.Translate(sig.Presentation), translator.Translate(sig.Title), 0)
							End If
						End If
					Next
			End Select
		Next
		Return table
	End Function

	Public Overrides ReadOnly Property KeyForSeriesDataRepository As String
		Get
			' Every "-Ex" in the alias is removed (case-sensitive) before the size value of part
			' 02 option 01 is appended. For example, alias "AK-Ex" and value "600x400" give
			' "AK600x400".
			Return _newOrdercode.SerieAlias().Replace("-Ex","") & _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)
		End Get
	End Property

	''' <summary>
	''' This method provided a brief syntax to read the intended parts and options in one line instead
	''' of a more verbose code block.
	''' </summary>
	''' <param name="oc">The function expects an orderCode.</param>
	''' <param name="partKey">The partkey.</param>
	''' <param name="optionKey">The optionKey.</param>
	''' <param name="validAccessStatesPart">Valid accessstate values for expected part.</param>
	''' <param name="validAccessStatesOption">Valid accessstate values for expected option.</param>
	''' <returns>Returns the CurrentSignature of the targeted option otherwise Nothing.</returns>
	Private Function Gets(oc As CYSADEX.Core.Model.IOC.IOrderCode, partKey As String, optionKey As String,
		validAccessStatesPart As List(Of CYSADEX.Core.Model.Enumeration.AccessState), validAccessStatesOption As List(Of CYSADEX.Core.Model.Enumeration.AccessState)) As CYSADEX.Core.Model.IOC.ISignature
		' Returns Nothing in four cases: the part is missing, the part's access state is not in
		' the first list, the option is missing, or the option's access state is not in the second
		' list. The part must pass its own check before the option is looked at.
		Dim result As CYSADEX.Core.Model.IOC.ISignature
		Dim part As CYSADEX.Core.Model.IOC.IOrderCodePart = Nothing
		Dim opt As CYSADEX.Core.Model.IOC.IOrderCodeOption = Nothing

		result = Nothing
		If oc.GetPart(partKey) IsNot Nothing Then
			part = oc.GetPart(partKey)
			If validAccessStatesPart.Contains(part.AccessState) Then
				If part.GetOption(optionKey) IsNot Nothing Then
					opt = part.GetOption(optionKey)
					If validAccessStatesOption.Contains(opt.AccessState) Then
						result = opt.CurrentSignature
					End If
				End If
			End If
		End If

		Return result

	End Function

	Public Overrides ReadOnly Property Controller As String
		Get
			Dim retVal As String
			Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
			' "None" is replaced so that the query matches how rows without a controller are
			' keyed. Series starting with "LVC" use an empty string, and all other series use a
			' single space.
			Dim controllerComponentKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey

			If controllerComponentKey = "None" Then
				controllerComponentKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
			End If

			' Both lookups require the part and the option to be Visible or VisibleAndSelectable;
			' otherwise the signature comes back as Nothing and adds no condition.
			Dim safety As CYSADEX.Core.Model.IOC.ISignature = Gets(Me._newOrdercode, "05", "01",
				New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}), New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}))

			Dim control As CYSADEX.Core.Model.IOC.ISignature = Gets(Me._newOrdercode, "07", "01",
				New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}), New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}))

			Dim conditions = New List(Of IWhereCondition)
			conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie))
			conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, controllerComponentKey))
			' The actuator column is filtered only when a safety signature exists and its state is
			' not 2.
			If safety IsNot Nothing AndAlso safety.State <> 2 Then
				conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, safety.SignaturKey))
			End If
			If control IsNot Nothing AndAlso control.State <> 2 Then
				' The comparison ignores case. "OPEN" maps to signal option "NO" and "CLOSED" maps
				' to "NZ"; any other key leaves the signal option unfiltered.
				If String.Compare("OPEN", control.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
					conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
				ElseIf String.Compare("CLOSED", control.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
					conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
				End If
			End If

			' All conditions are combined with AND, so each added condition can only narrow the
			' result.
			Dim list As IEnumerable(Of VFC_ComponentsForSeriesLegacy) = Tools.Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(conditions.ToArray()))

			' Zero matches and several matches both give an empty string, so an ambiguous filter
			' shows no controller.
			If list.Count = 1 Then
				retVal = translator.Translate(list.FirstOrDefault().Controller)
			Else
				retVal = String.Empty
			End If

			Return retVal

		End Get
	End Property

	Public Overrides ReadOnly Property Actuator As String
		Get
			Dim retVal As String
			Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
			' Builds exactly the same filter as Controller and differs only in the column it
			' returns. Both filters must change together, or the two properties can resolve
			' different rows.
			Dim controllerComponentKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey

			If controllerComponentKey = "None" Then
				controllerComponentKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
			End If

			Dim safety As CYSADEX.Core.Model.IOC.ISignature = Gets(Me._newOrdercode, "05", "01",
				New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}), New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}))

			Dim control As CYSADEX.Core.Model.IOC.ISignature = Gets(Me._newOrdercode, "07", "01",
				New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}), New List(Of CYSADEX.Core.Model.Enumeration.AccessState)({CYSADEX.Core.Model.Enumeration.AccessState.Visible, CYSADEX.Core.Model.Enumeration.AccessState.VisibleAndSelectable}))

			Dim conditions = New List(Of IWhereCondition)
			conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie))
			conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, controllerComponentKey))
			' As in Controller, the actuator filter applies only to a present safety signature
			' whose state is not 2.
			If safety IsNot Nothing AndAlso safety.State <> 2 Then
				conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, safety.SignaturKey))
			End If
			If control IsNot Nothing AndAlso control.State <> 2 Then
				' Uses the same OPEN-to-"NO" and CLOSED-to-"NZ" mapping as Controller.
				If String.Compare("OPEN", control.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
					conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
				ElseIf String.Compare("CLOSED", control.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
					conditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
				End If
			End If

			Dim list As IEnumerable(Of VFC_ComponentsForSeriesLegacy) = Tools.Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(conditions.ToArray()))

			' Returns the translated Actuator column of the single matching row; zero or several
			' matches give an empty string.
			If list.Count = 1 Then
				retVal = translator.Translate(list.FirstOrDefault().Actuator)
			Else
				retVal = String.Empty
			End If

			Return retVal

		End Get
	End Property

End Class
