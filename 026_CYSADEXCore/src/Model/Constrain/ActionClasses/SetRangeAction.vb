' Restricts an option to the signatures listed in the action parameter whose values lie between
' the computed min and max. Execute marks listed signatures outside the bounds as OutOfRange and
' makes the first in-bounds, Selectable one current. If none qualifies, it creates a dynamic
' signature holding the minimum and makes that current. Every step records into the caller's
' OCChangeInfo.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Exceptions
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Constrain.ActionClasses.StuckedClasses
Namespace Model.Constrain.ActionClasses

    Public Class SetRangeAction : Inherits ActionBase

        Public Overrides Function Execute(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
            Dim ocl1 As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)

            ' Single throws unless exactly one parameter string is present. That string is then
            ' split into signature keys.
            Dim paramString As String = GetActionParameters(Me).Single
            Dim paramList As List(Of String) = GetSubKeyList(paramString, ActionBase.ParameterType.SignatureParam)
            Dim minValue As Double = GetActionMin(Me, oc)
            Dim maxValue As Double = GetActionMax(Me, oc)
            Dim signatureFound As Boolean = False
            Dim optn As IOrderCodeOption = oc.GetPart(Me.Part).GetOption(Me.Opt)

            ' Equal bounds are rejected too, so a min of 5 and a max of 5 throw
            ' OrderCodeException.
            If (minValue >= maxValue) Then
                Throw New OrderCodeException(OCExceptionType.MinvalueGreaterOrEqualMaxvalueException, "MinValue >= MaxValue")
            Else

                For Each sig As String In paramList
                    If (SignatureExists(oc, sig)) Then
                        Dim optionSignature As ISignature = optn.GetSignature(sig)

                        Dim sigValue As Double = CDbl(optionSignature.GetValue(Of String))

                        ' For a min of 10 and a max of 20, a signature with value 25 is marked
                        ' OutOfRange, and one with 15 can become current.
                        If sigValue < minValue Or sigValue > maxValue Then
                            DirectCast(optionSignature, OC.Signature).SetState(AccessStateSignature.OutOfRange)

                            OCChangeInfo.InfoText = String.Empty
                            OCChangeInfo.NewValue = optionSignature
                            OCChangeInfo.ChangedSegmentViews.Add(optn)
                            ocl1.Add(OCChangeInfo)

                        ElseIf Not signatureFound And optionSignature.State = AccessStateSignature.Selectable Then
                            DirectCast(optn, OrderCodeOption).SetCurrentQuiet(sig)
                            ocl1.Add(createOCChangeInfo(oc, OCChangeInfo, sig))

                            signatureFound = True
                        End If

                    End If
                Next sig
            End If

            ' This runs when no listed signature qualified. The dynamic signature carries minValue
            ' as text, for example "10".
            If Not signatureFound Then
                Dim sig As ISignature = optn.CreateDynamicSignature()
                sig.SetValue(Of String)(minValue.ToString)
                ocl1.Add(createOCChangeInfo(oc, OCChangeInfo, sig.SignaturKey))
            End If

            Return ocl1
        End Function

        ''' <summary>
        ''' Makes the signature current quietly and writes it into the same OCChangeInfo instance it
        ''' was given. Every entry added to the list therefore refers to that one object.
        ''' </summary>
        Private Function createOCChangeInfo(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal signatureKey As String) As OrdercodeChangeInfo
            CType(oc.GetPart(Me.Part).GetOption(Me.Opt), OrderCodeOption).SetCurrentQuiet(signatureKey)
            OCChangeInfo.InfoText = String.Empty
            OCChangeInfo.NewValue = oc.GetPart(Me.Part).GetOption(Me.Opt).CurrentSignature
            OCChangeInfo.ChangedSegmentViews.Add(oc.GetPart(Me.Part).GetOption(Me.Opt))
            Return OCChangeInfo
        End Function

    End Class
End Namespace
