''' <summary>
''' Keeps a grid of technical-data calculators for each product size and a matching grid of
''' presentation objects for display. Calculators sit in a sorted dictionary keyed by horizontal
''' dimension, then vertical dimension. The presentation grid has one row per vertical dimension and
''' one column per horizontal dimension. The constructor builds both grids from the standard
''' dimensions, and AddSpecialSize and RemoveSpecialSizes grow and shrink them in step, so the grids
''' must stay aligned by sorted position. Circular dampers use one horizontal key of 1 with the
''' diameter as vertical dimension, and the Set methods push operating values into every calculator
''' in the grid.
''' </summary>
Public Class FireDamperTechnicalDataController
    Implements IFireDamperTechnicalDataController

#Region "Internals"
    ''' <summary>
    ''' Standard sizes from the product data. They build the default grid, set the allowed range for
    ''' special sizes, and decide which sizes count as standard for Empty placeholders and for
    ''' removal.
    ''' </summary>
    Private _StandardHorizontalDimensions As IEnumerable(Of Integer)
    Private _StandardVerticalDimensions As IEnumerable(Of Integer)
    ''' <summary>
    ''' Standard dimensions plus any added special sizes, kept in insertion order rather than
    ''' sorted. The Set methods walk these lists, so every value here needs a matching key in
    ''' _TechnicalDataMatrix.
    ''' </summary>
    Private _EnhancedHorizontalDimensions As List(Of Integer)
    Private _EnhancedVerticalDimensions As List(Of Integer)
    ''' <summary>
    ''' Outer key is the horizontal dimension and inner key the vertical dimension. Every column
    ''' holds the same set of vertical keys, which lets RemoveSpecialSizes and
    ''' AddSpecialSizeInternal read vertical positions from the first column only.
    ''' </summary>
    Private _TechnicalDataMatrix As SortedDictionary(Of Integer, SortedDictionary(Of Integer, IFireDamperTechnicalData))
    ''' <summary>
    ''' Transposed relative to _TechnicalDataMatrix: rows follow vertical dimensions and cells
    ''' within a row follow horizontal dimensions. Each cell wraps the calculator of the same size.
    ''' </summary>
    Private _PresentationMatrix As IList(Of IList)
    Private _Data As DampersEUData
#End Region

#Region "Constructor"
    Private Sub New()
        ' Prevent instantiating without product data.
    End Sub

    ''' <summary>
    ''' Reached only through the public constructors. Order matters: InitPresentationMatrix reads
    ''' the calculator matrix, so InitCalculatorMatrix must run first. The enhanced lists are new
    ''' List copies, so adding special sizes never changes the standard sequences.
    ''' </summary>
    Private Sub New(ByVal data As DampersEUData, ByVal standardHorizontalDimensions As IEnumerable(Of Integer), ByVal standardVerticalDimensions As IEnumerable(Of Integer))
        _Data = data
        _StandardHorizontalDimensions = standardHorizontalDimensions
        _StandardVerticalDimensions = standardVerticalDimensions
        _EnhancedHorizontalDimensions = New List(Of Integer)(standardHorizontalDimensions)
        _EnhancedVerticalDimensions = New List(Of Integer)(standardVerticalDimensions)
        Me.InitCalculatorMatrix()
        Me.InitPresentationMatrix()
    End Sub

    Public Sub New(ByVal data As RectangularDampersData)
        Me.New(data, data.GetWidths(), data.GetHeights())
    End Sub

    Public Sub New(ByVal data As CircularFireDampersData)
        ' A circular damper has no width, so a single horizontal dimension of 1 gives one column,
        ' and every diameter lookup goes through key 1.
        Me.New(data, New Integer() {1}, data.GetDiameters())
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the live grid, not a copy; AddSpecialSize and RemoveSpecialSizes insert and remove
    ''' rows and cells in this same object.
    ''' </summary>
    Public ReadOnly Property PresentationData As IList(Of IList) Implements IFireDamperTechnicalDataController.PresentationData
        Get
            Return _PresentationMatrix
        End Get
    End Property

    ''' <summary>
    ''' Checks whether technical data item exist.
    ''' </summary>
    ''' <param name="width">Equals horizontal dimension.</param>
    ''' <param name="heigth">Equals vertical dimension.</param>
    ''' <returns>True when TechnicalData exists for given width and height.</returns>
    Public ReadOnly Property HasSize(ByVal width As Integer, ByVal heigth As Integer) As Boolean Implements IFireDamperTechnicalDataController.HasSize
        Get
            ' Both levels are checked because indexing a missing key of a SortedDictionary throws
            ' KeyNotFoundException.
            Return _TechnicalDataMatrix.ContainsKey(width) AndAlso _TechnicalDataMatrix(width).ContainsKey(heigth)
        End Get
    End Property

    ''' <summary>
    ''' Checks whether technical data item exist.
    ''' </summary>
    ''' <param name="diameter">Equals horizontal and vertcal dimension.</param>
    ''' <returns>True when TechnicalData exists for given diameter.</returns>
    Public ReadOnly Property HasSize(ByVal diameter As Integer) As Boolean Implements IFireDamperTechnicalDataController.HasSize
        Get
            Return _TechnicalDataMatrix.ContainsKey(1) AndAlso _TechnicalDataMatrix(1).ContainsKey(diameter)
        End Get
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Each dimension must lie between the smallest and largest standard value, so special sizes
    ''' can only fall inside the standard span. An out-of-range value throws before either grid
    ''' changes.
    ''' </summary>
    Public Sub AddSpecialSize(ByVal width As Integer, ByVal height As Integer) Implements IFireDamperTechnicalDataController.AddSpecialSize
        CheckRange(_StandardHorizontalDimensions, width, NameOf(width))
        CheckRange(_StandardVerticalDimensions, height, NameOf(height))
        AddSpecialSizeInternal(width, height)
    End Sub

    Public Sub AddSpecialSize(ByVal diameter As Integer) Implements IFireDamperTechnicalDataController.AddSpecialSize
        CheckRange(_StandardVerticalDimensions, diameter, NameOf(diameter))
        AddSpecialSizeInternal(1, diameter)
    End Sub

    ''' <summary>
    ''' Restores both grids to the standard sizes by dropping every dimension absent from the
    ''' standard lists, together with its presentation row or cell.
    ''' </summary>
    Public Sub RemoveSpecialSizes() Implements IFireDamperTechnicalDataController.RemoveSpecialSizes
        ' Materialised with ToList so that the later removals from the enhanced lists don't
        ' disturb the sequence being enumerated.
        Dim addedHorizontalDimensions As IEnumerable(Of Integer) = _EnhancedHorizontalDimensions.Except(_StandardHorizontalDimensions).ToList()
        Dim addedVerticalDimensions As IEnumerable(Of Integer) = _EnhancedVerticalDimensions.Except(_StandardVerticalDimensions).ToList()
        ' Positions are read from the sorted keys before anything is removed, because they are the
        ' current indexes of presentation cells (horizontal) and rows (vertical).
        Dim enhancedHorizontalDimensions As List(Of Integer) = _TechnicalDataMatrix.Keys.ToList()
        Dim enhancedVerticalDimensions As List(Of Integer)
        ' With no columns there are no vertical keys to read, so an empty list stands in and every
        ' IndexOf returns -1.
        If _TechnicalDataMatrix.Count > 0 Then
            Dim firstColumnInMatrix = _TechnicalDataMatrix.ElementAt(0)
            enhancedVerticalDimensions = firstColumnInMatrix.Value.Keys.ToList()
        Else
            enhancedVerticalDimensions = New List(Of Integer)()
        End If
        ' indexesOfRemovedRows receives positions of horizontal dimensions, which are cell
        ' positions within each presentation row; indexesOfRemovedColumns receives positions of
        ' vertical dimensions, which are presentation row positions.
        Dim indexesOfRemovedRows As New List(Of Integer)()
        Dim indexesOfRemovedColumns As New List(Of Integer)()
        For Each horizontalDimension In addedHorizontalDimensions
            indexesOfRemovedRows.Add(enhancedHorizontalDimensions.IndexOf(horizontalDimension))
        Next
        For Each verticalDimensions In addedVerticalDimensions
            indexesOfRemovedColumns.Add(enhancedVerticalDimensions.IndexOf(verticalDimensions))
        Next
        For Each horizontalDimension In addedHorizontalDimensions
            _TechnicalDataMatrix.Remove(horizontalDimension)
            _EnhancedHorizontalDimensions.Remove(horizontalDimension)
        Next
        ' Added vertical keys are removed only from standard columns, since the added columns were
        ' already dropped whole above. Removing a value already gone from
        ' _EnhancedVerticalDimensions just returns False.
        For Each standardHorizontalDimension In _StandardHorizontalDimensions
            For Each verticalDimension In addedVerticalDimensions
                _TechnicalDataMatrix(standardHorizontalDimension).Remove(verticalDimension)
                _EnhancedVerticalDimensions.Remove(verticalDimension)
            Next
        Next
        ' Removal runs from the highest index down, so each RemoveAt leaves the positions still
        ' pending unchanged. Example: removing 1 then 3 ascending would delete the old row 4,
        ' because row 1's removal shifts everything up.
        For Each indexOfRemovedRow In indexesOfRemovedColumns.OrderByDescending(Function(i) i)
            _PresentationMatrix.RemoveAt(indexOfRemovedRow)
        Next
        For Each row In _PresentationMatrix
            For Each indexOfRemovedAt In indexesOfRemovedRows.OrderByDescending(Function(i) i)
                row.RemoveAt(indexOfRemovedAt)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Throws IndexOutOfRangeException, not KeyNotFoundException, for a size missing from the grid,
    ''' including special sizes since removed.
    ''' </summary>
    Public Function GetTechnicalData(ByVal width As Integer, ByVal height As Integer) As IFireDamperTechnicalData Implements IFireDamperTechnicalDataController.GetTechnicalData
        If Not Me.HasSize(width, height) Then
            Throw New IndexOutOfRangeException()
        End If
        Return GetTechnicalDataInternal(width, height)
    End Function

    Public Function GetTechnicalData(ByVal diameter As Integer) As IFireDamperTechnicalData Implements IFireDamperTechnicalDataController.GetTechnicalData
        If Not Me.HasSize(diameter) Then
            Throw New IndexOutOfRangeException()
        End If
        Return GetTechnicalDataInternal(1, diameter)
    End Function

    ''' <summary>
    ''' Walks the enhanced lists, so special sizes are updated too, and skips cells whose calculator
    ''' is Nothing. Needs a matrix entry for every enhanced pair, or the indexer throws
    ''' KeyNotFoundException.
    ''' </summary>
    Public Sub SetUpstreamVelocity(ByVal upstreamVelocity As Double) Implements IFireDamperTechnicalDataController.SetUpstreamVelocity
        For Each horizontalDimension In _EnhancedHorizontalDimensions
            For Each verticalDimension In _EnhancedVerticalDimensions
                Dim calculator As IFireDamperTechnicalData = _TechnicalDataMatrix(horizontalDimension)(verticalDimension)
                If calculator IsNot Nothing Then
                    calculator.SetUpstreamVelocity(upstreamVelocity)
                End If
            Next
        Next
    End Sub

    Public Sub SetVolumeflow(ByVal volumeflow As Double) Implements IFireDamperTechnicalDataController.SetVolumeflow
        For Each horizontalDimension In _EnhancedHorizontalDimensions
            For Each verticalDimension In _EnhancedVerticalDimensions
                Dim calculator As IFireDamperTechnicalData = _TechnicalDataMatrix(horizontalDimension)(verticalDimension)
                If calculator IsNot Nothing Then
                    calculator.SetVolumeflow(volumeflow)
                End If
            Next
        Next
    End Sub

    Public Sub SetCoverGrilleInstallationEnd(ByVal coverGrilleInstEnd As KindOfCoverGrille) Implements IFireDamperTechnicalDataController.SetCoverGrilleInstallationEnd
        For Each horizontalDimension In _EnhancedHorizontalDimensions
            For Each verticalDimension In _EnhancedVerticalDimensions
                Dim calculator As IFireDamperTechnicalData = _TechnicalDataMatrix(horizontalDimension)(verticalDimension)
                If calculator IsNot Nothing Then
                    calculator.SetCoverGrilleInstallationEnd(coverGrilleInstEnd)
                End If
            Next
        Next
    End Sub
#End Region

#Region "Helpers"
    ''' <summary>
    ''' Builds one sorted column per standard horizontal dimension. Calculators for a column are
    ''' created in parallel, so the calls into _Data run concurrently, while the SyncLock serialises
    ''' only the insert because SortedDictionary is not thread-safe. Completion order doesn't matter
    ''' since the dictionary sorts by key, and a duplicate standard dimension makes Add throw
    ''' ArgumentException.
    ''' </summary>
    Private Sub InitCalculatorMatrix()
        _TechnicalDataMatrix = New SortedDictionary(Of Integer, SortedDictionary(Of Integer, IFireDamperTechnicalData))
        For Each horizontalDimension In _StandardHorizontalDimensions
            Dim innerDictionary As New SortedDictionary(Of Integer, IFireDamperTechnicalData)
            Parallel.ForEach(_StandardVerticalDimensions,
                Sub(verticalDimension)
                    Dim calculator As IFireDamperTechnicalData = Me.CreateTechnicalData(horizontalDimension, verticalDimension, False)
                    SyncLock innerDictionary
                        innerDictionary.Add(verticalDimension, calculator)
                    End SyncLock
                End Sub)
            _TechnicalDataMatrix.Add(horizontalDimension, innerDictionary)
        Next
    End Sub

    ''' <summary>
    ''' Rows and cells follow the standard sequences in the order given, whereas
    ''' AddSpecialSizeInternal computes positions from sorted keys. The two agree only when the
    ''' standard dimensions arrive in ascending order. Every standard cell gets a full presentation,
    ''' with a smoke-damper validator for series "EK-EU" and a fire-damper validator otherwise.
    ''' </summary>
    Private Sub InitPresentationMatrix()
        _PresentationMatrix = New List(Of IList)()
        Dim indexerDictionary As SortedDictionary(Of Integer, IFireDamperTechnicalData)
        For Each verticalDimension In Me._StandardVerticalDimensions
            Dim innerList As New List(Of IFireDamperTechnicalDataGridPresentation)()
            For Each horizontalDimension In Me._StandardHorizontalDimensions
                indexerDictionary = _TechnicalDataMatrix(horizontalDimension)
                If Me._Data.OrderCode.Serie.Equals("EK-EU") Then
                    innerList.Add(New FireDamperTechnicalDataGridPresentation(New SmokeDamperPresentationValidator(_Data), indexerDictionary(verticalDimension)))
                Else
                    innerList.Add(New FireDamperTechnicalDataGridPresentation(New FireDamperPresentationValidator(_Data), indexerDictionary(verticalDimension)))
                End If
            Next
            _PresentationMatrix.Add(innerList)
        Next
    End Sub

    ''' <summary>
    ''' Chooses one of three calculators: a NotAvailable placeholder when the product rejects the
    ''' size, an Empty placeholder when both dimensions are non-standard and the pair wasn't
    ''' requested, otherwise real data. Example: standard widths 200/300/400, heights 100/200, with
    ''' 250x150 added earlier. Adding 350x175 puts Empty at 350x150 and 250x175, while 350x100 gets
    ''' real data because 100 is a standard height.
    ''' </summary>
    Private Function CreateTechnicalData(ByVal horizontalDimension As Integer, ByVal verticalDimension As Integer, Optional ByVal isAddedSpecialSize As Boolean = False) As IFireDamperTechnicalData
        Dim calculator As IFireDamperTechnicalData = Nothing
        Dim lipSealRegion As Boolean = Me.IsLipSealRegion(horizontalDimension, verticalDimension)
        If Me.IsInvalidSize(horizontalDimension, verticalDimension) Then
            ' Both EmptyTechnicalData and _Data.CreateTechnicalData take the vertical dimension
            ' before the horizontal one.
            calculator = New EmptyTechnicalData(verticalDimension, horizontalDimension, lipSealRegion, TechnicalContext.NotAvailable)
        ElseIf Not _StandardHorizontalDimensions.Contains(horizontalDimension) AndAlso Not _StandardVerticalDimensions.Contains(verticalDimension) AndAlso Not isAddedSpecialSize Then
            calculator = New EmptyTechnicalData(verticalDimension, horizontalDimension, lipSealRegion, TechnicalContext.Empty)
        Else
            calculator = Me._Data.CreateTechnicalData(verticalDimension, horizontalDimension, lipSealRegion)
        End If
        If calculator IsNot Nothing Then
            ' Seeds each new calculator from the product data according to the calculation mode:
            ' volume flow or upstream velocity, and neither for any other mode.
            Select Case _Data.CalculationMode
                Case EFireDamperCalculationMode.BY_VOLUMEFLOW
                    calculator.SetVolumeflow(_Data.VolumeflowEU)
                Case EFireDamperCalculationMode.BY_UPSTREAM_VELOCITY
                    calculator.SetUpstreamVelocity(_Data.UpstreamVelocity)
            End Select
        End If
        Return calculator
    End Function

    ''' <summary>
    ''' Only the minimum and maximum of the range matter, not whether the value is one of its
    ''' members, and an empty range makes Min throw InvalidOperationException. Example: heights
    ''' 100..800 accept 150 but reject 900 with an ArgumentOutOfRangeException naming the parameter.
    ''' </summary>
    Private Sub CheckRange(ByVal range As IEnumerable(Of Integer), ByVal value As Integer, ByVal valueName As String)
        If range.Min() > value OrElse range.Max() < value Then
            Throw New ArgumentOutOfRangeException(valueName,
                                                  String.Format("A {0} of {1} does not fit into the supported range from {2} to {3}.", valueName, value, range.Min(), range.Max()))
        End If
    End Sub


    ''' <summary>
    ''' Adds the missing column and/or row to both matrices. Passing a pair whose dimensions
    ''' both exist already adds nothing, but an Empty placeholder at that pair gets real data.
    ''' </summary>
    Private Sub AddSpecialSizeInternal(ByVal newHorizontalDimension As Integer, ByVal newVerticalDimension As Integer)
        Dim newTechnicalData As IFireDamperTechnicalData = Nothing
        Dim newPresentation As IFireDamperTechnicalDataGridPresentation = Nothing
        Dim horizontalDimensionIsNew As Boolean = False
        Dim verticalDimensionIsNew As Boolean = False
        ' New horizontal dimension: build a whole column over the current vertical keys. Only the
        ' cell at the requested vertical is flagged as the added size, so it gets real data even
        ' when that vertical is itself special.
        If Not Me._EnhancedHorizontalDimensions.Contains(newHorizontalDimension) Then
            horizontalDimensionIsNew = True
            Me._EnhancedHorizontalDimensions.Add(newHorizontalDimension)
            Dim newColumn As New SortedDictionary(Of Integer, IFireDamperTechnicalData)()
            For Each verticalDimension In Me._EnhancedVerticalDimensions
                newTechnicalData = Me.CreateTechnicalData(newHorizontalDimension, verticalDimension, verticalDimension = newVerticalDimension)
                newColumn.Add(verticalDimension, newTechnicalData)
            Next
            Me._TechnicalDataMatrix.Add(newHorizontalDimension, newColumn)
        End If
        ' New vertical dimension: add it to each column still lacking it, including a column just
        ' created above. The requested pair is flagged as the added size.
        If Not Me._EnhancedVerticalDimensions.Contains(newVerticalDimension) Then
            verticalDimensionIsNew = True
            Me._EnhancedVerticalDimensions.Add(newVerticalDimension)
            For Each horizontalDimension In Me._EnhancedHorizontalDimensions
                If Not Me._TechnicalDataMatrix(horizontalDimension).ContainsKey(newVerticalDimension) Then
                    newTechnicalData = Me.CreateTechnicalData(horizontalDimension, newVerticalDimension, horizontalDimension = newHorizontalDimension)
                    Me._TechnicalDataMatrix(horizontalDimension).Add(newVerticalDimension, newTechnicalData)
                End If
            Next
        End If
        ' Both indexes are sorted positions: columnIndex among the horizontal keys, rowIndex among
        ' the first column's vertical keys, which every column shares. Example: horizontals 200,
        ' 250, 300, 400 put 250 at column 1.
        Dim enhancedHorizontalDimensions As List(Of Integer) = Me._TechnicalDataMatrix.Keys.ToList()
        Dim rowIndex As Integer = ((If(Me._TechnicalDataMatrix.Count > 0, Me._TechnicalDataMatrix.ElementAt(0).Value.Keys.ToList(),
                                      New List(Of Integer)())).IndexOf(newVerticalDimension))
        Dim columnIndex As Integer = enhancedHorizontalDimensions.IndexOf(newHorizontalDimension)
        ' Both dimensions already existed and are special, and the cell still holds an Empty
        ' placeholder. Swap in a real calculator and a full presentation in place, leaving the
        ' grid's shape unchanged.
        If Not horizontalDimensionIsNew AndAlso Not verticalDimensionIsNew AndAlso
           Not _StandardHorizontalDimensions.Contains(newHorizontalDimension) AndAlso
           Not _StandardVerticalDimensions.Contains(newVerticalDimension) AndAlso
           TypeOf _TechnicalDataMatrix(newHorizontalDimension)(newVerticalDimension) Is EmptyTechnicalData Then
            newTechnicalData = Me.CreateTechnicalData(newHorizontalDimension, newVerticalDimension, True)
            _TechnicalDataMatrix(newHorizontalDimension)(newVerticalDimension) = newTechnicalData
            If Me._Data.OrderCode.Serie.Equals("EK-EU") Then
                newPresentation = New FireDamperTechnicalDataGridPresentation(New SmokeDamperPresentationValidator(_Data), newTechnicalData)
            Else
                newPresentation = New FireDamperTechnicalDataGridPresentation(New FireDamperPresentationValidator(_Data), newTechnicalData)
            End If
            Me._PresentationMatrix(rowIndex)(columnIndex) = newPresentation
        End If
        If verticalDimensionIsNew Then
            ' Build the new presentation row across all current horizontal keys, including any
            ' column added in this call. Only the cell at columnIndex gets a full presentation;
            ' the others get the empty presentation with the fire-damper validator, whatever the
            ' series.
            Dim columnToInsert As New List(Of IFireDamperTechnicalDataGridPresentation)()
            For Each horizontalDimension In enhancedHorizontalDimensions
                newTechnicalData = _TechnicalDataMatrix(horizontalDimension)(newVerticalDimension)
                If columnIndex = columnToInsert.Count Then
                    If Me._Data.OrderCode.Serie.Equals("EK-EU") Then
                        newPresentation = New FireDamperTechnicalDataGridPresentation(New SmokeDamperPresentationValidator(_Data), newTechnicalData)
                    Else
                        newPresentation = New FireDamperTechnicalDataGridPresentation(New FireDamperPresentationValidator(_Data), newTechnicalData)
                    End If
                Else
                    newPresentation = New EmptyFireDamperTechnicalDataGridPresentation(New FireDamperPresentationValidator(_Data), newTechnicalData)
                End If
                columnToInsert.Add(newPresentation)
            Next
            Me._PresentationMatrix.Insert(rowIndex, columnToInsert)
        End If
        ' Insert the new column's cell into each row, matching row index i to the column's i-th
        ' sorted vertical key. A row inserted just above already references the new calculator, so
        ' the IsNot check skips it rather than adding the cell twice.
        If horizontalDimensionIsNew Then
            Dim index As Integer = 0
            For Each row In Me._PresentationMatrix
                newTechnicalData = _TechnicalDataMatrix(newHorizontalDimension).ElementAt(index).Value
                If CType(row(columnIndex), IFireDamperTechnicalDataGridPresentation).TechnicalData IsNot newTechnicalData Then
                    If index = rowIndex Then
                        If Me._Data.OrderCode.Serie.Equals("EK-EU") Then
                            newPresentation = New FireDamperTechnicalDataGridPresentation(New SmokeDamperPresentationValidator(_Data), newTechnicalData)
                        Else
                            newPresentation = New FireDamperTechnicalDataGridPresentation(New FireDamperPresentationValidator(_Data), newTechnicalData)
                        End If
                    Else
                        newPresentation = New EmptyFireDamperTechnicalDataGridPresentation(New FireDamperPresentationValidator(_Data), newTechnicalData)
                    End If
                    row.Insert(columnIndex, newPresentation)
                End If
                index += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' No existence check; callers test HasSize first, otherwise a missing key throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private Function GetTechnicalDataInternal(ByVal horizontalDimension As Integer, ByVal verticalDimension As Integer) As IFireDamperTechnicalData
        Return _TechnicalDataMatrix(horizontalDimension)(verticalDimension)
    End Function

    ''' <summary>
    ''' Circular data is keyed by diameter alone, so only the vertical dimension is passed, while
    ''' rectangular data uses both. Any other data type throws NotSupportedException.
    ''' </summary>
    Private Function HasLipSealAtSize(ByVal horizontalDimension As Integer, ByVal verticalDimension As Integer) As Boolean
        Dim hasLipSeal As Boolean = False
        If TypeOf Me._Data Is CircularFireDampersData Then
            hasLipSeal = Me._Data.HasLipSealAtSize(verticalDimension)
        ElseIf TypeOf Me._Data Is RectangularDampersData Then
            hasLipSeal = Me._Data.HasLipSealAtSize(horizontalDimension, verticalDimension)
        Else
            Throw New NotSupportedException(String.Format("Unknown type {0}.", Me._Data.GetType().Name))
        End If
        Return hasLipSeal
    End Function

    ''' <summary>
    ''' Same type dispatch as HasLipSealAtSize. The flag is stored on each calculator and drives the
    ''' presentation's lip-seal colour.
    ''' </summary>
    Private Function IsLipSealRegion(ByVal horizontalDimension As Integer, ByVal verticalDimension As Integer) As Boolean
        Dim lipSealRegion As Boolean = False
        If TypeOf Me._Data Is CircularFireDampersData Then
            lipSealRegion = Me._Data.IsLipSealRegion(verticalDimension)
        ElseIf TypeOf Me._Data Is RectangularDampersData Then
            lipSealRegion = Me._Data.IsLipSealRegion(horizontalDimension, verticalDimension)
        Else
            Throw New NotSupportedException(String.Format("Unknown type {0}.", Me._Data.GetType().Name))
        End If
        Return lipSealRegion
    End Function

    ''' <summary>
    ''' EkEuData is tested first, so such data never marks a size invalid, whatever type checks
    ''' follow it.
    ''' </summary>
    Private Function IsInvalidSize(ByVal horizontalDimension As Integer, ByVal verticalDimension As Integer) As Boolean
        Dim isInvalidValue As Boolean = False
        If TypeOf Me._Data Is EkEuData Then
            isInvalidValue = False
        ElseIf TypeOf Me._Data Is CircularFireDampersData Then
            isInvalidValue = Me._Data.IsInvalidSize(verticalDimension)
        ElseIf TypeOf Me._Data Is RectangularDampersData Then
            isInvalidValue = Me._Data.IsInvalidSize(horizontalDimension, verticalDimension)
        Else
            Throw New NotSupportedException(String.Format("Unknown type {0}.", Me._Data.GetType().Name))
        End If
        Return isInvalidValue
    End Function
#End Region

End Class
