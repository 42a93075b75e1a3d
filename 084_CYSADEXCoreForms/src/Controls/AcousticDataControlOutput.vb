' Holds a title, a value label, a unit and an array of nullable integers; the public constructor
' sets all four, and each stays writable afterwards.
Imports Tools.Interchange

Namespace Controls
Public Class AcousticDataControlOutput
  ''' <summary>
  ''' Being private, this stops outside code from creating an instance without the four values.
  ''' </summary>
  Private Sub New()

  End Sub

  Public Sub New(title As String, valueLabel As String, unit As clsUnits.eUnit, columns As Integer?())
    _TitleText = title 
    _ValueLabelText = valueLabel
    _Unit = unit
    _Columns = columns
  End Sub   

  Public Property TitleText As String
  public Property ValueLabelText As String
  public Property Unit As clsUnits.eUnit
  public Property Columns As Integer?()
End Class
End Namespace
