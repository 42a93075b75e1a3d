''' <summary>
''' Represents the margins around an object.
''' </summary>
Public Class Margins

    ''' <summary>
    ''' Gets or sets the left margin.
    ''' </summary>
    ''' <value>The left margin.</value>
    Public Property Left As Integer

    ''' <summary>
    ''' Gets or sets the top margin.
    ''' </summary>
    ''' <value>The top margin.</value>
    Public Property Top As Integer

    ''' <summary>
    ''' Gets or sets the right margin.
    ''' </summary>
    ''' <value>The right margin.</value>
    Public Property Right As Integer

    ''' <summary>
    ''' Gets or sets the bottom margin.
    ''' </summary>
    ''' <value>The bottom margin.</value>
    Public Property Bottom As Integer

    ''' <summary>
    ''' Initializes a new instance of the Margins class.
    ''' </summary>
    ''' <param name="left">The left margin.</param>
    ''' <param name="top">The top margin.</param>
    ''' <param name="right">The right margin.</param>
    ''' <param name="bottom">The bottom margin.</param>
    Public Sub New(left As Integer, top As Integer, right As Integer, bottom As Integer)
        ' The values are stored as given, without any range check. WriteText reads them as
        ' pixel insets from the bitmap edges, so negative values move the text toward or past
        ' the edges.
        Me.Left = left
        Me.Top = top
        Me.Right = right
        Me.Bottom = bottom
    End Sub

End Class
