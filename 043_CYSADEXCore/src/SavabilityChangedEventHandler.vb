' Groups three argument classes carrying a new savability flag, a newly selected value and a new
' validity flag, each set only in its constructor; none inherits EventArgs, and no delegate is
' declared for them here.
#Region " Types "

Public Class SavabilityChangedEventArgs

    Private _isSavable As Boolean

    Public Sub New(ByVal isSavable As Boolean)
        _isSavable = isSavable
    End Sub

    ''' <summary>
    ''' VB ignores case, but C# callers must write isSavable with this lower-case first letter.
    ''' </summary>
    Public ReadOnly Property isSavable() As Boolean
        Get
            Return _isSavable
        End Get
    End Property

End Class


' == SelectedValueChangedEventArgs ==========================================================
Public Class SelectedValueChangedEventArgs
    Private _NewValue As Object
    Public ReadOnly Property NewValue As Object
        Get
            Return _NewValue
        End Get
    End Property
    Public Sub New(newValue As Object)
        _NewValue = newValue
    End Sub
End Class

' == ValidityChangedEventArgs ===============================================================
Public Class ValidityChangedEventArgs

    Private _isValid As Boolean

    Public Sub New(ByVal isValid As Boolean)
        _isValid = isValid
    End Sub

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return _isValid
        End Get
    End Property

End Class

#End Region
