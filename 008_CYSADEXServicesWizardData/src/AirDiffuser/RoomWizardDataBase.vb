' Bundles the wizard inputs the calculation consumes: outlet arrangement, comfort criteria,
' product selection data, a series id, and the counts of variants per series and arrangements per
' variant. Like the product selection class, it serializes private backing fields through
' DataMember, while the public properties pass values straight through. RasterData is a read-only
' shortcut into the arrangement data and is not serialized.
Namespace AirDiffuser
    ''' <summary>
    ''' Holds all input data for the calculation
    ''' Is only created by the client and used as a 
    ''' metadata to show the ui
    ''' </summary>
    <Serializable()>
    <System.Runtime.Serialization.DataContract()> Public Class RoomWizardDataBase


        ''' <summary>
        ''' The contract member names come from these private field names, so renaming one breaks
        ''' compatibility with data serialized under the old name.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Private _arrangementData As CYSADEX.Core.ProductData.OutletArrangementData

        Public Property ArrangementData() As CYSADEX.Core.ProductData.OutletArrangementData
            Get
                Return _arrangementData
            End Get
            Set(ByVal value As CYSADEX.Core.ProductData.OutletArrangementData)
                _arrangementData = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _comfortCriteriaData As CYSADEX.Core.ProductData.ComfortCriteriaDataObject

        Public Property ComfortCriteriaData() As CYSADEX.Core.ProductData.ComfortCriteriaDataObject
            Get
                Return _comfortCriteriaData
            End Get
            Set(value As CYSADEX.Core.ProductData.ComfortCriteriaDataObject)
                _comfortCriteriaData = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()> _
        Private _productSelectionData As AirDiffuser.ProductSelectionData

        Public Property ProductSelectionData() As AirDiffuser.ProductSelectionData
            Get
                Return _productSelectionData
            End Get
            Set(value As AirDiffuser.ProductSelectionData)
                _productSelectionData = value
            End Set
        End Property

        ''' <summary>
        ''' Reads Raster from the arrangement data on each access, so it always reflects the current
        ''' ArrangementData. It throws if ArrangementData has not been set.
        ''' </summary>
        Public ReadOnly Property RasterData As Core.ProductData.RasterDataObject
            Get
                Return _arrangementData.Raster
            End Get
        End Property

        ''' <summary>
        ''' The series id and the two count fields are plain integers that default to 0; nothing
        ''' here checks their range or whether they agree with each other.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Private _serieId As Integer

        Public Property SerieId() As Integer
            Get
                Return _serieId
            End Get
            Set(value As Integer)
                _serieId = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()> _
        Private _variantsPerSeries As Integer

        Public Property VariantsPerSeries() As Integer
            Get
                Return _variantsPerSeries
            End Get
            Set(value As Integer)
                _variantsPerSeries = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()> _
        Private _arrangementsPerVariant As Integer

        Public Property ArrangementsPerVariant() As Integer
            Get
                Return _arrangementsPerVariant
            End Get
            Set(value As Integer)
                _arrangementsPerVariant = value
            End Set
        End Property

    End Class
End Namespace
