' Builds per-series filter records for silencers by reading the legacy silencer rows for a series
' and, for each row not marked VFC-only, the order-code option rows whose Serie equals its display
' name. Insulation, length and nominal-size options come from option rows picked by title. Each is
' a semicolon-separated string split into a list, and optional restriction strings are split the
' same way into lists that run parallel to the lengths and sizes by index. VFC-only silencers
' yield a record holding just the display name. VFCSilencerCalculation consumes the records to
' generate order codes.
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Implementations
Imports Tools

Public Class SilencerFilterData

#Region "fields"

	Private m_Serie As String
	Private m_Insulations As List(Of String)
	Private m_Lengths As List(Of String)
	Private m_LengthsRestrictions As List(Of String)
	Private m_NominalSizes As List(Of String)
	Private m_NominalSizesRestrictions As List(Of String)
	Private m_OrderCodeTemplate As String

#End Region

#Region "c'tor"

	''' <summary>
	''' Used for VFC-only silencers, so every list and the template stay Nothing and callers must
	''' check before iterating.
	''' </summary>
	Public Sub New(Serie As String)
		Me.New(Serie, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Public Sub New(Serie As String, Insulations As List(Of String), Lengths As List(Of String), LengthsRestrictions As List(Of String), NominalSizes As List(Of String), NominalSizesRestrictions As List(Of String), OrderCodeTemplate As String)
		m_Serie = Serie
		m_Insulations = Insulations
		m_Lengths = Lengths
		m_LengthsRestrictions = LengthsRestrictions
		m_NominalSizes = NominalSizes
		m_NominalSizesRestrictions = NominalSizesRestrictions
		m_OrderCodeTemplate = OrderCodeTemplate
	End Sub

#End Region

#Region "properties"

	Public ReadOnly Property Serie() As String
		Get
			Return m_Serie
		End Get
	End Property

	Public ReadOnly Property OrderCodeTemplate() As String
		Get
			Return m_OrderCodeTemplate
		End Get
	End Property

	Public ReadOnly Property Insulations() As List(Of String)
		Get
			Return m_Insulations
		End Get
	End Property

	Public ReadOnly Property Lengths() As List(Of String)
		Get
			Return m_Lengths
		End Get
	End Property

	Public ReadOnly Property NominalSizes() As List(Of String)
		Get
			Return m_NominalSizes
		End Get
	End Property

	Public ReadOnly Property LengthsRestrictions() As List(Of String)
		Get
			Return m_LengthsRestrictions
		End Get
	End Property

	Public ReadOnly Property NominalSizesRestrictions() As List(Of String)
		Get
			Return m_NominalSizesRestrictions
		End Get
	End Property

#End Region

	Public Shared Function GetSilencerFilterData(Series As String, IsFlangedAtBothEnds As Boolean, HasRaisedEdgeAtBothEnds As Boolean) As List(Of SilencerFilterData)

		Dim result As New List(Of SilencerFilterData)

		' The condition is built from the series with every "-Ex" removed and ";" appended, so
		' "XYZ-Ex" becomes "XYZ;".
		Dim vfcSilencers = Zalnero.GetLegacy_VFC_Silencers(New AndCondition({New LikeCondition(VFC_SilencersLegacy.Column.InternalName, Series.Replace("-Ex", "") & ";", LikePlaceholder.Right)}))
		For Each vfcSilencer In vfcSilencers
			If Not vfcSilencer.VFCOnly Then
				Dim ordercodeOptions = Zalnero.GetLegacy_OrdercodeOptions(New AndCondition({New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, vfcSilencer.DisplayName)}))

				Dim filterSerie = ordercodeOptions.FirstOrDefault.Serie
				Dim filterOrderCodeTemplate = vfcSilencer.OrderCodeTemplate

				' Option rows are matched by exact title text. A missing row or missing Options
				' gives a list holding one empty string, because splitting an empty string yields
				' one element.
				Dim insulationData = ordercodeOptions.OfType(Of OrdercodeOptionsLegacy).FirstOrDefault(Function(data) data.Titel = "Insulation thickness [mm]")
				Dim filterInsulations = New List(Of String)((If(insulationData IsNot Nothing AndAlso insulationData.Options IsNot Nothing, insulationData.Options, String.Empty)).Split(";"c))

				Dim lengthData = ordercodeOptions.OfType(Of OrdercodeOptionsLegacy).FirstOrDefault(Function(data) data.Titel = "Length [mm]")
				Dim filterLengths = New List(Of String)((If(lengthData IsNot Nothing AndAlso lengthData.Options IsNot Nothing, lengthData.Options, String.Empty)).Split(";"c))
				Dim filterLengthsRestrictions As List(Of String)
				' Unlike the options, a missing restriction leaves the list Nothing, which
				' CreateSilencerOrderCodes treats as no restriction.
				If lengthData IsNot Nothing AndAlso lengthData.Restriction IsNot Nothing Then
					filterLengthsRestrictions = New List(Of String)((If(lengthData.Restriction, String.Empty)).Split(";"c))
				Else
					filterLengthsRestrictions = Nothing
				End If

				Dim nominalSizeData = ordercodeOptions.OfType(Of OrdercodeOptionsLegacy).FirstOrDefault(Function(data) data.Titel = "Nominal size")
				Dim filterNominalSizes = New List(Of String)((If(nominalSizeData IsNot Nothing AndAlso nominalSizeData.Options IsNot Nothing, nominalSizeData.Options, String.Empty)).Split(";"c))
				Dim filterNominalSizesRestrictions As List(Of String)
				If nominalSizeData IsNot Nothing AndAlso nominalSizeData.Restriction IsNot Nothing Then
					filterNominalSizesRestrictions = New List(Of String)((If(nominalSizeData.Restriction, String.Empty)).Split(";"c))
				Else
					filterNominalSizesRestrictions = Nothing
				End If

				' AndAlso binds tighter than OrElse. With IsFlangedAtBothEnds set, only series
				' starting with "CA" are kept, and with HasRaisedEdgeAtBothEnds set, only the
				' others are kept. With both set, every non-VFC-only series is dropped, and with
				' neither set, all are kept.
				If IsFlangedAtBothEnds AndAlso Not filterSerie.StartsWith("CA") OrElse
				 HasRaisedEdgeAtBothEnds AndAlso filterSerie.StartsWith("CA") Then
					' Interesting series doesn't fulfill requirements, so don't add data to result.
				Else
					result.Add(New SilencerFilterData(filterSerie, filterInsulations, filterLengths, filterLengthsRestrictions, filterNominalSizes, filterNominalSizesRestrictions, filterOrderCodeTemplate))
				End If
			Else
				Dim filterSerie = vfcSilencer.DisplayName
				result.Add(New SilencerFilterData(filterSerie))
			End If
		Next
		Return result
	End Function

End Class
