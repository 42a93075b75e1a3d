Imports System.Runtime.Serialization

Namespace Model.Positions


    ''' <summary>
    ''' IData base Class is the base class for all wizard data class
    ''' </summary>
    <Serializable>
    <DataContract()>
    Public MustInherit Class WizardData
        Implements IWizardData, IDataReport

        ''' <summary>
        ''' Private and only filled by data-contract deserialization, so PlugInName is Nothing on a
        ''' freshly constructed instance.
        ''' </summary>
        <DataMember()>
        Private _plugInName As String

        ''' <summary>
        ''' Gets the name of the plug in.
        ''' </summary>
        ''' <value>
        ''' The name of the plug in.
        ''' </value>
        Public Overridable ReadOnly Property PlugInName As String Implements IData.PlugInName
            Get
                Return _plugInName
            End Get
        End Property

        ''' <summary>
        ''' returns unique ID for every wizard data
        ''' </summary>
        ''' <value>Wizard unique Id.</value>
        <DataMember()>
        Public Property Id As Guid Implements IData.Id

        ''' <summary>
        ''' initialize the wizards inner data
        ''' </summary>
        Public Sub New()
            ' The data contract serializer does not run constructors, so OnDeserializing calls
            ' InitData too. Keep setup there so both paths match.
            InitData()
        End Sub

        ''' <summary>
        ''' Initializes the data.
        ''' </summary>
        Private Sub InitData()
        End Sub

        ''' <summary>
        ''' Called when [deserializing].
        ''' </summary>
        ''' <param name="context">The context.</param>
        <OnDeserializing()>
        Private Sub OnDeserializing(ByVal context As StreamingContext)
            ' HINT: General-Eigenschaften werden rausmarsahliert
            InitData()
        End Sub

        Public Overridable Sub Update(orderCodeAsString As String) Implements IData.Update
        End Sub

#Region "Attributes"

        Public Function Clone() As IData Implements IData.Clone
            ' Throws InvalidCastException if CloneDataContract returns anything other than a
            ' WizardData.
            Return DirectCast(Extensions.CloneDataContract(Me), WizardData)
        End Function

        ''' <summary>
        ''' Base defaults: no print object, and printable and selectable are always True. Derived
        ''' wizards override what they support.
        ''' </summary>
        Public Overridable Function GetPrintObject() As Object Implements IData.GetPrintObject
            Return Nothing
        End Function

        Public Function IsPrintable() As Boolean Implements IData.IsPrintable
            Return True
        End Function

        Public Function IsSelectable() As Boolean Implements IData.IsSelectable
            Return True
        End Function

        ''' <summary>
        ''' Creates the or update product sub items.
        ''' </summary>
        ''' <param name="item">The item.</param>
        Public Overridable Sub CreateOrUpdateProductSubItems(item As Projects.AbstractItem) Implements IData.CreateOrUpdateProductSubItems
        End Sub

        ''' <summary>
        ''' Gets the current volatile product sub items.
        ''' </summary>
        ''' <returns>List of products</returns>
        Public Overridable Function GetCurrentVolatileProductSubItems() As Dictionary(Of String, IProductData) Implements IData.GetCurrentVolatileProductSubItems
            ' Returns Nothing rather than an empty dictionary, so callers must check for Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Child Synchronization
        ''' </summary>
        ''' <param name="child">The child.</param>
        Public Overridable Sub SynchronizeWithChild(child As IData) Implements IData.SynchronizeWithChild
        End Sub

        ''' <summary>
        ''' Gets the product data.
        ''' </summary>
        ''' <returns>Product Data</returns>
        Public Overridable Function GetProductData() As IProductData Implements IWizardData.GetProductData
            ' Nothing here means the wizard has no product data. Callers must check before use.
            Return Nothing
        End Function

        Public Overridable ReadOnly Property HasPositionDataOnly As Boolean Implements IWizardData.HasPositionDataOnly
            Get
                Return False
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Dirty state, validity, savability and title are left to each concrete wizard.
        ''' </summary>
        Public MustOverride Property IsDirty As Boolean Implements IData.IsDirty

        Public MustOverride Sub ResetIsDirtyToProject() Implements IWizardData.ResetIsDirtyToProject

        Public MustOverride ReadOnly Property IsDirtyToProject As Boolean Implements IWizardData.IsDirtyToProject


        Public MustOverride Function IsValid() As Boolean Implements IData.IsValid

        Public MustOverride Function IsSavable() As Boolean Implements IData.IsSavable

        Public MustOverride Property Title As String Implements IData.Title

        Public Overridable ReadOnly Property WizardName As String Implements IWizardData.WizardName
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' Not a DataMember, so its value is not kept through data-contract serialization.
        ''' </summary>
        Public Property WizardData As Object Implements IData.WizardData

        Public Function GetWizardPrintObject() As Object Implements IData.GetWizardPrintObject
            Return Nothing
        End Function

        Public Overridable Function GetPrintHeaderObject() As DataTable Implements IWizardData.GetPrintHeaderObject
            ' Header and details both return Nothing in the base, not empty tables.
            Return Nothing
        End Function

        Public Overridable Function GetPrintDetailsObject() As List(Of DataTable) Implements IWizardData.GetPrintDetailsObject
            Return Nothing
        End Function

        Protected Overridable Function GetDeletedSubItems() As IEnumerable(Of Guid) Implements IData.GetDeletedSubItems
            Return Nothing
        End Function

        ''' <summary>
        ''' Get report
        ''' </summary>
        Public Function GetReport() As IReport Implements IDataReport.GetReport
            ' Not Overridable, so every wizard gets a report that does nothing through this
            ' method.
            Return New EmptyReport
        End Function

        ''' <summary>
        ''' Notifies the sub identifier changed.
        ''' </summary>
        ''' <param name="oldId">The old identifier.</param>
        ''' <param name="newId">The new identifier.</param>
        ''' <returns>Boolean is necesary to notify</returns>
        Public Overridable Function NotifySubIdChanged(oldId As Guid, newId As Guid) As Boolean Implements IData.NotifySubIdChanged
            ' Base returns False: no notification is needed for an id change.
            Return False
        End Function

        ''' <summary>
        ''' Protected so derived classes can set it directly. It is not a DataMember, so it reads
        ''' False after deserialization.
        ''' </summary>
        Protected _NeedsCalculation As Boolean = False

        ''' <summary>
        ''' Gets or sets a value indicating whether [needs calculation].
        ''' </summary>
        ''' <value><c>true</c> if [needs calculation]; otherwise, <c>false</c>.</value>
        Public Property NeedsCalculation As Boolean Implements IData.NeedsCalculation
            Get
                Return _NeedsCalculation
            End Get
            Set(value As Boolean)
                _NeedsCalculation = value
            End Set
        End Property


#Region "Synchronize"

        Public Overridable Sub SynchronizeWizardsSubItems(idsMappingDict As Dictionary(Of Guid, Guid)) Implements IWizardData.SynchronizeWizardsSubItems
        End Sub

        Public Overridable Function SynchronizeWithProject(productData As Projects.AbstractItem) As IData Implements IData.SynchronizeWithProject
            ' Base returns Nothing, not Me. Callers must handle a missing synchronized result.
            Return Nothing
        End Function

#End Region


        ''' <summary>
        ''' Gets the converted From
        ''' </summary>
        Public Property IsConvertedFrom As String Implements IData.IsConvertedFrom
            Get
                Return _convertedFrom
            End Get
            Set(value As String)
                _convertedFrom = value
            End Set
        End Property

        ''' <summary>
        ''' Field initializers do not run during data-contract deserialization. If the member is
        ''' absent from the data, _convertedFrom stays Nothing rather than empty.
        ''' </summary>
        <DataMember(EmitDefaultValue:=True, IsRequired:=False)>
        Protected _convertedFrom As String = String.Empty
    End Class

End Namespace
