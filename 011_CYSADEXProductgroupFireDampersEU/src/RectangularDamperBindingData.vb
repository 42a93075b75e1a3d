' Binds a rectangular damper's data to a size grid with widths as columns and heights as rows, so
' a selected technical data entry maps to one cell. The base class gets a technical-data
' controller built from the data cast to the rectangular type. GetTechnicalData fetches the entry
' for the current width and height, adding that pair as a special size when the controller lacks
' it. UpdateOrdercode writes the selected width and height back to the order options.
Imports CYSADEX.Productgroup.FireDampersEU.Data

Public MustInherit Class RectangularDamperBindingData
    Inherits FireDampersEUBindingData

    Public Sub New(data As Data.DampersEUData)
        ' DirectCast throws InvalidCastException when the data is not a rectangular dampers type.
        MyBase.New(data, New Data.FireDamperTechnicalDataController(DirectCast(data, Data.RectangularDampersData)))
    End Sub

    Protected Overloads Overrides ReadOnly Property GridRelevantOptions As String()
        Get
            Return {"03.01", "03.02", "05.01"}
        End Get
    End Property

    Public Overrides ReadOnly Property CrossHeaderKey As String
        Get
            Return "H\W"
        End Get
    End Property

    Public Overrides ReadOnly Property ColumnHeaderBinding As String
        Get
            Return "Width"
        End Get
    End Property

    Public Overrides ReadOnly Property RowHeaderBinding As String
        Get
            Return "Height"
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedColumn As String
        Get
            Return SelectedTechnicalData.Width.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedRow As String
        Get
            Return SelectedTechnicalData.Height.ToString
        End Get
    End Property

    Protected Overrides Sub UpdateOrdercode()
        SetSignature("03", "01", SelectedTechnicalData.Width.ToString)
        SetSignature("03", "02", SelectedTechnicalData.Height.ToString)
    End Sub

    ''' <summary>
    ''' Either dimension alone counts: 600 by 400 against 600 by 500 differs only in height and
    ''' returns True.
    ''' </summary>
    Protected Overrides Function HasDifferentSize(value As IFireDamperTechnicalData, data As IFireDamperTechnicalData) As Boolean
        Return (value.Height.Value <> data.Height.Value) OrElse
               (value.Width.Value <> data.Width.Value)
    End Function

    Protected Overrides Function GetTechnicalData() As IFireDamperTechnicalData
        If Not _CalculatorController.HasSize(_DataSource.GetWidth, _DataSource.GetHeight) Then
            _CalculatorController.RemoveSpecialSizes()
            _CalculatorController.AddSpecialSize(_DataSource.GetWidth, _DataSource.GetHeight)
            RaisePropertyChangedEvent("TechnicalDataMatrix")
        End If
        Return _CalculatorController.GetTechnicalData(_DataSource.GetWidth, _DataSource.GetHeight)
    End Function

End Class
