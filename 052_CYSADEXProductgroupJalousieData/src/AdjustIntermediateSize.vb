' Nudges a height option away from a value whose signature is disabled, picking a nearby height
' instead. Execute reads the current height and works out a replacement by one of two rules, split
' at 1999. SetNewHeight then applies that value to the same part and option and records the change
' in the OrdercodeChangeInfo that Execute returns. The option is selected through the inherited
' Part and Opt values, so both must be set before Execute runs.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CommonServiceLocator

Public Class AdjustIntermediateSize
	Inherits ActionBase

	Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)

		Dim intermediateSizeOption = oc.GetPart(Me.Part).GetOption(Me.Opt)
		' Integer.Parse throws if the current presentation is not a whole number.
		Dim currentHeight = Integer.Parse(intermediateSizeOption.CurrentPresentation)
		Dim intermediateHeight = 0

		If currentHeight < 1999 Then
			' Über 1995 wird ausschließlich ein defaultValue gesetzt um einen Error in der IOCV zu vermeiden.
			' 1995 steht dabei stellvertretend für alle Höhen, die größer sind.
			' Wenn es Kombinationen mit Haube gibt, welche eine kleinere Höheneinstellung erfordert, so wird die Option verfügbar gemacht und die Jalousieklappe entsprechend reduziert (siehe ausgeblendete Maße in der Konfiguration)
			If intermediateSizeOption.GetSignatures.Where(Function(s) s.State = AccessStateSignature.Disabled AndAlso s.Presentation.Equals(currentHeight.ToString)).Count > 0 Then
				' Below 1999 the height itself is checked. Heights ending in 1 or 6 step down by
				' one, so 1501 becomes 1500 and 1496 becomes 1495. Any other disabled height steps
				' up by one, so 1499 becomes 1500.
				If currentHeight.ToString.EndsWith("1") OrElse currentHeight.ToString.EndsWith("6") Then
					SetNewHeight(oc, (currentHeight - 1).ToString, OCChangeInfo)
				Else
					' For 1997 and 1998, stepping up would pass 1995, so both go straight to 1995.
					If {1997, 1998}.Contains(currentHeight) Then
						SetNewHeight(oc, 1995.ToString, OCChangeInfo)
					Else
						SetNewHeight(oc, (currentHeight + 1).ToString, OCChangeInfo)
					End If
				End If
			End If
		Else
			' From 1999 up, the check uses the derived value (height - 76) / 2. For example, 2078
			' gives 1001, which ends in 1, so the height drops by 2 to 2076 and the derived value
			' becomes 1000. Changing the height by 2 moves the derived value by 1.
			intermediateHeight = (currentHeight - 76) / 2
			If intermediateSizeOption.GetSignatures.Where(Function(s) s.State = AccessStateSignature.Disabled AndAlso s.Presentation.Equals(intermediateHeight.ToString)).Count > 0 Then
				If intermediateHeight.ToString.EndsWith("1") OrElse intermediateHeight.ToString.EndsWith("6") Then
					SetNewHeight(oc, (currentHeight - 2).ToString, OCChangeInfo)
				Else
					SetNewHeight(oc, (currentHeight + 2).ToString, OCChangeInfo)
				End If
			End If
		End If

		' The passed-in change info is returned even when no height was changed. In that case it
		' is returned untouched.
		Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
	End Function

	Private Sub SetNewHeight(oc As IOrderCode, height As String, ByRef OCChangeInfo As OrdercodeChangeInfo)
		Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)
		' Only a selectable signature whose presentation equals the new height counts as a match.
		' If it is dynamic, or if no such signature exists, the value is set through
		' SetCurrentSignatureValue. Otherwise the fixed signature is selected by its presentation.
		Dim newHeightSignature = oc.GetPart(Me.Part).GetOption(Me.Opt).GetSignatures.Where(Function(s) s.State = AccessStateSignature.Selectable AndAlso s.Presentation.Equals(height))
		If newHeightSignature.Count > 0 Then
			If newHeightSignature(0).IsDynamic Then
				oc.GetPart(Me.Part).GetOption(Me.Opt).SetCurrentSignatureValue(height, True)
			Else
				oc.GetPart(Me.Part).GetOption(Me.Opt).SetCurrent(height.ToString)
			End If
		Else
			oc.GetPart(Me.Part).GetOption(Me.Opt).SetCurrentSignatureValue(height, True)
		End If
		' The change info is filled from the option after the change, so it carries the signature
		' and title that are actually current now.
		OCChangeInfo.InfoText = String.Format(translator.Translate("The current height selection has been changed to {0}."), height)
		OCChangeInfo.NewValue = oc.GetPart(Me.Part).GetOption(Me.Opt).CurrentSignature
		OCChangeInfo.ChangedSegmentViews.Add(oc.GetPart(Me.Part).GetOption(Me.Opt))
		OCChangeInfo.RuleSignatureNew = oc.GetPart(Me.Part).GetOption(Me.Opt).CurrentSignature
		OCChangeInfo.RuleOptTitle = oc.GetPart(Me.Part).GetOption(Me.Opt).Title
	End Sub

End Class
