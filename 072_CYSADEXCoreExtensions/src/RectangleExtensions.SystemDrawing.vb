' Converts a RectangleF to a Rectangle; VB's narrowing to Integer rounds each value instead of
' truncating it.
Imports System.Drawing
Imports System.Runtime.CompilerServices

Partial Public Module RectangleExtensions

    <Extension>
    Public Function ToRectangle(self As RectangleF) As Rectangle
        Return New Rectangle(self.X, self.Y, self.Width, self.Height)
    End Function

End Module
