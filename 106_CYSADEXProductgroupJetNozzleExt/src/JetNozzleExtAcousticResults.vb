Imports CYSADEX.Core.Forms

Public Class JetNozzleExtAcousticResults

    Public Event UpdateDuctVelocity(sender As Object, sender2 As Object, e As EventArgs)

    ''' <summary>
    ''' Runs for both inputs; K2's maximum always follows K1's value.
    ''' </summary>
    Private Sub inpK1_Validated(sender As Object, e As System.EventArgs) Handles inpK1.Validated, inpK2.Validated
        If inpK2.MaxValue <> inpK1.InternalValue Then
            inpK2.MaxValue = inpK1.InternalValue
            ' Example: a K1 value of 4 gives K2 the range 2 to 4.
            inpK2.MinValue = inpK2.MaxValue / 2
            If inpK2.InternalValue < inpK2.MinValue Or inpK2.InternalValue > inpK2.MaxValue Then
                inpK2.InternalValue = inpK2.MinValue
            End If
        End If
        RaiseEvent UpdateDuctVelocity(sender, inpK2, e)
    End Sub


End Class
