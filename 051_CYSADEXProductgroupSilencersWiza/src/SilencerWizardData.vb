' Holds the silencer wizard's state, which is selection criteria plus a chosen silencer or generic
' product, and turns it into position product data. Every property setter goes through SetDirty.
' SetDirty marks the object dirty and raises PropertyChanged, and for the two product properties
' it also publishes a savability message. Dirtiness combines this object's flag with the selection
' data's own flag. Selection data is reset to defaults both in the constructor and before
' deserialization, so a stream lacking that member still leaves it non-null.
Imports System.Runtime.Serialization
Imports DevExpress.XtraEditors.Filtering.Templates
Imports CYSADEX.Business
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXException
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.Silencers.Data
Imports CommonServiceLocator

<Serializable()>
<DataContract()>
Public Class SilencerWizardData
    Inherits WizardData
    Implements System.ComponentModel.INotifyPropertyChanged

    <DataMember()>
    Private _isDirty As Boolean = False

    ''' <summary>
    ''' Starts True and is cleared only by ResetIsDirtyToProject; no code here sets it back to True.
    ''' </summary>
    <DataMember()>
    Private _isDirtyToProject As Boolean = True

    <DataMember()>
    Private _selectionData As SilencersSelectionData

    <DataMember()>
    Private _selectedProduct As SilencersData = Nothing

    <DataMember()>
    Private _selectedGenericProduct As CYSADEX.Data.Product.Models.ProductData = Nothing

    <NonSerialized()>
    Public Event PropertyChanged(ByVal obj As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) _
        Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Overrides ReadOnly Property WizardName As String
        Get
            Return "Silencers"
        End Get
    End Property

    Public Property SelectedProduct As SilencersData
        Get
            Return _selectedProduct
        End Get
        Set(value As SilencersData)
            _selectedProduct = value
            SetDirty("SelectedProduct")
        End Set
    End Property

    Public Property SelectedGenericProduct As CYSADEX.Data.Product.Models.ProductData
        Get
            Return _selectedGenericProduct
        End Get
        Set(value As CYSADEX.Data.Product.Models.ProductData)
            _selectedGenericProduct = value
            SetDirty("SelectedGenericProduct")
        End Set
    End Property

    Public Property SelectionData As SilencersSelectionData
        Get
            Return _selectionData
        End Get
        Set(ByVal value As SilencersSelectionData)
            _selectionData = value
            SetDirty("SelectionData")
        End Set
    End Property

    Public Sub New()
        InitData()
    End Sub

    Private Sub InitData()
        ' GetDefaultDataObject replaces this with (False, series alias) when real product data is
        ' available.
        _selectionData = New Silencers.Data.SilencersSelectionData(True, "")
    End Sub

    ''' <summary>
    ''' Netlportierung
    '''   Bei der Portierung .NET können optional Initialisierungen vorgenommen werden, 
    '''   die das Binary-Serializing gemacht hat. D.h. bindings, EventHandler anmelden usw.
    '''   Methode reinitEventHandlers wird bei der Portierung in der .NET Version
    '''   im XML Format benötigt.
    ''' 
    ''' </summary>
    ''' <param name="context"></param>
    ''' <remarks></remarks>
    <OnDeserializing()>
    Private Sub OnDeserializing(context As StreamingContext)
        ' Serializers skip the constructor, so this gives _selectionData a value before the stored
        ' members are applied.
        InitData()
    End Sub

    Public Sub reinitEventHandlers()
    End Sub

    Private Sub OnWizardDataChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Re-raises the event with the original sender rather than Me.
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    ''' <summary>Method is valid.</summary>
    ''' <returns>Gets true is data object is in valid condition.</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsValid() As Boolean
        Return True
    End Function

    Public Overrides Function IsSavable() As Boolean
        ' A product of either kind makes the data savable; IsValid returns True regardless.
        Return (_selectedProduct IsNot Nothing) OrElse (_selectedGenericProduct IsNot Nothing)
    End Function

    Public Overrides Sub CreateOrUpdateProductSubItems(item As AbstractItem)

    End Sub

    ''' <summary>Gets if item is dirty.</summary>
    ''' <value>True if data object is dirty, false otherwise.</value>
    Public Overrides Property IsDirty() As Boolean
        Get
            ' Dirty if either the selection data or the own flag is set. Assigning False clears
            ' both, while assigning True sets only the own flag.
            If SelectionData.IsDirty Then
                Return True
            Else
                Return _isDirty
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not value Then SelectionData.ResetDirty()
            _isDirty = value
        End Set
    End Property

    Public Overrides Sub ResetIsDirtyToProject()
        _isDirtyToProject = False
    End Sub

    Public Overrides ReadOnly Property IsDirtyToProject As Boolean
        Get
            Return _isDirtyToProject
        End Get
    End Property

    ''' <summary>Gets / sets the item's title.</summary>
    Public Overrides Property Title As String
        Get
            Return String.Empty
        End Get
        Set
        End Set
    End Property

    Public Overrides Function GetProductData() As IProductData
        ' A chosen generic product takes precedence over the silencer selection. It is turned into
        ' an IProduct by the factory in base units, wrapped in GenericProductData, and linked back
        ' to this wizard data before its quantity is updated.
        If _selectedGenericProduct IsNot Nothing Then
            Dim product As IProduct = ServiceLocator.Current.GetInstance(Of Business.Product.IProductFactory)().GetProduct(_selectedGenericProduct, systemOfUnits:=Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.SystemBase)
            Dim genProductData = New GenericProductData(product)
            genProductData.WizardData = Me
            genProductData.UpdateQuantity()
            Return genProductData
        End If


        'If data is a result from filters, first rows must be removed
        Dim silencersData = _selectedProduct.CloneDataContract()
        silencersData.SelectionData.Products = {_selectedProduct.OrderCode.Serie}


        If silencersData.SelectionData IsNot Nothing And silencersData.SelectionData.ProductSelectionData IsNot Nothing Then
            ' Copies the operating point (volume flow, velocity, sound power level, pressure drop)
            ' from the product selection data onto the clone.
            silencersData.Volumeflow = silencersData.SelectionData.ProductSelectionData.AirVolumeFlow

            silencersData.AirVelocity = silencersData.SelectionData.ProductSelectionData.AirVelocity.Value
            silencersData.SoundPowerLevel = silencersData.SelectionData.ProductSelectionData.SoundPowerLevelValue
            silencersData.AirPressureDrop = silencersData.SelectionData.ProductSelectionData.AirPressureDropValue

        End If

        Return silencersData
    End Function

    Public Overrides ReadOnly Property HasPositionDataOnly As Boolean
        Get
            Return True
        End Get
    End Property

    Private Sub SetDirty(nameOfChangedProperty As String)
        ' Setters assign the field before calling this, so the published IsSavable reflects the
        ' new value. For example, setting SelectedProduct to Nothing while a generic product is
        ' set still publishes True.
        _isDirty = True

        ' Only a SelectedProduct or SelectedGenericProduct change publishes a savability message;
        ' other properties just raise PropertyChanged.
        If "SelectedProduct".Equals(nameOfChangedProperty) OrElse "SelectedGenericProduct".Equals(nameOfChangedProperty) Then
            ServiceLocator.Current.GetInstance(Of INotificationService).Publish(New SavabilityChangedMessage(IsSavable, Me))
        End If

        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(nameOfChangedProperty))
    End Sub

End Class
