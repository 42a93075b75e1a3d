' Limits an option's upper bound by a width taken from part 02, by overriding the min, max and
' step hooks of SetOptRangeAction. Execute runs the base action first. It then lowers the option's
' current value to the range maximum if the value exceeds it, and calls EnforceRange. Min and step
' are copied from the range of part 02 option 02. The maximum is derived from the integer width in
' part 02 option 01.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Constrain.ActionClasses
Namespace Model.Constrain.CallBack
    Public Class WeatherLouvreHmaxAction
        Inherits SetOptRangeAction


        Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
            Dim changedOCInfo As List(Of OrdercodeChangeInfo) = MyBase.Execute(oc, OCChangeInfo)
            Dim changedOption As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)
            ' Integer.Parse throws if the presentation is not a whole number.
            Dim currentOptionValue As Integer = Integer.Parse(changedOption.CurrentPresentation)
            If (currentOptionValue > changedOption.Range.Max) Then
                changedOption.SetCurrentSignatureValue(changedOption.Range.Max, True)
            End If
            EnforceRange(changedOption)
            Return changedOCInfo
        End Function


        Protected Overrides Function GetActionMin(action As ActionBase, ordercode As IOrderCode) As Double
            Return ordercode.GetPart("02").GetOption("02").Range.Min
        End Function

        ''' <summary>
        ''' Worked values: width 2000 gives 8000000/2000 = 4000, which is above 2310, so the result
        ''' is min(4100, 4720) = 4100. Width 3000 gives floor(8000000/2900) = 2758, then min(2858,
        ''' 2310) = 2310. Width 4000 gives 2051, which stays as min(2051, 2310).
        ''' </summary>
        Protected Overrides Function GetActionMax(action As ActionBase, ordercode As IOrderCode) As Double
            Dim bedwidth As Integer = Integer.Parse(ordercode.GetPart("02").GetOption("01").CurrentPresentation)
            Dim widthHeightRatio As Integer
            Dim maxLouvreWidth As Integer
            ' Widths above 2400 subtract 100 from the divisor and cap the result at 2310. Widths
            ' up to 2400 divide by the width itself and cap at 4720.
            If bedwidth > 2400 Then
                widthHeightRatio = 100
                maxLouvreWidth = 2310
            Else
                widthHeightRatio = 0
                maxLouvreWidth = 4720
            End If
            Dim hmax As Integer = Math.Floor((8000000 / (bedwidth - widthHeightRatio)))
            ' Results above 2310 get 100 added before the cap is applied.
            If hmax > 2310 Then
                hmax = Math.Min(hmax + 100, maxLouvreWidth)

            Else
                hmax = Math.Min(hmax, maxLouvreWidth)
            End If
            Return hmax
        End Function

        Protected Overrides Function GetActionStep(action As ActionBase, ordercode As IOrderCode) As Double
            Return ordercode.GetPart("02").GetOption("02").Range.StepWidth
        End Function
    End Class
End Namespace
