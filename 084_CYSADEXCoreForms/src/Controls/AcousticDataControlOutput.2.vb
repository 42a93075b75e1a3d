' Holds the settings for one acoustic data output: a title, a value label, a unit and nullable
' column numbers, all filled in together by the public constructor.
Imports Tools.Interchange

Namespace Controls
Public Class AcousticDataControlOutput

    Public Property TitleText As String
    Public Property ValueLabelText As String
    Public Property Unit As clsUnits.eUnit
    Public Property Columns As Integer?()

    Private Sub New()
    End Sub

    Public Sub New(title As String, valueLabel As String, unit As clsUnits.eUnit, columns As Integer?())
        Me.TitleText = title
        Me.ValueLabelText = valueLabel
        Me.Unit = unit
        Me.Columns = columns
    End Sub

End Class
End Namespace
