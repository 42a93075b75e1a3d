' Makes one named signature current, either on an option or, when Opt is empty, on the part
' itself. Execute pulls the single signature key from the action parameter, and SetSignature
' applies it. The old and new values are recorded in the caller's OCChangeInfo, which is returned
' as the only list entry whether or not anything changed.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Constrain.ActionClasses.StuckedClasses

Namespace Model.Constrain.ActionClasses

    Public Class SetSignatureAction : Inherits ActionBase

        Public Overrides Function Execute(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
            ' Both Single calls throw unless there is exactly one parameter and it yields exactly
            ' one key.
            Dim paramString As String = GetActionParameters(Me).Single
            Dim paramDic As String = GetSubKeyList(paramString, ActionBase.ParameterType.SignatureParam).Single
            Dim ocl As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)
            ocl.AddRange(SetSignature(oc, OCChangeInfo, paramDic))
            Return ocl


        End Function

        Private Function SetSignature(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal signatureKey As String) As List(Of OrdercodeChangeInfo)

            If (Not Extensions.VBLang.IsNothing(oc.GetPart(Me.Part))) Then
                ' A missing part, a missing option, or a key absent from the target's signatures
                ' leaves both the state and OCChangeInfo unchanged.
                If (Not String.IsNullOrEmpty(Me.Opt) AndAlso Not Extensions.VBLang.IsNothing(oc.GetPart(Me.Part).GetOption(Me.Opt))) Then
                    If (oc.GetPart(Me.Part).GetOption(Me.Opt)).GetSignatures().Exists(signatureKey) Then
                        OCChangeInfo.OldValue = oc.GetPart(Me.Part).GetOption(Me.Opt).CurrentSignature
                        ' An UnSelectable signature is made Selectable before it is set. Other
                        ' states, such as the OutOfRange set by SetRangeAction, are left as they
                        ' are.
                        If (oc.GetPart(Me.Part).GetOption(Me.Opt).GetSignature(signatureKey)).State = AccessStateSignature.UnSelectable Then
                            DirectCast(oc.GetPart(Me.Part).GetOption(Me.Opt).GetSignature(signatureKey), Signature).SetState(AccessStateSignature.Selectable)
                        End If
                        DirectCast(oc.GetPart(Me.Part).GetOption(Me.Opt), OrderCodeOption).SetCurrentQuiet(signatureKey)
                        OCChangeInfo.InfoText = String.Empty
                        OCChangeInfo.NewValue = oc.GetPart(Me.Part).GetOption(Me.Opt).CurrentSignature
                        OCChangeInfo.ChangedSegmentViews.Add(oc.GetPart(Me.Part).GetOption(Me.Opt))
                    End If
                ElseIf (String.IsNullOrEmpty(Me.Opt)) Then
                    If oc.GetPart(Me.Part).GetSignatures().Exists(signatureKey) Then

                        OCChangeInfo.OldValue = oc.GetPart(Me.Part).CurrentSignature

                        If (oc.GetPart(Me.Part).GetSignature(signatureKey)).State = AccessStateSignature.UnSelectable Then
                            DirectCast(oc.GetPart(Me.Part).GetSignature(signatureKey), Signature).SetState(AccessStateSignature.Selectable)
                        End If
                        DirectCast(oc.GetPart(Me.Part), OrderCodePart).SetCurrentQuiet(signatureKey)
                        OCChangeInfo.InfoText = String.Empty
                        OCChangeInfo.NewValue = oc.GetPart(Me.Part).CurrentSignature
                        OCChangeInfo.ChangedSegmentViews.Add(oc.GetPart(Me.Part))
                    End If
                End If
            End If
            Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
        End Function


    End Class
End Namespace
