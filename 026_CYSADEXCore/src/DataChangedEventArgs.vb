Imports System.Runtime.CompilerServices

''' <summary>
''' Data changed event
''' </summary>
''' <remarks></remarks>
Public Class DataChangedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The "data" which has been changed
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Data As Model.Positions.IData
    ''' <summary>
    ''' Lets handlers tell user edits from resets and undo/redo, e.g. to avoid recording undo
    ''' steps again. Setter is the first member and so the default value.
    ''' </summary>
    Public ReadOnly Cause As CauseOfChange

    ''' <summary>
    ''' Both fields are read-only and set only here.
    ''' </summary>
    Public Sub New(ByVal data As Model.Positions.IData, causeOfChange As CauseOfChange)
        Me.Data = data
        Me.Cause = causeOfChange
    End Sub

End Class

''' <summary>
''' Description of the cause of the change: value setter, undo-redo and reset(calculate) command
''' </summary>
''' <remarks></remarks>
Public Enum CauseOfChange
    ''' <summary>
    ''' Value set by user (e.g. from the UI)
    ''' </summary>
    ''' <remarks></remarks>
    Setter

    ''' <summary>
    ''' Value set by calculation (e.g. reset data)
    ''' </summary>
    ''' <remarks></remarks>
    Reset

    ''' <summary>
    ''' Value set by undo-redo op.
    ''' </summary>
    ''' <remarks></remarks>
    UndoRedo
End Enum
