' Enables the part-06 option-01 signatures whose key suffix fits the size from options 01 and 02
' of part 03, and moves a current BF-type selection to the matching suffix. Of the three suffix
' groups, only "_BF" keys stay enabled when the first value exceeds 1200 or the second exceeds
' 600. Only "_BFN" keys stay enabled when either exceeds 250, and otherwise only "_BFL" keys.
Imports CYSADEX.Core.Model

Public Class UpdateAttachmentsAction
    Inherits CYSADEX.Core.Model.Constrain.BaseClasses.ActionBase

    Public Overrides Function Execute(ByVal oc As CYSADEX.Core.Model.IOC.IOrderCode, ByVal OCChangeInfo As CYSADEX.Core.Model.OC.OrdercodeChangeInfo) As System.Collections.Generic.List(Of CYSADEX.Core.Model.OC.OrdercodeChangeInfo)
        Dim ex = oc.GetPart("06").GetOption("01")
        Dim width As Integer
        Dim height As Integer
        Dim BF = String.Empty
        ' Split before any state change; only the first segment is reused when the key is rebuilt
        ' below.
        Dim options = ex.CurrentSignature.SignaturKey.Split("_")
        ' If either presentation is not a whole number, no state or selection is touched.
        If Integer.TryParse(oc.GetPart("03").GetOption("01").CurrentPresentation, width) AndAlso Integer.TryParse(oc.GetPart("03").GetOption("02").CurrentPresentation, height) Then

            ' Example: 1300×500 or 800×700 lands here, 600×600 falls to the BFN branch, and
            ' 250×250 falls to BFL.
            If width > 1200 OrElse height > 600 Then
                BF = "BF"
                'BFL disabled
                For Each signature As OC.Signature In oc.GetPart("06").GetOption("01").GetSignatures.Where(Function(a) a.SignaturKey.EndsWith("_BFN") OrElse a.SignaturKey.EndsWith("_BFL"))
                    signature.SetState(CYSADEX.Core.Model.Enumeration.AccessStateSignature.Disable)
                Next
                'BF enabled
                For Each signature As OC.Signature In oc.GetPart("06").GetOption("01").GetSignatures.Where(Function(a) a.SignaturKey.EndsWith("_BF"))
                    ' EndsWith("_BF") cannot match "_BFN" or "_BFL", so the three groups never
                    ' overlap, and keys with none of these suffixes keep their state.
                    signature.SetState(CYSADEX.Core.Model.Enumeration.AccessStateSignature.Enable)
                Next

            ElseIf width > 250 OrElse height > 250 Then
                BF = "BFN"

                'BFL,BF disabled
                For Each signature As OC.Signature In oc.GetPart("06").GetOption("01").GetSignatures.Where(Function(a) a.SignaturKey.EndsWith("_BF") OrElse a.SignaturKey.EndsWith("_BFL"))
                    signature.SetState(CYSADEX.Core.Model.Enumeration.AccessStateSignature.Disable)
                Next
                'BFN enabled
                For Each signature As OC.Signature In oc.GetPart("06").GetOption("01").GetSignatures.Where(Function(a) a.SignaturKey.EndsWith("_BFN"))
                    signature.SetState(CYSADEX.Core.Model.Enumeration.AccessStateSignature.Enable)
                Next
            Else
                BF = "BFL"
                'BFN,BF disabled
                For Each signature As OC.Signature In oc.GetPart("06").GetOption("01").GetSignatures.Where(Function(a) a.SignaturKey.EndsWith("_BFN") OrElse a.SignaturKey.EndsWith("_BF"))
                    signature.SetState(CYSADEX.Core.Model.Enumeration.AccessStateSignature.Disable)
                Next
                'BFL enabled
                For Each signature As OC.Signature In oc.GetPart("06").GetOption("01").GetSignatures.Where(Function(a) a.SignaturKey.EndsWith("_BFL"))
                    signature.SetState(CYSADEX.Core.Model.Enumeration.AccessStateSignature.Enable)
                Next
            End If

            ' Contains matches "BF" anywhere in the key, so selections without it are left as they
            ' are.
            If ex.CurrentSignature.SignaturKey.Contains("BF") Then
                ' Example: "X_BFL" at 300×200 becomes "X_BFN", since 300 exceeds 250.
                Dim key = String.Format("{0}_{1}", options.First, BF)
                oc.GetPart("06").GetOption("01").SetCurrent(key)
            End If

        End If

        ' Returns only the received change info; the state and selection changes made here are not
        ' added as entries.
        Return New List(Of CYSADEX.Core.Model.OC.OrdercodeChangeInfo) From {OCChangeInfo}

    End Function
End Class
