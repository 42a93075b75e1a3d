' Limits the splitter count in part 01, option 03 to a range derived from the two dimensions in
' part 01/01 and part 02/01, and marks only in-range signatures selectable. It then sets the
' option named by the inherited Part and Opt. If the current count falls outside the range, it
' resets the count to the minimum. Both options are recorded as changed.
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC

Namespace Model.Constrain.CallBack
Public Class AttenuatorAirwayWidthAndNoOfSplittersAction
    Inherits ActionBase
    Public Overrides Function Execute(ByVal oc As IOrderCode, ByVal OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
        Dim half As Double = Convert.ToDouble(oc.GetPart("01").GetOption("03").CurrentPresentation)
        Dim airdx As Double = Convert.ToDouble(oc.GetPart("01").GetOption("01").CurrentPresentation)
        Dim airdy As Double = Convert.ToDouble(oc.GetPart("02").GetOption("01").CurrentPresentation)

        Dim HalfHead As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)
        Dim HalfTub As IOrderCodeOption = oc.GetPart("01").GetOption("03")

        OCChangeInfo.ChangedSegmentViews.Add(HalfHead)
        OCChangeInfo.ChangedSegmentViews.Add(HalfTub)

        ' For example, airdx 50 and airdy 1000 give min Ceiling(1000/150) = 7 and max
        ' Floor(1000/70) = 14. The max divisor uses factor 0.25 when airdx exceeds 100.
        Dim minValue As Double = Math.Ceiling(airdy / (airdx + airdx * 2))
        Dim maxValue As Double = Math.Floor(airdy / (airdx + airdx * If(airdx > 100, 0.25, 0.4)))


        oc.GetPart("01").GetOption("03")?.SetRange(New OC.Range(minValue, maxValue, 1, False, True))

        For Each item As Signature In HalfTub.GetSignatures()
            item?.SetState(AccessStateSignature.UnSelectable)
        Next

        ' Signature keys must parse as Int16. The query is lazy and runs again for each later
        ' enumeration.
        Dim signs = (From x In HalfTub.GetSignatures() Where Convert.ToInt16(x.SignaturKey) >= minValue AndAlso Convert.ToInt16(x.SignaturKey) <= maxValue)

        For Each item As Signature In signs
            item?.SetState(AccessStateSignature.Selectable)
        Next

        Dim count = From x In signs Where Convert.ToInt16(x.SignaturKey) = half
        ' Convert.ToInt16 rounds to the nearest integer. With the values above and count 7, 1000/7
        ' - 50 = 92.86 becomes 93.
        If count.Count = 0 Then
            HalfTub.SetCurrentSignatureValue(minValue, True)
            HalfHead.SetCurrentSignatureValue(Convert.ToInt16(airdy / minValue - airdx), True)
        Else
            HalfHead.SetCurrentSignatureValue(Convert.ToInt16(airdy / half - airdx), True)
        End If

        Return New List(Of OrdercodeChangeInfo) From {
            OCChangeInfo
        }
    End Function
End Class
End Namespace
