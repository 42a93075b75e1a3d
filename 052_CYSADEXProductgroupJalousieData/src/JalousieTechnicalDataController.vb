' Builds and updates jalousie technical-data objects from three lookup tables: coefficient rows
' for the current coefficient variant, technical-data rows, and minimum-torque rows. The last two
' are indexed by variant, width and height range. For a requested width and height it picks
' best-fit standard dimensions and hands the matching rows to the data object, and a separate
' best-fit height selects the row whose weight is used. Angle and variant changes reach the data
' objects through the base SetDataValue.
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CommonServiceLocator
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core

Public Class JalousieTechnicalDataController
    Inherits BaseTechnicalDataController(Of IJalousieTechnicalData, IJalousieTechnicalDataGridPresentation, JZConstructionType, JZ_BerechnungLegacy, JZ_TechnischeDatenLegacy)
    Implements IJalousieTechnicalDataController

    ''' <summary>
    ''' Minimum-torque rows by variant, then width, then height range; it is filled once in the
    ''' constructor and is not rebuilt when the variant changes.
    ''' </summary>
    Private _MinTorques As IDictionary(Of String, IDictionary(Of Integer, IDictionary(Of FuzzyKey, JZ_DrehmomentLegacy)))
    ''' <summary>
    ''' Current blade angle, passed to every data object that CreateDataObject builds.
    ''' </summary>
    Private _Angle As Double

    Public Sub New(volumeflow As Double, angle As Double, constructionType As JZConstructionType, ocVariant As String)
        ' _Angle and the torque table are read when data objects are built, so they are set before
        ' Init. The one variant string serves as both the coefficient and the technical-data
        ' variant.
        _Angle = angle
        InitTorqueRepository()
        Init(volumeflow, constructionType, ocVariant, ocVariant)
    End Sub

    Public Sub SetAngle(angle As Double) Implements IJalousieTechnicalDataController.SetAngle
        _Angle = angle
        SetDataValue(angle, Sub(d, v) d.SetAngle(v))
    End Sub

    Public Overloads Sub SetVariant(ocVariant As String)
        SetVariant(ocVariant, ocVariant)
    End Sub

    Public Overrides Sub SetVariant(ocCoefficientVariant As String, ocTechnicalDataVariant As String)
        ' The coefficient variant must be stored before InitCoefficients, which filters rows by
        ' it. The technical-data variant must be stored before SetDataValue, whose lambda reads
        ' it.
        _CoefficientVariant = ocCoefficientVariant
        InitCoefficients()
        _TechnicalDataVariant = ocTechnicalDataVariant

        ' Nothing is passed because SetVariantLambda ignores its value argument and reads the
        ' variant fields instead.
        SetDataValue(Of String)(Nothing, Sub(d, v) SetVariantLambda(d, v))
    End Sub

    Private Sub SetVariantLambda(d As IJalousieTechnicalData, v As String)
        ' The last argument is True unless the variant name contains "AL"; width and height are
        ' snapped to standard dimensions before the table lookups.
        Dim width As Integer = JalousieTechnicalData.CalculateBestFitWidth(d.Width, d.Height, _StandardHorizontalDimensions,
                                                                           _StandardVerticalDimensions, If(_TechnicalDataVariant.Contains("AL"), False, True))
        Dim height As Integer = JalousieTechnicalData.CalculateBestFitHeight(d.Width, d.Height, _StandardHorizontalDimensions,
                                                                             _StandardVerticalDimensions, If(_TechnicalDataVariant.Contains("AL"), False, True))

        ' Coefficients, technical data and torque are replaced only for objects with positive
        ' width and height, but the weight below is updated in every case.
        If d.Width > 0 AndAlso d.Height > 0 Then
            d.SetVariant(_Coefficients(_CoefficientVariant), _TechnicalData(_TechnicalDataVariant)(width)(New FuzzyKey(height)),
                         _MinTorques(_TechnicalDataVariant)(width)(New FuzzyKey(height)))
            ' SetVariant keeps the volume flow; in BY_DUCTVELOCITY mode the given velocity is kept.
            If _CalculationType = CalculationType.BY_DUCTVELOCITY Then
                d.SetDuctVelocity(_DuctVelocity, _VolumeflowBase)
            End If
        End If

        Dim heightForWeight As Integer = JalousieTechnicalData.CalculateBestFitHeightForWeight(d.Width, d.Height, _StandardHorizontalDimensions,
                                                                                                _StandardVerticalDimensions, If(_TechnicalDataVariant.Contains("AL"), False, True))
        ' Weight uses its own best-fit height, which can select a different height range than the
        ' technical-data row.
        d.Weight = _TechnicalData(_TechnicalDataVariant)(width)(New FuzzyKey(heightForWeight)).Gewicht
    End Sub

    Protected Overrides Function CreateDataObject(width As Integer, height As Integer) As IJalousieTechnicalData
        Dim bestFitWidth As Integer = JalousieTechnicalData.CalculateBestFitWidth(width, height, _StandardHorizontalDimensions,
                                                                                  _StandardVerticalDimensions, If(_TechnicalDataVariant.Contains("AL"), False, True))
        Dim bestFitHeight As Integer = JalousieTechnicalData.CalculateBestFitHeight(width, height, _StandardHorizontalDimensions,
                                                                                    _StandardVerticalDimensions, If(_TechnicalDataVariant.Contains("AL"), False, True))

        ' The constructor also receives the Max of the largest height range for this width and the
        ' largest width key of the variant. Each dictionary lookup here throws
        ' KeyNotFoundException if the variant or best-fit size has no row.
        Dim d = New JalousieTechnicalData(height, width, _TechnicalData(_TechnicalDataVariant)(bestFitWidth).Keys.Max().Max,
                                          _TechnicalData(_TechnicalDataVariant).Keys.Max(), _Volumeflow, _Angle, _ConstructionType, _Coefficients(_CoefficientVariant),
                                          _TechnicalData(_TechnicalDataVariant)(bestFitWidth)(New FuzzyKey(bestFitHeight)),
                                          _MinTorques(_TechnicalDataVariant)(bestFitWidth)(New FuzzyKey(bestFitHeight)))

        Dim heightForWeight As Integer = JalousieTechnicalData.CalculateBestFitHeightForWeight(width, height, _StandardHorizontalDimensions,
                                                                                                _StandardVerticalDimensions, If(_TechnicalDataVariant.Contains("AL"), False, True))
        d.Weight = _TechnicalData(_TechnicalDataVariant)(bestFitWidth)(New FuzzyKey(heightForWeight)).Gewicht

        If _CalculationType = CalculationType.BY_DUCTVELOCITY Then
            d.SetDuctVelocity(_DuctVelocity, _VolumeflowBase)
        End If

        Return d
    End Function

    Protected Overrides Function CreatePresentationObject(data As IJalousieTechnicalData) As IJalousieTechnicalDataGridPresentation
        Return New JalousieTechnicalDataGridPresentation(data)
    End Function

    Protected Overrides Sub InitTechnicalDataRepository()
        Dim repository = ServiceLocator.Current.GetInstance(Of IJZ_TechnischeDatenRepository)

        _TechnicalData = New SortedDictionary(Of String, IDictionary(Of Integer, IDictionary(Of FuzzyKey, JZ_TechnischeDatenLegacy)))

        ' Rows are grouped by Variante, B and the Hmin–Hmax range, giving the lookup
        ' _TechnicalData(variant)(width)(FuzzyKey(height)).
        InitVBHRepository(_TechnicalData, repository.GetAll(), Function(d) d.Variante, Function(d) d.B, Function(d) d.Hmin, Function(d) d.Hmax)
    End Sub

    Protected Overrides Sub InitCoefficients()
        ' The table is rebuilt on each call and holds only rows whose Variante equals
        ' _CoefficientVariant. A second row with the same Variante makes Add throw, and no match
        ' makes later _Coefficients(_CoefficientVariant) lookups throw.
        _Coefficients = New SortedDictionary(Of String, JZ_BerechnungLegacy)

        Dim condition = New EqualCondition(JZ_BerechnungLegacy.Column.Variante, _CoefficientVariant)

        For Each book As JZ_BerechnungLegacy In ServiceLocator.Current.GetInstance(Of IJZ_BerechnungRepository)().Where(condition)
            _Coefficients.Add(book.Variante, book)
        Next
    End Sub

    Private Sub InitTorqueRepository()
        Dim repository = ServiceLocator.Current.GetInstance(Of IJZ_DrehmomentRepository)

        _MinTorques = New SortedDictionary(Of String, IDictionary(Of Integer, IDictionary(Of FuzzyKey, JZ_DrehmomentLegacy)))

        InitVBHRepository(_MinTorques, repository.GetAll(), Function(d) d.Variante, Function(d) d.B, Function(d) d.Hmin, Function(d) d.Hmax)
    End Sub
End Class
