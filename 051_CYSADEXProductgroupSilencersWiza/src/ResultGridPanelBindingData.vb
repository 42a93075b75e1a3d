Imports System.ComponentModel
Imports CommonServiceLocator
Imports Cysadex.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Services.SilencersWizards.Generic

''' <summary>
''' Binds the result grid panel. Combo-box indices for silencer kind, casing and number of
''' results are mapped onto the category, type and filter fields of the selection data.
''' </summary>
Public Class ResultGridPanelBindingData
    Implements INotifyPropertyChanged

#Region "Initialization"

    Private ReadOnly _selectiondData As SilencersSelectionData
    Private ReadOnly _isWizardContext As Boolean
    Private ReadOnly _numberofresults As Integer


    Public Sub New(selectiondData As SilencersSelectionData, isWizardContext As Boolean)
        _selectiondData = selectiondData
        _isWizardContext = isWizardContext
        ' Changes on both ProductSelectionData and FilterData are passed on with their args
        ' unchanged, so listeners receive the source's property names.
        AddHandler _selectiondData.ProductSelectionData.PropertyChanged, AddressOf OnSelectionDataPropertyChanged
        AddHandler _selectiondData.FilterData.PropertyChanged, AddressOf OnSelectionDataPropertyChanged
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub OnSelectionDataPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
        If e.PropertyName = "Category" OrElse e.PropertyName = "Type" OrElse e.PropertyName = "UseResonanceAttenuatorsOnly" Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TypeIndex"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CasingTypes"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CasingIndex"))
        End If
    End Sub

#End Region

#Region "Properties"

#Region "Attenuator Type"

    ''' <summary>
    ''' The order must match TypeIndex: 0 is Splitter and 1 is Circular.
    ''' </summary>
    Public ReadOnly Property Types As Object()
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Return New Object() {translator.Translate("Splitter"), translator.Translate("Circular")}
        End Get
    End Property

    Public Property TypeIndex As Integer
        Get
            If _selectiondData.ProductSelectionData.Category = AttenuatorCategory.SplitterSilencer Then
                Return 0
            Else
                ' Every category other than SplitterSilencer reads as 1.
                Return 1
            End If
        End Get
        Set(value As Integer)
            ' Any value other than 0, including a negative one, selects CircularSilencer.
            If value = 0 Then
                _selectiondData.ProductSelectionData.Category = AttenuatorCategory.SplitterSilencer
            Else
                _selectiondData.ProductSelectionData.Category = AttenuatorCategory.CircularSilencer
            End If
        End Set
    End Property

#End Region

#Region "Casing"

    ''' <summary>
    ''' The entries depend on Category: two for splitter and three for circular. Their order
    ''' must match the CasingIndex mapping.
    ''' </summary>
    Public ReadOnly Property CasingTypes As Object()
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            If _selectiondData.ProductSelectionData.Category = AttenuatorCategory.SplitterSilencer Then
                Return New Object() {translator.Translate("with casing"), _
                                     translator.Translate("without casing")}
            Else
                Return New Object() {translator.Translate("Aluminium"), _
                                     translator.Translate("Galvanised"), _
                                     translator.Translate("Plastic")}
            End If
        End Get
    End Property

    Public Property CasingIndex As Integer
        Get
            ' For splitter, RC maps to 0. Other types map to 1, or to 2 when
            ' UseResonanceAttenuatorsOnly is set.
            If _selectiondData.ProductSelectionData.Category = AttenuatorCategory.SplitterSilencer Then
                If _selectiondData.ProductSelectionData.Type = AttenuatorType.RC Then
                    Return 0
                ElseIf _selectiondData.ProductSelectionData.UseResonanceAttenuatorsOnly = False Then
                    Return 1
                Else
                    Return 2
                End If
            Else
                ' For circular, CS and CF map to 0, CA and CB map to 1, and any other type,
                ' such as CAK, maps to 2.
                Select Case _selectiondData.ProductSelectionData.Type
                    Case AttenuatorType.CS, AttenuatorType.CF
                        Return 0
                    Case AttenuatorType.CA, AttenuatorType.CB
                        Return 1
                    Case Else
                        Return 2
                End Select
            End If
        End Get
        Set(value As Integer)
            ' For splitter, 0 sets RC and any other value sets RCB. The resonance-only flag is
            ' set only for 2 and is cleared for every other value.
            If _selectiondData.ProductSelectionData.Category = AttenuatorCategory.SplitterSilencer Then
                If value = 0 Then

                    _selectiondData.ProductSelectionData.Type = AttenuatorType.RC
                    If _isWizardContext Then

                        ' Products is replaced only in wizard context. Outside it, the product
                        ' list stays as it was.
                        _selectiondData.Products = New String() {"MS", "XS"}
                    End If
                Else
                    _selectiondData.ProductSelectionData.Type = AttenuatorType.RCB
                    If _isWizardContext Then
                        _selectiondData.Products = New String() {"MS", "XS"}
                    End If
                End If
                If value = 2 Then
                    _selectiondData.ProductSelectionData.UseResonanceAttenuatorsOnly = True
                Else
                    _selectiondData.ProductSelectionData.UseResonanceAttenuatorsOnly = False
                End If
            Else
                ' For circular, 0 sets CF, 1 sets CA and any other value sets CAK.
                If value = 0 Then
                    _selectiondData.ProductSelectionData.Type = AttenuatorType.CF
                    If _isWizardContext Then

                        _selectiondData.Products = New String() {"CF", "CS"}
                        ' Only choice 0 in wizard context resets CircularLengthMax, and it
                        ' takes the CS limits. The other choices keep the current range.
                        _selectiondData.ProductSelectionData.CircularLengthMax = New MinMaxValue(SilencersDataProvider.MaxCircularLength(AttenuatorType.CS),
                                                                                              SilencersDataProvider.MinCircularLength(AttenuatorType.CS),
                                                                                              SilencersDataProvider.MaxCircularLength(AttenuatorType.CS))
                    End If
                ElseIf value = 1 Then
                    _selectiondData.ProductSelectionData.Type = AttenuatorType.CA
                    If _isWizardContext Then
                        _selectiondData.Products = New String() {"CA", "CB", "CK"}
                    End If
                Else
                    _selectiondData.ProductSelectionData.Type = AttenuatorType.CAK
                    If _isWizardContext Then
                        _selectiondData.Products = New String() {"CAK"}
                    End If
                End If
            End If
        End Set
    End Property

#End Region

#Region "Number Of Results"

    ''' <summary>
    ''' The index points into FilterDataObject.Numbers. Reading gives -1 when NumberOfSelections
    ''' is not in that array. Writing an index outside the array throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property NumberOfSelectionsIndex As Integer
        Get
            Return Array.IndexOf(SilencersSelectionData.FilterDataObject.Numbers, _
                                 _selectiondData.FilterData.NumberOfSelections)
        End Get
        Set(value As Integer)
            _selectiondData.FilterData.NumberOfSelections = SilencersSelectionData.FilterDataObject.Numbers(value)
        End Set
    End Property

    ''' <summary>
    ''' The combo index also indexes FilterDataObject.Numbers, so these labels must stay in the
    ''' same order as that array.
    ''' </summary>
    Public ReadOnly Property NumberOfResultsTypes As Object()
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Return New Object() {translator.Translate("1"), _
                                 translator.Translate("2"), _
                                 translator.Translate("5"), _
                                 translator.Translate("10"), _
                                 translator.Translate("unlimited")}
        End Get
    End Property

#End Region

#Region "Product Selection"

    Public ReadOnly Property ProductSelectionData As SilencersSelectionData.ProductSelectionDataObject
        Get
            Return _selectiondData.ProductSelectionData
        End Get
    End Property

    ''' <summary>
    ''' The type combo box is shown only in wizard context.
    ''' </summary>
    Public ReadOnly Property AttenuatorTypeComboboxIsVisible As Boolean
        Get
            Return _isWizardContext
        End Get
    End Property

    Public ReadOnly Property IsCircularType As Boolean
        Get
            Return _selectiondData.ProductSelectionData.IsCircularType
        End Get
    End Property

    Public ReadOnly Property NumberofReslutsfromSettings() As Integer
        Get
            Return _numberofresults
        End Get
    End Property
#End Region

#End Region
End Class
