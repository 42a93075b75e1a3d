Imports System.Runtime.CompilerServices
Imports SkiaSharp

''' <summary>
''' Provides extension methods for SKRect.
''' </summary>
<HideModuleName>
Partial Public Module RectangleExtensions

    ''' <summary>
    ''' Converts a SKRect to an SKRect by rounding the values to integers.
    ''' </summary>
    ''' <param name="self">The SKRect to convert.</param>
    ''' <returns>An SKRect with the rounded values.</returns>
    <Extension()>
    Public Function ToRectangle(self As SKRect) As SKRect
        ' CInt rounds exact halves to even, so 2.5 becomes 2 and 3.5 becomes 4. The result is
        ' still an SKRect, now with whole values.
        Return New SKRect(CInt(self.Left), CInt(self.Top), CInt(self.Right), CInt(self.Bottom))
    End Function

End Module
