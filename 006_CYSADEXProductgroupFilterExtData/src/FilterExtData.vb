Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports System.Runtime.Serialization

''' <summary>
''' Representation of all data of a pleatfilter
''' </summary>
<DataContract()>
Public Class FilterExtData
    Inherits AbstractProductData

    ''' <summary>
    ''' Creates new instance of a pleatfilter
    ''' </summary>
    Public Sub New()
        ' The default constructor creates the data with no order code and the plugin name
        ' "FilterEx".
        Me.New(Nothing, "FilterEx")
    End Sub

    ''' <summary>
    ''' Creates new instance of a pleatfilter
    ''' </summary>
    ''' <param name="plugInName">Plugin name</param>
    Public Sub New(orderCode As ICode, plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    ''' <inheritdoc/>
    Public Overrides Function GetVDIData() As Core.IVDIData
        ' A new VDI data set is built from the current order code on every call.
        Return New VDIDataFactory().GetVDIDataForOrdercode(OrderCode)
    End Function


    Public Overrides Function GetPrintObject() As Object
        ' Each call creates a new report for this instance.
        Return New FilterExtDetailReport(Me)
    End Function

    Public Overrides Function IsPrintable() As Boolean
        ' This data can always be printed.
        Return True
    End Function

    ''' <summary>
    ''' Decodes the serialized picture bytes; no bytes give Nothing.
    ''' </summary>
    Protected Function GetByteArrayAsImage(bytes As Byte()) As SkiaSharp.SKImage
        If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
        Return SkiaSharp.SKImage.FromEncodedData(bytes)
    End Function

    ''' <summary>
    ''' Stores a picture as PNG bytes, which survive serialization; no picture gives Nothing.
    ''' </summary>
    Protected Function GetImageAsByteArray(image As System.Drawing.Image) As Byte()
        If image Is Nothing Then Return Nothing
        Using stream As New IO.MemoryStream()
            image.Save(stream, System.Drawing.Imaging.ImageFormat.Png)
            Return stream.ToArray()
        End Using
    End Function

End Class
