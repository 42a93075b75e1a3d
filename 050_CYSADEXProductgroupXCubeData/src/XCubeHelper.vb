''' <summary>
''' These classes hold millimetre dimensions as public integer fields, set through the constructor
''' and rendered by ToString as an "a x b x c" string. XCubeSize carries three dimensions and
''' XCubeChannelDockingSize carries two.
''' </summary>
Public Class XCubeSize

    ''' <summary>
    ''' [mm]
    ''' </summary>
    Public Length As Integer

    ''' <summary>
    ''' [mm]
    ''' </summary>
    Public Width As Integer

    ''' <summary>
    ''' [mm]
    ''' </summary>
    Public Height As Integer

    Public Sub New(ByVal length As Integer, ByVal width As Integer, ByVal height As Integer)
        Me.Length = length
        Me.Width = width
        Me.Height = height
    End Sub

    ''' <summary>
    ''' The order is length, width, height, so New XCubeSize(1200, 800, 900) prints "1200 x 800 x
    ''' 900".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0} x {1} x {2}", Length, Width, Height)
    End Function


End Class
Public Class XCubeChannelDockingSize

    ''' <summary>
    ''' [mm]
    ''' </summary>
    Public Width As Integer


    ''' <summary>
    ''' [mm]
    ''' </summary>
    Public Height As Integer

    Public Sub New(ByVal width As Integer, ByVal height As Integer)
        Me.Width = width
        Me.Height = height
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("{0} x {1}", Width, Height)
    End Function

End Class
