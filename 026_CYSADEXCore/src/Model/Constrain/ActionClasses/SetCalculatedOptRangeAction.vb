' Recomputes the numeric range of one option from the action's formulas and then pulls the option
' back inside it. Execute gathers min, max, step, zero flag and visibility through the overridable
' getters and stores a new Range on the option named by Part and Opt. It then hands the option to
' EnforceRange, which re-marks every signature as Selectable or UnSelectable and moves the current
' value inside the bounds through SetSignature. The caller's OCChangeInfo is filled in and
' returned as the only entry of the list.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Exceptions
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Constrain.ActionClasses.StuckedClasses

Namespace Model.Constrain.ActionClasses

    Public Class SetCalculatedOptRangeAction : Inherits ActionBase

        Public Overrides Function Execute(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)

            Dim ocl1 As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)
            Dim Min As Double = GetActionMin(Me, oc)
            Dim Max As Double = GetActionMax(Me, oc)
            Dim Step1 As Double = GetActionStep(Me, oc)
            Dim ZeroAllowed As Boolean = GetZeroAllowed(Me, oc)
            Dim IsVisible As Boolean = GetIsVisible(Me, oc)

            Dim ocOption As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)

            ocOption.SetRange(New Range(Min, Max, Step1, ZeroAllowed, IsVisible))
            ' EnforceRange reads the bounds from the option's Range, so it must run after
            ' SetRange.
            Dim ocOption2 As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)
            EnforceRange(ocOption2, OCChangeInfo)

            ' The change record is written only after enforcement, and InfoText is reset to an
            ' empty string.
            OCChangeInfo.InfoText = String.Empty
            OCChangeInfo.ChangedOption = ocOption
            OCChangeInfo.ChangedSegmentViews.Add(ocOption)
            ocl1.Add(OCChangeInfo)

            Return ocl1
        End Function

        ''' <summary>
        ''' Delegates to ActionBase. It is declared Overridable so a subclass can supply the minimum
        ''' another way, while Execute keeps calling it through Me.
        ''' </summary>
        Protected Overridable Function GetActionMin(action As ActionBase, ordercode As IOrderCode) As Double
            Return MyBase.GetActionMin(action, ordercode)
        End Function

        Protected Overridable Function GetActionMax(action As ActionBase, ordercode As IOrderCode) As Double
            Return MyBase.GetActionMax(action, ordercode)
        End Function

        Protected Overridable Function GetActionStep(action As ActionBase, ordercode As IOrderCode) As Double
            Return MyBase.GetActionStep(action, ordercode)
        End Function


        Protected Overridable Function GetZeroAllowed(action As ActionBase, ordercode As IOrderCode) As Boolean
            Return MyBase.GetZeroAllowed(action, ordercode)
        End Function

        ''' <summary>
        ''' Resolves a named action value. Single demands exactly one matching action element and
        ''' throws otherwise. The parsed expression has its variables replaced by current values
        ''' from the order code, and the resulting text is evaluated to a Double.
        ''' </summary>
        Protected Overrides Function GetActionValueFromFormula(action As ActionBase, ordercode As IOrderCode, name As String) As Double

            Dim AktionString As String = GetActionElements(action, name, False).Single
            Dim RuleParser As RuleParser = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of RuleParser)()
            Dim actionExpression As RuleExpression = RuleParser.Parse(AktionString, action.Part, action.Opt)
            Dim actionValueExpression As String = RuleParser.ReplaceVariablesByValue(ordercode, actionExpression.Expression, actionExpression.Variables)
            Return RuleParser.Evaluate(actionValueExpression).Value

        End Function


        Protected Sub EnforceRange(ByRef ocOption As IOrderCodeOption, OCChangeInfo As OrdercodeChangeInfo)

            Dim oco As OrderCodeOption = DirectCast(ocOption, OrderCodeOption)

            ' Every signature is re-marked on each run, so a value excluded by an earlier range
            ' becomes selectable again once the new range covers it.
            For Each sig As OC.Signature In oco.GetSignatures
                If oco.Range.IsInRange(sig.GetValue(Of Double)) Then
                    sig.SetState(AccessStateSignature.Selectable)
                Else
                    sig.SetState(AccessStateSignature.UnSelectable)
                End If

            Next
            ' Worked cases for a range of 10 to 50 with zero not allowed: a current 0 goes to 10,
            ' 60 goes to 50, and 30 stays. A NaN bound counts as absent, so with Min NaN and Max
            ' 50 a current 0 goes to 50.
            Dim CurrentValue As Double = oco.CurrentSignature.GetValue(Of Double)
            If CurrentValue = 0 AndAlso Not oco.Range.ZeroAllowed Then 'kann nicht 0 sein
                If Not Double.IsNaN(oco.Range.Min) Then 'dann probieren wir es mit dem min-Wert
                    SetSignature(oco, oco.Range.Min)
                ElseIf Not Double.IsNaN(oco.Range.Max) Then 'dann probieren wir es mit dem max-Wert
                    SetSignature(oco, oco.Range.Max)
                Else
                    'Wir nehmen irgendein Signatur
                    SetSignature(oco, CDbl(oco.GetSignatures(AccessStateSignature.Selectable).FirstOrDefault.SignaturKey))
                End If
            Else
                ' This branch is also reached when the value is 0 and zero is allowed. That 0 is
                ' still raised to Min when Min is above 0, so Min 10 gives 10.
                If Not Double.IsNaN(oco.Range.Min) AndAlso CurrentValue < oco.Range.Min Then
                    SetSignature(oco, oco.Range.Min)
                ElseIf Not Double.IsNaN(oco.Range.Max) AndAlso CurrentValue > oco.Range.Max Then
                    SetSignature(oco, oco.Range.Max)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Looks the value up as a signature key built by Double.ToString under the current
        ''' culture. A matching signature is made current quietly; otherwise the number is written
        ''' as a new current value.
        ''' </summary>
        Private Sub SetSignature(ByVal ordercodeOption As OrderCodeOption, value As Double)
            Dim sig As ISignature = ordercodeOption.GetSignature(value.ToString)
            If sig IsNot Nothing Then
                ordercodeOption.SetCurrentQuiet(sig.SignaturKey)
            Else
                ordercodeOption.SetCurrentSignatureValue(value, False)
            End If
        End Sub

    End Class
End Namespace
