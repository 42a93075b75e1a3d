' Copies data between an input control and a MinMaxValue in both directions: loading skips NaN
' fields, and saving writes the control's value back and reports whether it differed.
Imports CYSADEX.Core

Module AirDiffuserExtExtensions
  <System.Runtime.CompilerServices.Extension>
  Friend Sub GetValueFrom(ByVal ctl As Core.Forms.Controls.InputField, val As Core.MinMaxValue)
    ' A Nothing value leaves the control unchanged.
    If val IsNot Nothing Then
      If Not Double.IsNaN(val.MinValue) Then ctl.MinValue = val.MinValue
      If Not Double.IsNaN(val.MaxValue) Then ctl.MaxValue = val.MaxValue
      If Not Double.IsNaN(val.Value) Then ctl.Value = val.Value
    End If
  End Sub

  <System.Runtime.CompilerServices.Extension>
  Friend Function PutValueInto(ByVal ctl As Forms.Controls.InputField, val As MinMaxValue) As Boolean
    If ctl.Value <> val.Value Then
      val.Value = ctl.Value
      Return True
    Else
      Return False
    End If
  End Function
End Module
