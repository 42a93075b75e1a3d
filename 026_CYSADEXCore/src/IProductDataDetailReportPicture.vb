' Report element holding a SkiaSharp bitmap, its file path and a draw flag.
Imports System.IO
Imports SkiaSharp

Public Interface IProductDataDetailReportPicture
    Inherits IProductDataDetailReportElement

    ReadOnly Property Bitmap As SKBitmap

    ReadOnly Property BitmapPath As FileInfo
    ReadOnly Property DrawBitmap As Boolean

End Interface
