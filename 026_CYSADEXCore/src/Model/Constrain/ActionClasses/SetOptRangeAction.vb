' Stores a new numeric range on one option. Execute gathers min, max, step, zero flag and
' visibility through the overridable getters and builds a Range from them for the option named by
' Part and Opt. It then reports that option in the caller's OCChangeInfo as the single list entry.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Exceptions
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Constrain.ActionClasses.StuckedClasses
Namespace Model.Constrain.ActionClasses

    Public Class SetOptRangeAction : Inherits ActionBase

        Public Overrides Function Execute(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)

            Dim ocl1 As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)
            Dim Min As Double = GetActionMin(Me, oc)
            Dim Max As Double = GetActionMax(Me, oc)
            Dim Step1 As Double = GetActionStep(Me, oc)
            Dim ZeroAllowed As Boolean = GetZeroAllowed(Me, oc)
            Dim IsVisible As Boolean = GetIsVisible(Me, oc)

            Dim ocOption As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)

            ' Only the range is stored. Unlike SetCalculatedOptRangeAction, Execute itself adjusts
            ' no signature states and no current value.
            ocOption.SetRange(New Range(Min, Max, Step1, ZeroAllowed, IsVisible))

            OCChangeInfo.InfoText = String.Empty
            OCChangeInfo.ChangedOption = ocOption
            OCChangeInfo.ChangedSegmentViews.Add(ocOption)

            ocl1.Add(OCChangeInfo)

            Return ocl1
        End Function

        ''' <summary>
        ''' Delegates to ActionBase, and a subclass may override it to change how the minimum is
        ''' obtained.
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
        ''' Visibility is also routed through an overridable getter, so a subclass can decide it per
        ''' order code.
        ''' </summary>
        Protected Overridable Function GetIsVisible(action As ActionBase, ordercode As IOrderCode) As Boolean
            Return MyBase.GetIsVisible(action, ordercode)
        End Function

        Protected Sub EnforceRange(ByRef ocOption As IOrderCodeOption)
            Dim intValue As Integer

            For Each sig As OC.Signature In ocOption.GetSignatures
                intValue = sig.GetValue(Of Integer)
                If intValue < ocOption.Range.Min OrElse intValue > ocOption.Range.Max Then
                    If sig.State <> AccessStateSignature.UnSelectable Then
                        sig.SetState(AccessStateSignature.UnSelectable)
                    End If

                Else
                    If sig.State <> AccessStateSignature.Selectable Then
                        sig.SetState(AccessStateSignature.Selectable)
                    End If

                End If
            Next
        End Sub

    End Class
End Namespace
