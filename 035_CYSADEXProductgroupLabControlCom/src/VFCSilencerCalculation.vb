' Generates silencer order codes for the requested nominal sizes and passes them, with per-size
' numeric data, to a pluggable lookup that returns silencer records, whose noise octaves are then
' indexed. Callers set Series, the two end flags, SilencerFilter and SeriesData, assign the shared
' GetSilencersFunction, then call GetSilencerData. CreateSilencerOrderCodes reads
' SilencerFilterData for the series, parses a pipe-separated filter, and expands each matching
' template over insulation, nominal size and length, applying the size and length restrictions.
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Core.Extensions

Public Class VFCSilencerCalculation
	Public Series As String
	Public IsFlangedAtBothEnds As Boolean
	Public HasRaisedEdgeAtBothEnds As Boolean
	''' <summary>
	''' Keyed by nominal size. Its keys choose which sizes get order codes, and each value is
	''' appended to every code generated for that size.
	''' </summary>
	Public SeriesData As Dictionary(Of Integer, List(Of Double))
	Public SilencerFilter As String
	Public Silencers As List(Of ISilencerData)

	''' <summary>
	''' Nested by nominal width, then volume flow, then order code, then generated or insertion-loss
	''' octave.
	''' </summary>
	Public SilencerOctaves As Dictionary(Of Integer, Dictionary(Of Double, Dictionary(Of String, Dictionary(Of AcousticTypes, Octave))))

	Public Delegate Function GetSilencerDataDelegate(Data As Dictionary(Of String, List(Of Double))) As List(Of ISilencerData)
	''' <summary>
	''' Shared across all instances and invoked without a null check, so it must be assigned before
	''' GetSilencerData runs.
	''' </summary>
	Public Shared GetSilencersFunction As GetSilencerDataDelegate

	Public Sub GetSilencerData()
		' Generate new set of OrderCodes.
		Dim silencerOrderCodes = CreateSilencerOrderCodes(Series, IsFlangedAtBothEnds, HasRaisedEdgeAtBothEnds, SilencerFilter, SeriesData.Keys.ToList())
		Dim silencerData As New Dictionary(Of String, List(Of Double))

		' Map data-set YnOrderCodes with data-set silencerOrderCodes.
		' Then add DataSet of (generated) Octaves to SilencerOrderCodes.
		For Each silencerOrderCode In silencerOrderCodes
			For Each orderCode In silencerOrderCode.Value
				If Not silencerData.ContainsKey(orderCode) Then _
					silencerData.Add(orderCode, New List(Of Double))
				' A code listed under several sizes gets their value lists concatenated in
				' enumeration order.
				silencerData(orderCode).AddRange(SeriesData(silencerOrderCode.Key))
			Next
		Next

		' Call databaseconnection and get new set of Silencers with generated noise.
		Dim result As List(Of ISilencerData) = GetSilencersFunction.Invoke(silencerData)

		' Rebuilt on each call. For any width, flow and order code, only the first returned
		' silencer is kept and later ones are ignored.
		SilencerOctaves = New Dictionary(Of Integer, Dictionary(Of Double, Dictionary(Of String, Dictionary(Of AcousticTypes, Octave))))
		For Each silencer In result
			' Set nominalwidth
			If Not SilencerOctaves.ContainsKey(silencer.NominalWidth) Then SilencerOctaves.Add(silencer.NominalWidth,
																											  New Dictionary(Of Double, Dictionary(Of String, Dictionary(Of AcousticTypes, Octave))))

			' Set volumeflow
			Dim volumeFlow As Double = silencer.VolumeFlow
			If Not SilencerOctaves(silencer.NominalWidth).ContainsKey(volumeFlow) Then _
				SilencerOctaves(silencer.NominalWidth).Add(volumeFlow, New Dictionary(Of String, Dictionary(Of AcousticTypes, Octave)))

			' Set dictionary with generated- and insertion loss
			If Not SilencerOctaves(silencer.NominalWidth)(volumeFlow).ContainsKey(silencer.OrderCode) Then
				Dim noiseOctaves = New Dictionary(Of AcousticTypes, Octave)()

				noiseOctaves.Add(AcousticTypes.Generated, silencer.GeneratedNoise)
				noiseOctaves.Add(AcousticTypes.InsertionLoss, silencer.InsertionLoss)

				SilencerOctaves(silencer.NominalWidth)(volumeFlow).Add(silencer.OrderCode, noiseOctaves)
			End If
		Next

	End Sub

	Private Function CreateSilencerOrderCodes(Series As String, IsFlangedAtBothEnds As Boolean, HasRaisedEdgeAtBothEnds As Boolean, Filter As String, Sizes As List(Of Integer)) As Dictionary(Of Integer, List(Of String))
		' InsulationThickness|NominalWidth|Length|Series|Connection
		Dim currentOrderCodeTemplates = New Dictionary(Of String, String)
		currentOrderCodeTemplates.Add("Series", String.Empty)
		currentOrderCodeTemplates.Add("InsulationThickness", String.Empty)
		currentOrderCodeTemplates.Add("NominalWidth", String.Empty)
		currentOrderCodeTemplates.Add("Length", String.Empty)
		currentOrderCodeTemplates.Add("Connection", String.Empty)


		Dim result As New Dictionary(Of Integer, List(Of String))

		Dim data = SilencerFilterData.GetSilencerFilterData(Series, IsFlangedAtBothEnds, HasRaisedEdgeAtBothEnds)
		Filter = Filter.Replace(" ", "")

		' For these two series the caller's filter is replaced by one built from the first record,
		' allowing its serie, all its lengths and all its insulations.
		If Series = "TVRK" OrElse Series = "TVLK" Then
			Filter = "m|" & data.First.Serie
			Filter &= "|" & String.Join(",", data.First.Lengths.ToArray)
			Filter &= "|" & String.Join(",", data.First.Insulations.ToArray)
		End If

		Dim filterParts As New Dictionary(Of String, List(Of String))
		' Filter parts are separated by "|" and list values by commas, and the first part is never
		' read. For example, "m|CA|500,1000|50" allows serie CA, lengths 500 and 1000, and
		' insulation 50.
		Dim cats = Filter.Split("|"c)

		If cats.Length > 1 Then
			filterParts.Add("Series", New List(Of String)(cats(1).Split(","c)))
		End If

		If cats.Length > 2 Then
			filterParts.Add("Length", New List(Of String)(cats(2).Split(","c)))
		End If

		If cats.Length > 3 Then
			filterParts.Add("InsulationThickness", New List(Of String)(cats(3).Split(","c)))
		End If

		For Each silencerData In data
			If filterParts("Series").Contains(silencerData.Serie) Then
				' Each key of currentOrderCodeTemplates holds the template filled up to that
				' level. Inner loops therefore restart from the outer level's string, and values
				' from one iteration do not carry into the next.
				currentOrderCodeTemplates("Series") = silencerData.OrderCodeTemplate.Replace("%Series%", silencerData.Serie)

				For Each insulation In silencerData.Insulations
					' Insulations are compared without leading zeros but written padded to three
					' digits, so "050" matches the filter value "50" and fills in "050".
					If filterParts("InsulationThickness").Contains(insulation.TrimStart("0"c)) Then
						currentOrderCodeTemplates("InsulationThickness") = currentOrderCodeTemplates("Series").Replace("%InsulationThickness%", insulation.PadLeft(3, "0"c))
						For s = 0 To silencerData.NominalSizes.Count - 1
							Dim nominalSize As Integer = CInt(silencerData.NominalSizes(s))
							If Sizes.Contains(nominalSize) Then

								' Size restrictions run parallel to NominalSizes by index. A size
								' passes when its restriction is empty, is "True" in any case, or
								' equals serie plus insulation, such as "CA050".
								Dim sizeRestriction As String = If(silencerData.NominalSizesRestrictions IsNot Nothing, silencerData.NominalSizesRestrictions(s), String.Empty)
								If String.IsNullOrEmpty(sizeRestriction) OrElse
							 String.Compare(sizeRestriction, Boolean.TrueString, StringComparison.InvariantCultureIgnoreCase) = 0 OrElse
							 sizeRestriction = silencerData.Serie & insulation Then
									currentOrderCodeTemplates("NominalWidth") = currentOrderCodeTemplates("InsulationThickness").Replace("%NominalWidth%", silencerData.NominalSizes(s))

									For i = 0 To silencerData.Lengths.Count - 1
										' An index past the end of a restriction list, an
										' unparsable expression or a non-Boolean result throws
										' inside this block.
										Try
											If Not filterParts("Length").Contains(silencerData.Lengths(i)) Then
												Continue For
											End If
											If silencerData.LengthsRestrictions IsNot Nothing AndAlso silencerData.LengthsRestrictions.Count > 0 Then
												' Each length restriction is an expression in W,
												' which is replaced by the nominal size text. For
												' example, "W>=200" with size "250" evaluates
												' "250>=200" as True and keeps the length.
												Dim expression As String = silencerData.LengthsRestrictions(i).Replace("W", silencerData.NominalSizes(s))
												If Not CBool(New NCalc.Expression(expression).Evaluate()) Then
													Continue For
												End If
											End If
											currentOrderCodeTemplates("Length") = currentOrderCodeTemplates("NominalWidth").Replace("%Lenght%", silencerData.Lengths(i))
											If Not result.ContainsKey(nominalSize) Then
												result.Add(nominalSize, New List(Of String))
											End If
											If Not result(nominalSize).Contains(currentOrderCodeTemplates("Length")) Then
												result(nominalSize).Add(currentOrderCodeTemplates("Length"))
											End If
										Catch ex As Exception
											' This runs on its own thread, so the error is logged and the length left out.
											NLog.LogManager.GetLogger(GetType(VFCSilencerCalculation).FullName).Error(ex)
										End Try
									Next
								End If

							End If
						Next
					End If
				Next
			End If
		Next
		Return result
	End Function

End Class
