' Builds one filter entry per silencer series matching a series name. It queries Zalnero for
' silencer rows, then for each non-VFC-only row reads that series' order code option rows to fill
' its insulation, length and nominal size lists. GetSilencerFilterData is the only producer, and
' its callers read the entries through the read-only properties.
Imports System.Collections.Generic
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports Tools

''' <summary>
''' Holds one series with its selectable option values as strings, plus optional restriction lists
''' that stay Nothing when the source row has no restriction.
''' </summary>
Friend Class SilencerFilterData
	''' <summary>
	''' Used for VFC-only series, so every list property and OrderCodeTemplate stay Nothing.
	''' </summary>
	Public Sub New(ByVal Serie As String)
		Me.New(Serie, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Public Sub New(ByVal Serie As String, ByVal Insulations As List(Of String), ByVal Lengths As List(Of String), ByVal LengthsRestrictions As List(Of String), ByVal NominalSizes As List(Of String), ByVal NominalSizesRestrictions As List(Of String), ByVal OrderCodeTemplate As String)
		Me.m_Serie = Serie
		Me.m_Insulations = Insulations
		Me.m_Lengths = Lengths
		Me.m_LengthsRestrictions = LengthsRestrictions
		Me.m_NominalSizes = NominalSizes
		Me.m_NominalSizesRestrictions = NominalSizesRestrictions
		Me.m_OrderCodeTemplate = OrderCodeTemplate
	End Sub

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
			Return Me.m_Insulations
		End Get
	End Property

	Public ReadOnly Property Lengths() As List(Of String)
		Get
			Return Me.m_Lengths
		End Get
	End Property

	Public ReadOnly Property NominalSizes() As List(Of String)
		Get
			Return Me.m_NominalSizes
		End Get
	End Property

	Public ReadOnly Property LengthsRestrictions() As List(Of String)
		Get
			Return Me.m_LengthsRestrictions
		End Get
	End Property

	Public ReadOnly Property NominalSizesRestrictions() As List(Of String)
		Get
			Return Me.m_NominalSizesRestrictions
		End Get
	End Property

	Public Shared Function GetSilencerFilterData(ByVal Series As String, ByVal IsFlangedAtBothEnds As Boolean, ByVal HasRaisedEdgeAtBothEnds As Boolean) As List(Of SilencerFilterData)
		Dim list As New List(Of SilencerFilterData)()
		' The "-Ex" suffix is stripped and ";" appended before matching, so "AB-Ex" and "AB" both
		' search for "AB;" with LikePlaceholder.Both.
		Dim vfcSilencers As IEnumerable(Of VFC_SilencersLegacy) = Zalnero.GetLegacy_VFC_Silencers(New AndCondition(New LikeCondition(VFC_SilencersLegacy.Column.InternalName, Series.Replace("-Ex", "") & ";", LikePlaceholder.Both)))
		Dim firstRow As OrdercodeOptionsLegacy
		Dim vfcSilencerData As IEnumerable(Of OrdercodeOptionsLegacy)

		For Each vfcSilencerItem As VFC_SilencersLegacy In vfcSilencers
			Dim Insulations As List(Of String)
			Dim Lengths As List(Of String)
			' Restriction lists start as Nothing and are only filled when a matching row has a
			' Restriction value, so a later iteration never inherits them.
			Dim LengthsRestrictions As List(Of String) = Nothing
			Dim NominalSizes As List(Of String)
			Dim NominalSizesRestrictions As List(Of String) = Nothing
			Dim Serie As String
			Dim OrderCodeTemplate As String

			'there is separate vfc result for exactly one silencer, the CSL
			'in every other case only Serie is used in table VFC_Silencers
			'CSL should not be used for silencer calculation
               If Not vfcSilencerItem.VFCOnly Then
                   vfcSilencerData = Zalnero.GetLegacy_OrdercodeOptions(
                       New AndCondition(New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, vfcSilencerItem.DisplayName)))
                   ' Serie comes from the first options row for this DisplayName, not from the
                   ' silencer row itself.
                   firstRow = vfcSilencerData.FirstOrDefault()
                   Serie = firstRow.Serie
                   OrderCodeTemplate = vfcSilencerItem.OrderCodeTemplate

                   ' Each option list is found by the exact Titel text of its row, taking the
                   ' first match.
                   Dim insulationCandidates As IEnumerable(Of OrdercodeOptionsLegacy) = vfcSilencerData.OfType(Of OrdercodeOptionsLegacy)
                   Dim insulationRow = insulationCandidates.FirstOrDefault(Function(data) data.Titel = "Insulation thickness [mm]")
                   ' A missing row or Options value becomes String.Empty, which splits into a list
                   ' with one empty string rather than an empty list; "40;60" gives {"40", "60"}.
                   Insulations = New List(Of String)(If(insulationRow IsNot Nothing AndAlso insulationRow.Options IsNot Nothing, insulationRow.Options, String.Empty).Split(";"c))

                   Dim lengthCandidates As IEnumerable(Of OrdercodeOptionsLegacy) = vfcSilencerData.OfType(Of OrdercodeOptionsLegacy)
                   Dim lengthRow = lengthCandidates.FirstOrDefault(Function(data) data.Titel = "Length [mm]")
                   Lengths = New List(Of String)(If(lengthRow IsNot Nothing AndAlso lengthRow.Options IsNot Nothing, lengthRow.Options, String.Empty).Split(";"c))
                   If lengthRow IsNot Nothing AndAlso lengthRow.Restriction IsNot Nothing Then
                       ' The restriction text is split on ";" the same way as the options, so its
                       ' entries can be paired with the options list by position.
                       LengthsRestrictions = New List(Of String)(If(lengthRow.Restriction, String.Empty).Split(";"c))
                   End If

                   Dim nominalSizeCandidates As IEnumerable(Of OrdercodeOptionsLegacy) = vfcSilencerData.OfType(Of OrdercodeOptionsLegacy)
                   Dim nominalSizeRow = nominalSizeCandidates.FirstOrDefault(Function(data) data.Titel = "Nominal size")
                   NominalSizes = New List(Of String)(If(nominalSizeRow IsNot Nothing AndAlso nominalSizeRow.Options IsNot Nothing, nominalSizeRow.Options, String.Empty).Split(";"c))
                   If nominalSizeRow IsNot Nothing AndAlso nominalSizeRow.Restriction IsNot Nothing Then
                       NominalSizesRestrictions = New List(Of String)(If(nominalSizeRow.Restriction, String.Empty).Split(";"c))
                   End If

                   ' Flanged at both ends keeps only series starting with "CA", and raised edge at
                   ' both ends keeps only the others. For flanged True and raised False, "CA10" is
                   ' added and "XY10" is skipped; with both flags True no series passes.
                   If (Not IsFlangedAtBothEnds OrElse Serie.StartsWith("CA")) _
                      AndAlso (Not HasRaisedEdgeAtBothEnds OrElse Not Serie.StartsWith("CA")) Then
                       list.Add(New SilencerFilterData(Serie, Insulations, Lengths, LengthsRestrictions, NominalSizes, NominalSizesRestrictions, OrderCodeTemplate))
                   End If
               Else
                   ' VFC-only rows bypass the option lookup and the flange and edge filter, so
                   ' they are always added, keyed by DisplayName.
                   Serie = vfcSilencerItem.DisplayName
                   list.Add(New SilencerFilterData(Serie))
               End If
		Next

		Return list
	End Function

	''' <summary>
	''' Backing fields are set only in the constructor, so an instance does not change after
	''' creation.
	''' </summary>
	Private m_Serie As String
	Private m_Insulations As List(Of String)
	Private m_Lengths As List(Of String)
	Private m_LengthsRestrictions As List(Of String)
	Private m_NominalSizes As List(Of String)
	Private m_NominalSizesRestrictions As List(Of String)
	Private m_OrderCodeTemplate As String
End Class
