' Builds a grid of per-size calculation objects and a matching grid of display objects from a
' technical-data repository, then pushes user inputs to every cell. A derived class calls Init.
' Init fills the repository and the coefficients, then takes the standard widths and heights for
' the chosen variant and creates one data object per width and height. The data matrix is keyed by
' width, then by height. The presentation matrix holds one row per height with one column per
' width, and both grids hold the same data objects. Special sizes can be added and removed later,
' and every change must keep both grids aligned.
Option Strict On
Option Explicit On
Option Infer On

Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' Basisklasse für alle produktspezifischen TechnicalDataController klassen
''' zur Erfassung der Technischen Daten 
''' </summary>
Public MustInherit Class BaseTechnicalDataController(Of D As {Class, IBaseTechnicalData(Of CT)}, P As IBaseTechnicalDataGridPresentation(Of D, CT), CT, CO, TD)
    Implements IBaseTechnicalDataController(Of D, CT)

    ''' <summary>
    ''' SetVolumeflow and SetDuctVelocity record here which input last drove the calculation.
    ''' </summary>
    Public Enum CalculationType As Integer
        BY_VOLUMEFLOW = 0
        BY_DUCTVELOCITY = 1
    End Enum

    Public Delegate Sub SetValue(Of T, V)(ByVal data As T, ByVal value As V)
    Public Delegate Function GetValue(Of T, V)(ByVal data As T) As V
    Protected Delegate Sub SetConstr(Of T, V)(ByVal data As T, ByVal value As V)

    Protected _Coefficients As IDictionary(Of String, CO)
    ''' <summary>
    ''' Nested lookup: variant → width → height range (FuzzyKey) → repository row.
    ''' </summary>
    Protected _TechnicalData As IDictionary(Of String, IDictionary(Of Integer, IDictionary(Of FuzzyKey, TD)))
    Protected _Volumeflow As Double
    Protected _VolumeflowBase As Double
    Protected _DuctVelocity As Double
    Protected _ConstructionType As CT
    Protected _CoefficientVariant As String
    Protected _TechnicalDataVariant As String
    Protected _Construction As IOrderCodeOption

    'Referenzmatrix
    Protected _CalculationType As CalculationType = CalculationType.BY_VOLUMEFLOW
    Protected _StandardHorizontalDimensions As IEnumerable(Of Integer)
    Protected _StandardVerticalDimensions As IEnumerable(Of Integer)
    ''' <summary>
    ''' These start as copies of the standard dimensions and also collect special sizes, so the
    ''' standard sets stay unchanged for RemoveSpecialSizes.
    ''' </summary>
    Protected _EnhancedHorizontalDimensions As List(Of Integer)
    Protected _EnhancedVerticalDimensions As List(Of Integer)
    Protected _TechnicalDataMatrix As SortedDictionary(Of Integer, SortedDictionary(Of Integer, D))
    ''' <summary>
    ''' Rows follow the height order and columns follow the width order of _TechnicalDataMatrix.
    ''' AddSpecialSize and RemoveSpecialSizes rely on this alignment.
    ''' </summary>
    Protected _PresentationMatrix As IList(Of IList)
    'ENDE Referenzmatrix

    Protected Sub Init(ByVal volumeflow As Double, ByVal constructionType As CT, ByVal ocCoefficientVariant As String, ByVal ocTechnicalDataVariant As String)
        _Volumeflow = volumeflow
        _ConstructionType = constructionType
        _CoefficientVariant = ocCoefficientVariant
        _TechnicalDataVariant = ocTechnicalDataVariant

        ' The order matters: InitVariant reads _TechnicalData(_TechnicalDataVariant), so the
        ' repository and the variant must be set first, or the lookup throws KeyNotFoundException.
        InitTechnicalDataRepository()
        InitCoefficients()
        InitVariant()
    End Sub

    Protected MustOverride Sub InitTechnicalDataRepository()

    Protected MustOverride Sub InitCoefficients()

    Public MustOverride Sub SetVariant(ByVal ocCoefficientVariant As String, ByVal ocTechnicalDataVariant As String) Implements IBaseTechnicalDataControllerNG.SetVariant

    Public ReadOnly Property HasSize(ByVal width As Integer, ByVal height As Integer) As Boolean Implements IBaseTechnicalDataControllerNG.HasSize
        Get
            ' Covers standard and special sizes alike, because both live in the same matrix.
            Return _TechnicalDataMatrix.ContainsKey(width) AndAlso _TechnicalDataMatrix(width).ContainsKey(height)
        End Get
    End Property

    'Referenzmatrix
    Public ReadOnly Property PresentationData() As IList(Of IList) Implements IBaseTechnicalDataControllerNG.PresentationData
        Get
            Return _PresentationMatrix
        End Get
    End Property

    Public Sub AddSpecialSize(ByVal width As Integer, ByVal height As Integer) Implements IBaseTechnicalDataControllerNG.AddSpecialSize
        Dim calcData As D = Nothing
        Dim presData As P = Nothing
        Dim horizontalChanged As Boolean = False
        Dim verticalChanged As Boolean = False

        ' A new width gets a full column across every height known so far. It does not yet include
        ' the new height, which the next block adds.
        If Not _EnhancedHorizontalDimensions.Contains(width) Then
            horizontalChanged = True
            _EnhancedHorizontalDimensions.Add(width)

            Dim data As New SortedDictionary(Of Integer, D)
            For Each _height As Integer In _EnhancedVerticalDimensions
                calcData = CreateDataObject(width, _height)
                data.Add(_height, calcData)
            Next

            _TechnicalDataMatrix.Add(width, data)
        End If

        If Not _EnhancedVerticalDimensions.Contains(height) Then
            verticalChanged = True
            _EnhancedVerticalDimensions.Add(height)
            For Each _width As Integer In _EnhancedHorizontalDimensions
                ' The ContainsKey check stops the block from adding a height a second time.
                If Not _TechnicalDataMatrix(_width).ContainsKey(height) Then
                    calcData = CreateDataObject(_width, height)
                    _TechnicalDataMatrix(_width).Add(height, calcData)
                End If
            Next
        End If


        Dim _listOfWidth As List(Of Integer) = _TechnicalDataMatrix.Keys.ToList
        ' Every column holds the same heights, so the first column's sorted keys give the new
        ' row's position. Example: heights 300, 500 plus new 400 gives index 1.
        Dim rowIndexOfHeight As Integer = If(_TechnicalDataMatrix.Count > 0, _TechnicalDataMatrix.ElementAt(0).Value.Keys.ToList, New List(Of Integer)).IndexOf(height)
        Dim columnIndexOfWidth As Integer = _listOfWidth.IndexOf(width)

        ' The new row is built across all widths, including a width added in this same call, so
        ' that row already holds the new column's object.
        If verticalChanged Then
            Dim tmpList As New List(Of P)
            For Each _width As Integer In _listOfWidth
                Dim data As D = _TechnicalDataMatrix(_width)(height)
                presData = CreatePresentationObject(data)
                tmpList.Add(presData)
            Next
            _PresentationMatrix.Insert(rowIndexOfHeight, tmpList)
        End If

        If horizontalChanged Then
            Dim index As Integer = 0
            ' For widths 400 and 600 and heights 300 and 500, adding 500×400 inserts a three-cell
            ' row at index 1. This loop then inserts the column-1 cell into rows 0 and 2 and skips
            ' row 1, where the identity check finds the object already in place. The value index
            ' walks the new column's sorted heights in step with the rows.
            For Each list As IList In _PresentationMatrix
                Dim columnData As D = _TechnicalDataMatrix(width).ElementAt(index).Value
                If columnIndexOfWidth < list.Count Then
                    If CType(list(columnIndexOfWidth), P).TechnicalData Is columnData Then
                        index += 1
                        Continue For
                    End If
                End If
                presData = CreatePresentationObject(columnData)
                list.Insert(columnIndexOfWidth, presData)

                index += 1
            Next
        End If
    End Sub

    Public Sub RemoveSpecialSizes() Implements IBaseTechnicalDataControllerNG.RemoveSpecialSizes
        ' Only sizes outside the standard sets are removed. Despite its name, this variable holds
        ' special widths, and the next one holds special heights.
        Dim toBeRemovedHeights As IEnumerable(Of Integer) = _EnhancedHorizontalDimensions.Except(_StandardHorizontalDimensions).ToList
        Dim toBeRemovedWidths As IEnumerable(Of Integer) = _EnhancedVerticalDimensions.Except(_StandardVerticalDimensions).ToList


        Dim _listOfWidth As List(Of Integer) = _TechnicalDataMatrix.Keys.ToList
        Dim _listOfHeight As List(Of Integer) = If(_TechnicalDataMatrix.Count > 0, _TechnicalDataMatrix.ElementAt(0).Value.Keys.ToList, New List(Of Integer))
        Dim rowIndexes As List(Of Integer) = New List(Of Integer)
        Dim columnIndexes As List(Of Integer) = New List(Of Integer)

        'Auffinden der zu entfernenden Spalten und Zeilen vor dem entfernen der Daten
        For Each _width As Integer In toBeRemovedHeights
            rowIndexes.Add(_listOfWidth.IndexOf(_width))
        Next

        For Each _height As Integer In toBeRemovedWidths
            columnIndexes.Add(_listOfHeight.IndexOf(_height))
        Next

        'Entfernen der Daten
        For Each _width As Integer In toBeRemovedHeights
            _TechnicalDataMatrix.Remove(_width)
            _EnhancedHorizontalDimensions.Remove(_width)
        Next

        ' Special heights need removing only from the standard columns, because the special width
        ' columns were dropped just above.
        For Each _width As Integer In _StandardHorizontalDimensions
            For Each _height As Integer In toBeRemovedWidths
                _TechnicalDataMatrix(_width).Remove(_height)
                _EnhancedVerticalDimensions.Remove(_height)
            Next
        Next

        ' Removing in descending order keeps the lower positions valid. Example: positions 1 and 3
        ' are removed as 3, then 1.
        For Each index As Integer In columnIndexes.OrderByDescending(Function(i) i)
            _PresentationMatrix.RemoveAt(index)
        Next

        For Each list As IList In _PresentationMatrix
            For Each index As Integer In rowIndexes.OrderByDescending(Function(i) i)
                list.RemoveAt(index)
            Next
        Next
    End Sub

    Public Function GetTechnicalData(ByVal width As Integer, ByVal height As Integer) As D Implements IBaseTechnicalDataController(Of D, CT).GetTechnicalData
        ' An unknown size throws IndexOutOfRangeException rather than returning Nothing.
        If Not HasSize(width, height) Then Throw New IndexOutOfRangeException
        Return _TechnicalDataMatrix(width)(height)
    End Function

    Public Sub SetDuctVelocity(ByVal ductVelocity As Double, ByVal volumeflowBase As Double) Implements IBaseTechnicalDataControllerNG.SetDuctVelocity
        _CalculationType = CalculationType.BY_DUCTVELOCITY

        _DuctVelocity = ductVelocity
        _VolumeflowBase = volumeflowBase
        ' The lambda uses the captured ductVelocity and volumeflowBase, so the value passed
        ' through SetDataValue is not used.
        SetDataValue(Of Double)(0, Sub(data, value) data.SetDuctVelocity(ductVelocity, volumeflowBase))
    End Sub

    Public Sub SetVolumeflow(ByVal volumeflow As Double) Implements IBaseTechnicalDataControllerNG.SetVolumeflow
        _CalculationType = CalculationType.BY_VOLUMEFLOW
        _Volumeflow = volumeflow
        ' The input goes to every data object, special sizes included, because SetDataValue walks
        ' the enhanced dimensions.
        SetDataValue(Of Double)(volumeflow, Sub(data, value) data.SetVolumeflow(value))
    End Sub

    Public Sub SetConstructionType(ByVal constructionType As CT) Implements IBaseTechnicalDataController(Of D, CT).SetConstructionType
        Me._ConstructionType = constructionType
        SetDataValue(Of CT)(constructionType, Sub(data, value) data.SetConstructionType(value))
    End Sub

    Public Sub SetConstruction(ByVal constr As IOrderCodeOption) Implements IBaseTechnicalDataController(Of D, CT).SetConstruction
        Me._Construction = constr
        SetDataValue(Of IOrderCodeOption)(constr, Sub(data, value) data.SetConstruction(value))
    End Sub

#Region "PresentationData Setter-Methods"

    Public Sub SetDuctVelocityMin(ByVal value As Double) Implements IBaseTechnicalDataControllerNG.SetDuctVelocityMin
        ' These display limits go to every presentation cell. They are not stored on the
        ' controller, so cells created by a later AddSpecialSize do not receive them.
        SetPresentationValue(Of Double)(value, Sub(presentation, v) presentation.DuctVelocityMin = v)
    End Sub

    Public Sub SetDuctVelocityMax(ByVal value As Double) Implements IBaseTechnicalDataControllerNG.SetDuctVelocityMax
        SetPresentationValue(Of Double)(value, Sub(presentation, v) presentation.DuctVelocityMax = v)
    End Sub

    Public Sub SetPressureDropMin(ByVal value As Double) Implements IBaseTechnicalDataControllerNG.SetPressureDropMin
        SetPresentationValue(Of Double)(value, Sub(presentation, v) presentation.PressureDropMin = v)
    End Sub

    Public Sub SetPressureDropMax(ByVal value As Double) Implements IBaseTechnicalDataControllerNG.SetPressureDropMax
        SetPresentationValue(Of Double)(value, Sub(presentation, v) presentation.PressureDropMax = v)
    End Sub

    Public Sub SetSoundPowerLevelMin(ByVal value As Double) Implements IBaseTechnicalDataControllerNG.SetSoundPowerLevelMin
        SetPresentationValue(Of Double)(value, Sub(presentation, v) presentation.SoundPowerLevelMin = v)
    End Sub

    Public Sub SetSoundPowerLevelMax(ByVal value As Double) Implements IBaseTechnicalDataControllerNG.SetSoundPowerLevelMax
        SetPresentationValue(Of Double)(value, Sub(presentation, v) presentation.SoundPowerLevelMax = v)
    End Sub

#End Region

#Region "Initialisierung und Datenbeschaffung"

    Private Sub InitVariant()
        _StandardHorizontalDimensions = GetStandardHorizontalDimensions()
        _StandardVerticalDimensions = GetStandardVerticalDimensions()
        ' _StandardHorizontalDimensions is the live key collection of the repository. Copying it
        ' here keeps special sizes out of the standard set.
        _EnhancedHorizontalDimensions = New List(Of Integer)(_StandardHorizontalDimensions)
        _EnhancedVerticalDimensions = New List(Of Integer)(_StandardVerticalDimensions)
        InitCalculatorMatrix()
        InitPresentationMatrix()
    End Sub

    ''' <summary>
    ''' Groups repository rows by variant, then width, then height range, and creates a missing
    ''' level as a SortedDictionary. A second row with the same variant and width and an equal
    ''' FuzzyKey throws at dictB.Add.
    ''' </summary>
    Protected Sub InitVBHRepository(Of T)(ByVal dict As IDictionary(Of String, IDictionary(Of Integer, IDictionary(Of FuzzyKey, T))), _
                                        ByVal dataList As IEnumerable(Of T), ByVal ocVariant As GetValue(Of T, String), _
                                        ByVal width As GetValue(Of T, Integer), ByVal heightMin As GetValue(Of T, Integer), _
                                        ByVal heightMax As GetValue(Of T, Integer))

        For Each obj As T In dataList
            Dim dictH As IDictionary(Of Integer, IDictionary(Of FuzzyKey, T)) = Nothing
            ' The variant accessor runs twice per row, once here and once when adding, so it
            ' should return the same value each time.
            dict.TryGetValue(ocVariant(obj), dictH)
            If dictH Is Nothing Then
                dictH = New SortedDictionary(Of Integer, IDictionary(Of FuzzyKey, T))
                dict.Add(ocVariant(obj), dictH)
            End If

            Dim dictB As IDictionary(Of FuzzyKey, T) = Nothing
            dictH.TryGetValue(width(obj), dictB)
            If dictB Is Nothing Then
                dictB = New SortedDictionary(Of FuzzyKey, T)
                dictH.Add(width(obj), dictB)
            End If

            dictB.Add(New FuzzyKey(heightMin(obj), heightMax(obj)), obj)
        Next
    End Sub

    Private Function GetStandardHorizontalDimensions() As IEnumerable(Of Integer)
        ' The standard widths are exactly the width keys stored for the technical-data variant.
        Return _TechnicalData(_TechnicalDataVariant).Keys
    End Function

    Private Function GetStandardVerticalDimensions() As IEnumerable(Of Integer)
        ' Heights come from the first width's ranges only, so every width is assumed to share
        ' them. An empty variant makes First throw InvalidOperationException.
        Dim heightKeys As ICollection(Of FuzzyKey) = _TechnicalData(_TechnicalDataVariant)(_TechnicalData(_TechnicalDataVariant).Keys.First).Keys

        ' Each height range is represented by its lower bound, which becomes the matrix height
        ' key.
        Return heightKeys.Select(Function(k) k.Min)
    End Function

#Region "Referenzmatrix"

    Private Sub InitCalculatorMatrix()
        _TechnicalDataMatrix = New SortedDictionary(Of Integer, SortedDictionary(Of Integer, D))

        For Each width As Integer In _StandardHorizontalDimensions
            Dim heightDict As New SortedDictionary(Of Integer, D)
            For Each height As Integer In _StandardVerticalDimensions
                ' CreateDataObject may return Nothing. SetDataValue skips such cells, but the
                ' presentation matrix still passes them on to CreatePresentationObject.
                heightDict.Add(height, CreateDataObject(width, height))
            Next
            _TechnicalDataMatrix.Add(width, heightDict)
        Next
    End Sub

    Private Sub InitPresentationMatrix()
        _PresentationMatrix = New List(Of IList)

        ' The outer loop runs over heights, so each list is one display row, and its cells follow
        ' the width order.
        For Each height As Integer In _StandardVerticalDimensions
            Dim presList As New List(Of P)
            For Each width As Integer In _StandardHorizontalDimensions
                presList.Add(CreatePresentationObject(_TechnicalDataMatrix(width)(height)))
            Next
            _PresentationMatrix.Add(presList)
        Next
    End Sub

    Protected MustOverride Function CreateDataObject(ByVal width As Integer, ByVal height As Integer) As D

    Protected MustOverride Function CreatePresentationObject(ByVal data As D) As P

#End Region

    ''' <summary>
    ''' Every width and height in the enhanced lists must have a cell in the matrix. AddSpecialSize
    ''' and RemoveSpecialSizes keep the lists and the matrix in step.
    ''' </summary>
    Protected Sub SetDataValue(Of V)(ByVal value As V, ByVal setter As SetValue(Of D, V))
        For Each width As Integer In _EnhancedHorizontalDimensions
            For Each height As Integer In _EnhancedVerticalDimensions
                Dim data As D = _TechnicalDataMatrix(width)(height)
                If data Is Nothing Then Continue For
                setter(data, value)
            Next
        Next
    End Sub

    Protected Sub SetPresentationValue(Of V)(ByVal value As V, ByVal setter As SetValue(Of P, V))
        For Each list As IList In _PresentationMatrix
            ' The cast requires each row to be a List(Of P). Every row created in this class is.
            For Each data As P In CType(list, List(Of P))
                setter(data, value)
            Next
        Next
    End Sub

#End Region

End Class
