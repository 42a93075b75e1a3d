' Enables or disables each attachment signature according to whether a motor is active and the
' torque the unit needs. It then makes sure the attachment option still has a selectable current
' value. The motor state comes from two options, and the required torque comes from the
' repository's torque data for the variant and the best-fit size. Each attachment is compared with
' its catalogue entry and given a new state. Missing technical or torque data raises an exception
' before any signature is changed.
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CommonServiceLocator

Public Class UpdateAttachmentsStateAction
	Inherits ActionBase

	Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
		Dim motorActive As Boolean = False
		Dim motorOpt As IOrderCodeOption = oc.GetPart("01").GetOption("03")
		Dim brudusOpt As IOrderCodeOption = oc.GetPart("06").GetOption("01")

		' The TypeOf test is false when the motor option is Nothing, and motorActive then stays
		' False. A motor counts as active unless its key is NONE or G, compared
		' case-insensitively. A brudus key of exactly "P1" also makes it inactive.
		If (TypeOf motorOpt Is IOrderCodeOption) Then
			motorActive = Not {"NONE", "G"}.Contains(motorOpt.CurrentSignature.SignaturKey.ToUpperInvariant) AndAlso brudusOpt.CurrentSignature.SignaturKey <> "P1"
		End If

		Dim ocVariantKey As String = JalousieData.CreateOCVariantKey(oc)

		Dim width = oc.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)()
		Dim height = oc.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)()

		Dim technicalDataList = ServiceLocator.Current.GetInstance(Of IJZ_TechnischeDatenRepository).GetJZTechnischeDaten(ocVariantKey)

		If technicalDataList Is Nothing Then
			Throw New Exception("Keine technischen Daten vorhanden.")
		End If

		' The distinct widths (B) and minimum heights (Hmin) are sorted ascending before they are
		' passed to the best-fit calculations.
		Dim availableWidths = technicalDataList.Select(Function(x) x.B).Distinct.ToList
		availableWidths.Sort()

		Dim availableHeights = technicalDataList.Select(Function(x) x.Hmin).Distinct.ToList
		availableHeights.Sort()

		' The last argument is False for variant keys containing "AL" and True otherwise. The
		' torque data is then fetched for the best-fit grid size rather than the exact size.
		Dim bestFitWidth = JalousieTechnicalData.CalculateBestFitWidth(width, height, availableWidths, availableHeights, If(ocVariantKey.Contains("AL"), False, True))
		Dim bestFitHeight = JalousieTechnicalData.CalculateBestFitHeight(width, height, availableWidths, availableHeights, If(ocVariantKey.Contains("AL"), False, True))
		Dim drehmomentDaten = ServiceLocator.Current.GetInstance(Of IJZ_DrehmomentRepository).GetDrehmomentDaten(ocVariantKey, bestFitWidth, bestFitHeight)

		If IsNothing(drehmomentDaten) Then
			Throw New Exception("Keine Daten zu Drehmomente vorhanden.")
		End If

		Dim anbauteileRepository = ServiceLocator.Current.GetInstance(Of IJZ_AnbauteileRepository)
		With oc.GetPart("04").GetOption("01")
			' Signatures in state DisabledDynamic are skipped and keep that state. Signatures with
			' no catalogue entry also keep their current state.
			For Each signature In .GetSignatures.Where(Function(x) x.State <> AccessStateSignature.DisabledDynamic)
				Dim anbauteil = anbauteileRepository.GetByAttachment(signature.SignaturKey)
				If Not anbauteil Is Nothing Then
					'Disable attachment based on motor situation
					If Not motorActive AndAlso Not anbauteil Is Nothing AndAlso anbauteil.Explosion = "EX" Then
						CType(signature, Core.Model.OC.Signature).SetState(AccessStateSignature.Disabled)
					ElseIf Not anbauteil.Drehmoment.HasValue OrElse drehmomentDaten.Drehmoment <= anbauteil.Drehmoment.Value Then
						CType(signature, Core.Model.OC.Signature).SetState(AccessStateSignature.Selectable)
					Else
						CType(signature, Core.Model.OC.Signature).SetState(AccessStateSignature.Disabled)
					End If
				End If
			Next

			'If the state of the current signature is not Selectable, set the Selectable signature with the Default-Flag as current
			If .CurrentSignature.State <> AccessStateSignature.Selectable Then
				' ZF06 is preferred as the replacement when it is selectable. Failing that,
				' exactly one selectable signature must be marked default, because Single throws
				' on none or on more than one.
				If .GetSignature("ZF06").State = AccessStateSignature.Selectable Then
					.SetCurrent(.GetSignature("ZF06"))
				Else
					.SetCurrent(.GetSignatures(AccessStateSignature.Selectable).Single(Function(s) s.IsDefault))
				End If
			End If
		End With
		Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
	End Function

End Class
