''' <summary>
''' Report element that carries a title text.
''' </summary>
Public Interface IProductDataDetailReportPictureTitle
    Inherits IProductDataDetailReportElement

    ReadOnly Property Text As String

End Interface
