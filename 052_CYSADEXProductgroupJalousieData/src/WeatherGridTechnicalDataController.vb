' Builds weather grid data and presentation objects for each cell and keeps them tied to the
' selected coefficient and technical data variants. Coefficient rows are loaded into a lookup by
' variant, and technical data rows into a variant → width → height lookup, both fetched through
' the service locator. To build or re-target a cell, it fits the cell size to a catalog width and
' height, taking the sizes from the table itself for variants whose coefficient key starts with
' "WGK" and from the standard dimension lists otherwise. Cells with no matching row become empty
' placeholders, which also get the empty presentation.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class WeatherGridTechnicalDataController
    Inherits BaseTechnicalDataController(Of IWeatherGridTechnicalData, IWeatherGridTechnicalDataGridPresentation, ConstructionType, WG_BerechnungLegacy, WG_TechnischeDatenLegacy)
    Implements IWeatherGridTechnicalDataController

    Sub New(volumeflow As Double, ocCoefficientVariant As String, ocTechnicalDataVariant As String)
        Init(volumeflow, Nothing, ocCoefficientVariant, ocTechnicalDataVariant)
    End Sub

    Public Overrides Sub SetVariant(ocCoefficientVariant As String, ocTechnicalDataVariant As String)
        _CoefficientVariant = ocCoefficientVariant
        _TechnicalDataVariant = ocTechnicalDataVariant
        ' The variant keys are stored first because SetVariantLambda reads them; the value handed
        ' to SetDataValue is Nothing since the lambda ignores its string argument.
        SetDataValue(Of String)(Nothing,
                                New SetValue(Of IWeatherGridTechnicalData, String)(Sub(d, v) SetVariantLambda(d, v)))
    End Sub

    Private Sub SetVariantLambda(d As IWeatherGridTechnicalData, v As String)
        ' Empty placeholders fail the cast and are left unchanged.
        Dim wgDataObject = TryCast(d, WeatherGridTechnicalData)
        If wgDataObject IsNot Nothing Then
            Dim techData As IDictionary(Of Integer, IDictionary(Of FuzzyKey, WG_TechnischeDatenLegacy)) = _TechnicalData(_TechnicalDataVariant)
            Dim newWidth As Integer
            Dim newHeight As Integer
            Dim isWgK As Boolean = _CoefficientVariant.StartsWith("WGK")
            If (isWgK) Then
                Dim allWidths As List(Of Integer) = techData.Keys.ToList()
                ' With isWgK true, the second list is never read, so only the table's own widths
                ' matter; heights then come from the Min of the FuzzyKeys under the chosen width.
                newWidth = WeatherGridTechnicalData.CalculateBestFitWidth(d.Width, d.Height, allWidths, _StandardVerticalDimensions, isWgK)
                ' A best-fit width absent from the table makes the indexer throw
                ' KeyNotFoundException; CreateDataObject checks this case with ContainsKey
                ' instead.
                Dim keys As ICollection(Of FuzzyKey) = techData.Item(newWidth).Keys
                Dim allHeights As List(Of Integer) = keys.Select(Function(key) CInt(key.Min)).ToList()
                newHeight = WeatherGridTechnicalData.CalculateBestFitHeight(d.Width, d.Height, allWidths, allHeights, isWgK)
            Else
                newWidth = WeatherGridTechnicalData.CalculateBestFitWidth(d.Width, d.Height, _StandardHorizontalDimensions, _StandardVerticalDimensions, isWgK)
                newHeight = WeatherGridTechnicalData.CalculateBestFitHeight(d.Width, d.Height, _StandardHorizontalDimensions, _StandardVerticalDimensions, isWgK)
            End If

            ' Only the catalog rows change; the cell's size, splitting and velocities stay, and
            ' SetVariant recomputes pressure drop and sound.
            wgDataObject.SetVariant(_Coefficients(_CoefficientVariant),
                                    _TechnicalData(_TechnicalDataVariant)(newWidth)(New FuzzyKey(newHeight)))
        End If
    End Sub

    Protected Overrides Function CreateDataObject(width As Integer, height As Integer) As IWeatherGridTechnicalData
        Dim techData As IDictionary(Of Integer, IDictionary(Of FuzzyKey, WG_TechnischeDatenLegacy)) = _TechnicalData(_TechnicalDataVariant)
        Dim newWidth As Integer
        Dim newHeight As Integer
        Dim isWgK As Boolean = _CoefficientVariant.StartsWith("WGK")
        If (isWgK) Then
            Dim allWidths As List(Of Integer) = techData.Keys.ToList()
            newWidth = WeatherGridTechnicalData.CalculateBestFitWidth(width, height, allWidths, _StandardVerticalDimensions, isWgK)
            ' If the fitted width is missing, newHeight stays 0 and the key check below routes to
            ' the empty object.
            If techData.ContainsKey(newWidth) Then
                Dim keys As ICollection(Of FuzzyKey) = techData.Item(newWidth).Keys
                Dim allHeights As List(Of Integer) = keys.Select(Function(key) CInt(key.Min)).ToList()
                newHeight = WeatherGridTechnicalData.CalculateBestFitHeight(width, height, allWidths, allHeights, isWgK)
            End If
        Else
            newWidth = WeatherGridTechnicalData.CalculateBestFitWidth(width, height, _StandardHorizontalDimensions, _StandardVerticalDimensions, isWgK)
            newHeight = WeatherGridTechnicalData.CalculateBestFitHeight(width, height, _StandardHorizontalDimensions, _StandardVerticalDimensions, isWgK)
        End If


        ' A missing width or height row yields WeatherGridTechnicalDataEmpty instead of throwing.
        If techData.ContainsKey(newWidth) AndAlso techData(newWidth).ContainsKey(New FuzzyKey(newHeight)) Then
            Dim technicalData As IWeatherGridTechnicalData
            If Not Me._CalculationType = CalculationType.BY_DUCTVELOCITY Then
                ' Height is passed before width, with the largest standard vertical and horizontal
                ' sizes as split limits, for WGK variants too.
                technicalData = New WeatherGridTechnicalData(height, width, _StandardVerticalDimensions.Max(), _StandardHorizontalDimensions.Max(), _Volumeflow, _Coefficients(_CoefficientVariant), _TechnicalData(_TechnicalDataVariant)(newWidth)(New FuzzyKey(newHeight)))
            Else
                technicalData = New WeatherGridTechnicalData(height, width, _StandardVerticalDimensions.Max(), _StandardHorizontalDimensions.Max(), _Volumeflow, _Coefficients(_CoefficientVariant), _TechnicalData(_TechnicalDataVariant)(newWidth)(New FuzzyKey(newHeight)))
                ' In duct velocity mode, the object is built from volumeflow and then overwritten
                ' with the controller's velocity, which rederives this cell's volumeflow from its
                ' own face area.
                technicalData.SetDuctVelocity(Me._DuctVelocity, _VolumeflowBase)
            End If
            Return technicalData
        End If
        Return New WeatherGridTechnicalDataEmpty(height, width)
    End Function

    Protected Overrides Function CreatePresentationObject(data As IWeatherGridTechnicalData) As IWeatherGridTechnicalDataGridPresentation
        ' Dispatch is by concrete type, so anything but WeatherGridTechnicalData, including the
        ' empty placeholder, gets the empty presentation.
        If TypeOf (data) Is WeatherGridTechnicalData Then
            Return New WeatherGridTechnicalDataGridPresentation(data)
        End If
        Return New WeatherGridTechnicalDataEmptyGridPresentation(data)
    End Function

    Protected Overrides Sub InitTechnicalDataRepository()
        Dim weatherGridTechnicalDataRepository As IWG_TechnischeDatenRepository = ServiceLocator.Current.GetInstance(Of IWG_TechnischeDatenRepository)()
        _TechnicalData = New SortedDictionary(Of String, IDictionary(Of Integer, IDictionary(Of FuzzyKey, WG_TechnischeDatenLegacy)))
        ' Keys are Variante, then Breite, then Hoehe, which is passed for both height selectors;
        ' the resulting lookup is what CreateDataObject and SetVariantLambda index.
        InitVBHRepository(_TechnicalData, weatherGridTechnicalDataRepository.GetAll(), Function(d) d.Variante, Function(d) d.Breite, Function(d) d.Hoehe, Function(d) d.Hoehe)
    End Sub

    Protected Overrides Sub InitCoefficients()
        Dim weatherGridCoefficientRepository As IWG_BerechnungRepository = ServiceLocator.Current.GetInstance(Of IWG_BerechnungRepository)()
        _Coefficients = New SortedDictionary(Of String, WG_BerechnungLegacy)
        ' Add throws ArgumentException if two rows share a Variante.
        For Each d As WG_BerechnungLegacy In weatherGridCoefficientRepository.GetAll()
            _Coefficients.Add(d.Variante, d)
        Next
    End Sub
End Class
