''' <summary>
''' Variant of the HEPA filter data that accepts a simpler set of photo keys based on series, frame
''' size and filter-medium option. Its size option is written as one diameter row. Only the
''' two-argument constructor is declared, so an instance always needs an order code and plug-in
''' name.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class TFPHEPAFilterData
    Inherits CYSADEX.Productgroup.FilterExt.Data.HEPAFilterData

    Public Sub New(ByVal orderCode As CYSADEX.Core.Model.Positions.ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    ''' <summary>
    ''' Replaces the base rules entirely: no silhouette check and no filter-medium sub-product key.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As CYSADEX.Core.Model.Media.MediaType) As Boolean
        Dim framesize As String = OrderCode.GetPart(0).GetOption(0).CurrentPresentation
        Dim filtermediumOption As String = OrderCode.GetPart(0).GetOption(1).CurrentPresentation

        ' Accepts the bare series, series-framesize, or series-framesize+mediumOption, all taken
        ' from options 0 and 1 of part 0.
        Return photoKey = OrderCode.Serie OrElse photoKey = String.Format("{0}-{1}", OrderCode.Serie, framesize) OrElse photoKey = String.Format("{0}-{1}+{2}", OrderCode.Serie, framesize, filtermediumOption)
    End Function

    Protected Overrides Sub SplitSizeOption(ByVal service As CYSADEX.Core.ITranslatingService, ByVal optionsTable As DataTable, ByVal part As CYSADEX.Core.Model.IOC.IOrderCodePart, ByVal title As String, ByVal value As String)
        ' Adds one row with the title, the value, the translated word "Diameter" and 0 as its
        ' fourth column, instead of splitting the value further.
        optionsTable.Rows.Add(New Object() {title, value, service.Translate("Diameter"), 0})
    End Sub

End Class
