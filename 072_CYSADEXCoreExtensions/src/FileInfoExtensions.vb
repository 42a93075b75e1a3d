' Opens an image file chosen by extension, case-insensitively: raster formats as Bitmap, .wmf as
' Metafile. A null or missing file, or any other extension, gives Nothing.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.CompilerServices

<HideModuleName>
Public Module FileInfoExtensions
    ''' <summary>
    ''' Retorna un Image para los formatos: BMP, JPG, JPEG, WMF, PNG
    ''' </summary>
    <Extension>
    Public Function GetImage(self As FileInfo) As System.Drawing.Image
        If self Is Nothing OrElse Not self.Exists Then Return Nothing

        Select Case self.Extension.ToLower(Globalization.CultureInfo.InvariantCulture)
            Case ".png", ".bmp", ".jpg", ".jpeg"
                ' GDI+ keeps the source file locked while the Bitmap lives, so the caller must
                ' dispose the returned image.
                Return New System.Drawing.Bitmap(self.FullName)

            Case ".wmf"
                Return New System.Drawing.Imaging.Metafile(self.FullName)

            Case Else
                Return Nothing
        End Select
    End Function
End Module
