' Extension helpers that copy values between MinMaxValue objects and InputField controls and
' enable a control's checkbox based on the tube count. A null MinMaxValue leaves the control
' untouched, and NaN parts are skipped, so a partial MinMaxValue only overwrites the parts it
' defines.
Option Explicit On
Option Strict On

Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls

Module NozzleTubeDiffuserExtensions

    <System.Runtime.CompilerServices.Extension>
    Friend Sub GetValueFrom(ByVal ctl As InputField, val As MinMaxValue)
        ' The two named fields take the whole MinMaxValue through cmbMinMaxValue. Every other
        ' field gets its minimum, maximum and value set one by one.
        Select Case ctl.Name
            Case "InputDiameter", "InputNozzleDistance"
                If val IsNot Nothing Then
                    ctl.cmbMinMaxValue = val
                    If Not Double.IsNaN(val.Value) Then
                        ctl.Value = val.Value
                    End If
                End If
            Case Else
                If val IsNot Nothing Then
                    If Not Double.IsNaN(val.MinValue) Then
                        ctl.MinValue = val.MinValue
                    End If
                    If Not Double.IsNaN(val.MaxValue) Then
                        ctl.MaxValue = val.MaxValue
                    End If
                    If Not Double.IsNaN(val.Value) Then
                        ctl.Value = val.Value
                    End If
                End If
        End Select
    End Sub

    <System.Runtime.CompilerServices.Extension>
    Friend Function PutValueInto(ByVal ctl As InputField, val As MinMaxValue) As Boolean
        If val Is Nothing Then
          return False
        End If
        ' Returns True only when the control's value differed and was written back, so callers can
        ' tell whether anything changed.
        If ctl.Value <> val.Value Then
            val.Value = CDbl(ctl.Value)
            Return True
        End If
        Return False
    End Function

    <System.Runtime.CompilerServices.Extension>
    Friend Sub changeVisibility(Byval ctl As InputField, nbrTubes As Integer)
        ' The checkbox is enabled only for two or more tubes; zero, one or negative counts disable
        ' it.
        If nbrTubes > 1 Then
            ctl.CheckboxEnabled = True
        Else
            ctl.CheckboxEnabled = False
        End If
    End Sub


End Module
