' Holds the inputs of a room selection as one serializable object: outlet arrangement data,
' comfort criteria, product selection, a series id and two per-series and per-variant counts. Each
' value sits in a private field marked DataMember, and a plain public property reads and writes it
' without checks.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData

Namespace AirWaterSystem

    <DataContract>
    <Serializable>
    Public Class RoomWizardDataBase

        ''' <summary>
        ''' DataContract serialization works on these fields, not on the properties, and takes each
        ''' member name from the field name. Renaming a field changes the serialized shape.
        ''' </summary>
        <DataMember>
        Private _arrangementData As OutletArrangementData

        <DataMember>
        Private _comfortCriteriaData As ComfortCriteriaDataObject

        <DataMember>
        Private _productSelectionData As ProductSelectionData

        ''' <summary>
        ''' The three Integer fields read as 0 until set. Object fields read as Nothing.
        ''' </summary>
        <DataMember>
        Private _serieId As Integer

        <DataMember>
        Private _variantsPerSeries As Integer

        <DataMember>
        Private _arrangementsPerVariant As Integer

        Public Property ArrangementData() As OutletArrangementData
            Get
                Return _arrangementData
            End Get
            Set(ByVal value As OutletArrangementData)
                _arrangementData = value
            End Set
        End Property

        Public Property ComfortCriteriaData() As ComfortCriteriaDataObject
            Get
                ' Assigning to the property name is VB's way of setting the getter's return value.
                ' It works the same as Return _comfortCriteriaData.
                ComfortCriteriaData = _comfortCriteriaData
            End Get
            Set(ByVal value As ComfortCriteriaDataObject)
                _comfortCriteriaData = value
            End Set
        End Property

        Public Property ProductSelectionData() As ProductSelectionData
            Get
                ProductSelectionData = _productSelectionData
            End Get
            Set(ByVal value As ProductSelectionData)
                _productSelectionData = value
            End Set
        End Property

        Public Property SerieId() As Integer
            Get
                SerieId = _serieId
            End Get
            Set(ByVal value As Integer)
                _serieId = value
            End Set
        End Property

        Public Property VariantsPerSeries() As Integer
            Get
                VariantsPerSeries = _variantsPerSeries
            End Get
            Set(ByVal value As Integer)
                _variantsPerSeries = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other properties, this one omits the empty parentheses and ByVal. VB treats
        ''' both forms the same.
        ''' </summary>
        Public Property ArrangementsPerVariant As Integer
            Get
                ArrangementsPerVariant = _arrangementsPerVariant
            End Get
            Set(value As Integer)
                _arrangementsPerVariant = value
            End Set
        End Property
    End Class

End Namespace
