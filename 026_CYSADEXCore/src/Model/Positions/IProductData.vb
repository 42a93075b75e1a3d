Imports System.Collections.Generic
Imports System.ComponentModel

Imports CYSADEX.Core.UI

Namespace Model.Positions

''' <summary>
''' Combines IData and IErpData, so a product position carries both the project members and the ERP
''' members.
''' </summary>
Public Interface IProductData
    Inherits IData, IErpData

    ''' <summary>
    ''' Raised with PropertyChangedEventArgs, although this interface does not inherit
    ''' INotifyPropertyChanged. Listeners must subscribe to this event directly.
    ''' </summary>
    Event AccessoriesChanged(ByVal e As PropertyChangedEventArgs)

    ''' <summary>
    ''' Report tables, pictures, picture titles and controls are all keyed by string names.
    ''' </summary>
    Property ReportDataTables() As Dictionary(Of String, System.Data.DataTable)

    ReadOnly Property OrderCodePresentation() As String

    ReadOnly Property Code() As ICode

    ReadOnly Property ManufacturerInfoText() As String

    Property Price() As IPrice

    Property CanShowPrices() As Boolean

    Property CanShowActionBar() As Boolean

    Property CanShowAccessoryControl() As Boolean

    ''' <summary>
    ''' Read-only, unlike the settable CanShowAccessoryControl.
    ''' </summary>
    ReadOnly Property CanShowAccessories() As Boolean

    Property ReportDataPictures() As Dictionary(Of String, IProductDataDetailReportPicture)

    Property ReportDataPictureTitles() As Dictionary(Of String, IProductDataDetailReportPictureTitle)

    Property ReportDataControl() As Dictionary(Of String, Object)

    Function GetAccessoryData() As IAccessoryData

    ReadOnly Property HasPreliminaryText() As Boolean

    ReadOnly Property PreliminaryTextType() As String

    ReadOnly Property PreliminaryText() As String

    ReadOnly Property HasAdditionalSite() As Boolean

    ReadOnly Property ReportText() As String

    Function GetVDIData() As IVDIData

    ''' <summary>
    ''' Returns product data specific text information. Used in specification texts and in product health view.
    ''' </summary>
    ''' <returns>string</returns>
    Function GetProductDataText(ByVal html As Boolean) As String

    ''' <summary>
    ''' Gets or Sets whether the specification text has to be disabled. Default is FALSE.
    ''' </summary>
    Property DisableSpecificationText() As Boolean

    ''' <summary>
    ''' Gets or Sets the overrides text for "Details"
    ''' </summary>
    Property OrderDetailsHeadline() As String

    ''' <summary>
    ''' Functions which returns a list of technical properties.
    ''' </summary>
    ''' <returns>List</returns>
    Function GetTechnicalProperties() As IList(Of ITechnicalProperty)

    ''' <summary>
    ''' The accessory group and the accessory are identified by Guid.
    ''' </summary>
    Property AccessoryGroupId() As System.Guid
    Property AccessoryId() As System.Guid
    Property StandardVariant() As String

    ''' <summary>
    ''' Gets a value indicating whether the <see cref="IProductData"/> can be un-/redone.
    ''' This information is used by the corresponding {Cysadex.App}Data classes.
    ''' </summary>
    ReadOnly Property SupportsUndoRedo() As Boolean

    ''' <summary>
    ''' Undo and Redo return a Boolean, while SupportsUndoRedo says whether they are offered at all.
    ''' </summary>
    ReadOnly Property CanUndo() As Boolean
    ReadOnly Property CanRedo() As Boolean

    Function Undo() As Boolean
    Function Redo() As Boolean

End Interface

End Namespace
