' Binds a circular damper's data to a size grid keyed only by diameter. Rows are diameters and the
' column header is empty, so the row alone selects a cell. The base class receives a
' technical-data controller built from the data cast to the circular type. GetTechnicalData asks
' that controller for the current diameter's entry, first adding the diameter as a special size
' when the controller lacks it.
Imports CYSADEX.Productgroup.FireDampersEU.Data

Public MustInherit Class CircularFireDamperBindingData
    Inherits FireDampersEUBindingData

    Public Sub New(data As Data.DampersEUData)
        ' DirectCast throws InvalidCastException when the data passed is not a circular dampers
        ' type.
        MyBase.New(data, New Data.FireDamperTechnicalDataController(DirectCast(data, Data.CircularFireDampersData)))
    End Sub

    Protected Overloads Overrides ReadOnly Property GridRelevantOptions As String()
        Get
            Return {"03.01"}
        End Get
    End Property

    Public Overrides ReadOnly Property CrossHeaderKey As String
        Get
            Return "D"
        End Get
    End Property

    Public Overrides ReadOnly Property ColumnHeaderBinding As String
        Get
            Return "EmptyColumnHeader"
        End Get
    End Property

    Public Overrides ReadOnly Property RowHeaderBinding As String
        Get
            Return "Diameter"
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedColumn As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedRow As String
        Get
            Return SelectedTechnicalData.Diameter.ToString
        End Get
    End Property

    Protected Overrides Sub UpdateOrdercode()
        SetSignature("03", "01", SelectedTechnicalData.Diameter.ToString)
    End Sub

    Protected Overrides Function HasDifferentSize(value As IFireDamperTechnicalData, data As IFireDamperTechnicalData) As Boolean
        Return value.Diameter.Value <> data.Diameter.Value
    End Function

    Protected Overrides Function GetTechnicalData() As IFireDamperTechnicalData
        ' An unknown diameter replaces any earlier special size, and TechnicalDataMatrix is
        ' announced so the grid shows the new row before the lookup.
        If Not _CalculatorController.HasSize(_DataSource.GetDiameter) Then
            _CalculatorController.RemoveSpecialSizes()
            _CalculatorController.AddSpecialSize(_DataSource.GetDiameter)
            RaisePropertyChangedEvent("TechnicalDataMatrix")
        End If
        Return _CalculatorController.GetTechnicalData(_DataSource.GetDiameter)
    End Function

End Class
