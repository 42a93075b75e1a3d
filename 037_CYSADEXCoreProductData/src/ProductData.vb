' Provides the shared base for product data objects, with default implementations of the position
' data interfaces that derived product classes override. It holds price and quantity state and
' derives grid, ERP and specification values from the current Price and the order code. Prices
' arrive through the notification service: setting Id, or the deserialization callback, subscribes
' OnPriceChanged on a channel keyed by the Id. A matching PriceChangedMessage then replaces Price
' with a clone. Dispose removes that subscription, and IgnorePrice makes every price read return a
' copy whose amounts are zero.
Imports CommonServiceLocator
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.UI
Imports System.ComponentModel
Imports Tools

<Serializable, System.Runtime.Serialization.DataContract>
Partial Public MustInherit Class ProductData
    Implements Model.Positions.IProductData
    Implements IProductDataBase
    Implements IDisposable
    Implements Runtime.Serialization.IDeserializationCallback

#Region "Properties"

    ''' <summary>
    ''' Set once Dispose has run, so later Dispose calls return at once; it is excluded from the
    ''' data contract.
    ''' </summary>
    <System.Runtime.Serialization.IgnoreDataMember>
    Protected _IsDisposed = False

    ''' <summary>
    ''' Starts with a single slot, so LWA(0) reads and writes this element, reading any higher index
    ''' gives NaN, and writing a higher index throws an index exception.
    ''' </summary>
    Private _LWA(0) As Double
#End Region

#Region "Methods"
    ''' <summary>
    ''' Only a call with disposing True unsubscribes from the notification service, which undoes the
    ''' price-channel subscription made by SubscribeOnIdChannel; the disposed flag is set in both
    ''' cases.
    ''' </summary>
    Private Sub Dispose(disposing As Boolean)
        If _IsDisposed Then Exit Sub

        If disposing Then
            ' free managed resources

            Dim srv = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)
            ' The null-conditional call skips the removal when the locator hands back no service
            ' instance.
            srv?.RemoveSubscriber(Self:=Me)
        End If

        ' Set after cleanup, so a second Dispose call exits at the guard above without touching
        ' the service again.
        _IsDisposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "AccesoryGridInterface"
    ''' <summary>
    ''' Raised only by the Quantity setter, and only when the new value differs from the stored one.
    ''' </summary>
    Public Event QuantityChanged As System.ComponentModel.PropertyChangedEventHandler Implements Model.Positions.IPositionGrid.QuantityChanged
#End Region

    ''' <summary>
    ''' The assignments write the backing fields of the auto-properties CanShowActionBar and
    ''' CanShowPrices, so both start as True for every instance.
    ''' </summary>
    Sub New()
        MyBase.New()
        _canShowActionBar = True
        _canShowPrices = True
    End Sub

    ''' <summary>
    ''' Same defaults as the parameterless constructor, and additionally stores the name that
    ''' PlugInName returns.
    ''' </summary>
    Sub New(plugInName As String)
        MyBase.New()
        _plugInName = plugInName
        _canShowActionBar = True
        _canShowPrices = True
    End Sub

    ''' <summary>
    ''' Copies through the CloneDataContract extension, so the data contract attributes on the
    ''' members decide what the copy carries over.
    ''' </summary>
    Public Overridable Function Clone() As Model.Positions.IData Implements Model.Positions.IData.Clone
        Return Extensions.CloneExtensions.CloneDataContract(Me)
    End Function

#Region "IProductData"
    Public Overridable ReadOnly Property PlugInName() As String Implements Model.Positions.IData.PlugInName
        Get
            Return _plugInName
        End Get
    End Property

    Public Overridable Property IsDirty As Boolean Implements Model.Positions.IData.IsDirty

    Public Overridable Function IsValid() As Boolean Implements IProductData.IsValid
        Return True
    End Function

    Public Overridable Function IsSelectable() As Boolean Implements IProductData.IsSelectable
        Return True
    End Function

    Public Overridable Property Title As String Implements Model.Positions.IData.Title

    ''' <summary>
    ''' Uses the bare "{0}" column format and no leading space, so the labels in the text are not
    ''' padded.
    ''' </summary>
    Public Overridable ReadOnly Property ManufacturerInfoText() As String Implements Model.Positions.IData.ManufacturerInfoText
        Get
            Return GetProductSpecification("{0}", "")
        End Get
    End Property

    Public Overridable ReadOnly Property OrderCodePresentation() As String Implements Model.Positions.IData.OrderCodePresentation
        Get
            Return OrderCode.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Empty hook; derived classes override it to pull state from a child item.
    ''' </summary>
    Public Overridable Sub SynchronizeWithChild(child As Model.Positions.IData)

    End Sub

    ''' <summary>
    ''' Empty hook for derived classes that rebuild themselves from an order code string.
    ''' </summary>
    Public Overridable Sub Update(orderCodeAsString As String)

    End Sub


    ''' <summary>
    ''' Returns Nothing by default, so callers must allow for a missing VDI object.
    ''' </summary>
    Public Overridable Function GetVDIData() As IVDIData
        Return Nothing
    End Function

    Public Overridable Function IsPrintable() As Boolean Implements Model.Positions.IData.IsPrintable
        Return True
    End Function

    Public Overridable Function GetPrintObject() As Object Implements Model.Positions.IData.GetPrintObject
        ' Delegates to GetLLPrintObject_inner for the printable representation.
        Return GetLLPrintObject_inner()
    End Function

    Public Overridable Property WizardData As Object Implements Model.Positions.IData.WizardData

    Public Overridable Function GetWizardPrintObject() As Object Implements Model.Positions.IData.GetWizardPrintObject
        ' TryCast yields Nothing when WizardData is Nothing or is not a WizardDataBase, so no
        ' exception reaches the caller.
        Return TryCast(WizardData, WizardDataBase)
    End Function

    Public Overridable Sub CreateOrUpdateProductSubItems(item As Model.Projects.AbstractItem) Implements Model.Positions.IData.CreateOrUpdateProductSubItems

    End Sub

    ''' <summary>
    ''' The base class has no volatile sub-items and returns Nothing rather than an empty
    ''' dictionary.
    ''' </summary>
    Public Overridable Function GetCurrentVolatileProductSubItems() As Generic.Dictionary(Of String, Model.Positions.IProductData) Implements Model.Positions.IData.GetCurrentVolatileProductSubItems
        Return Nothing
    End Function


    Public Overridable Function GetAccessoryData() As IAccessoryData Implements Model.Positions.IData.GetAccessoryData
        Return Nothing
    End Function

    ''' <summary>
    ''' These two auto-properties start True because the constructors assign their backing fields.
    ''' </summary>
    Public Overridable Property CanShowPrices As Boolean Implements Model.Positions.IData.CanShowPrices
    Public Overridable Property CanShowActionBar As Boolean Implements Model.Positions.IData.CanShowActionBar

    Public Overridable Property CanShowAccessoryControl As Boolean Implements Model.Positions.IData.CanShowAccessoryControl

    ''' <summary>
    ''' Read-only auto-property with no initializer, so it stays False unless a derived class
    ''' overrides it or assigns its backing field.
    ''' </summary>
    Public Overridable ReadOnly Property CanShowAccessories As Boolean Implements Model.Positions.IData.CanShowAccessories

    Public Overridable Function IsSavable() As Boolean Implements Model.Positions.IData.IsSavable
        Return True
    End Function

    ''' <summary>
    ''' The report dictionaries return Nothing and discard assigned values here; derived classes
    ''' override them to supply report content.
    ''' </summary>
    Public Overridable Property ReportDataTables As Generic.Dictionary(Of String, System.Data.DataTable) Implements Model.Positions.IData.ReportDataTables
        Get
            Return Nothing
        End Get
        Set(value As Generic.Dictionary(Of String, System.Data.DataTable))
        End Set
    End Property
    Public Overridable Property ReportDataPictures As Generic.Dictionary(Of String, IProductDataDetailReportPicture) Implements Model.Positions.IData.ReportDataPictures
        Get
            Return Nothing
        End Get
        Set(value As Generic.Dictionary(Of String, IProductDataDetailReportPicture))
        End Set
    End Property
    Public Overridable Property ReportDataPictureTitles As Generic.Dictionary(Of String, Model.Positions.IProductDataDetailReportPictureTitle) Implements Model.Positions.IData.ReportDataPictureTitles
        Get
            Return Nothing
        End Get
        Set(value As Generic.Dictionary(Of String, Model.Positions.IProductDataDetailReportPictureTitle))
        End Set
    End Property
    Public Overridable Property ReportDataControl As Generic.Dictionary(Of String, Object) Implements Model.Positions.IData.ReportDataControl
        Get
            Return Nothing
        End Get
        Set(value As Generic.Dictionary(Of String, Object))
        End Set
    End Property
    Public Event AccessoriesChanged(obj As ComponentModel.PropertyChangedEventArgs) Implements Model.Positions.IProductData.AccessoriesChanged
    ''' <summary>
    ''' Public so code outside the class can raise AccessoriesChanged on this instance.
    ''' </summary>
    Public Sub OnAccessoriesChanged(e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent AccessoriesChanged(e)
    End Sub
#End Region

#Region "IProductDataBase"

    ''' <summary>
    ''' When True, every read of Price yields a copy with zero amounts instead of the stored price.
    ''' </summary>
    <System.Runtime.Serialization.IgnoreDataMember>
    Public Property IgnorePrice As Boolean = False

    ''' <summary>
    ''' With IgnorePrice set, each read builds a new Price that keeps the stored state, currency,
    ''' order code text, version and group data but sets all six amounts to 0 and the timestamp to
    ''' now. For example, a stored price of 250 reads back with price 0 and list price 0. Without a
    ''' stored price it returns Price.Empty, and with IgnorePrice off it returns the stored value
    ''' unchanged.
    ''' </summary>
    <System.Runtime.Serialization.IgnoreDataMember>
    Public Overridable Property Price As IPrice Implements Model.Positions.IProductData.Price
        Get
            If IgnorePrice Then
                If Not _Price Is Nothing Then
                    Return New Price(state:=_Price.State,
                                     stateMessage:=_Price.StateMessage,
                                     country:=_Price.Country,
                                     marketArea:=_Price.MarketArea,
                                     currency:=_Price.Currency,
                                     timestamp:=DateTime.Now,
                                     ordercodeText:=_Price.OrdercodeText,
                                     price_price:=0,
                                     price_listPrice:=0,
                                     price_supplementPriceA:=0,
                                     price_supplementPriceB:=0,
                                     price_supplementPriceC:=0,
                                     price_supplementPriceD:=0,
                                     hasDoubleAttachments:=_Price.HasDoubleAttachments,
                                     version:=_Price.Version,
                                     versionYear:=_Price.VersionYear,
                                     priceGroupName:=_Price.PriceGroupName,
                                     parentSeries:=_Price.ParentSeries,
                                     parentOrdercode:=_Price.ParentOrdercode)
                Else
                    Return Global.CYSADEX.Core.ProductData.Price.Empty
                End If
            Else
                Return _Price
            End If
        End Get
        Set(value As IPrice)
            _Price = value
        End Set
    End Property
    ''' <summary>
    ''' Marked NonSerialized and starts as Nothing; prices are filled in again through
    ''' PriceChangedMessage deliveries after loading.
    ''' </summary>
    <NonSerialized()>
    Private _Price As IPrice = Nothing

    Public Overridable Property StandardVariant As String = "" Implements Model.Positions.IProductData.StandardVariant

    ''' <summary>
    ''' Shows NaN while there is no price; otherwise it is the total-modified unit price with a
    ''' quantity factor of 1.
    ''' </summary>
    <Attributes.GridBrowsable("Total Unit Price", Simple:=True, DisplayName:="Total Unit Price", Precision:=2, Type:=GetType(Double), ColumnRank:=30)>
    Public ReadOnly Property UnitPrice As Double Implements Model.Positions.IProductData.UnitPrice
        Get
            If Price Is Nothing Then Return Double.NaN
            Return Price.GetPriceValue(PriceType.Price_Unit, PriceModification.Total, 1)
        End Get
    End Property

    <Attributes.GridBrowsable("Total price", Simple:=True, DisplayName:="Total price", Precision:=2, Type:=GetType(Double), ColumnRank:=31)>
    Public ReadOnly Property TotalPrice As Double Implements Model.Positions.IProductData.TotalPrice
        Get
            ' Multiplies the unit price by Quantity, so a unit price of 12.5 with quantity 4 gives
            ' 50. With IgnorePrice set both values are 0.
            If Price Is Nothing Then Return Double.NaN
            Return UnitPrice * Quantity
        End Get
    End Property

    <Attributes.GridBrowsable("Price group", Simple:=True, DisplayName:="Price group", Type:=GetType(String), ColumnRank:=32)>
    Public ReadOnly Property PriceGroup As String Implements Model.Positions.IProductData.PriceGroup
        Get
            If Price Is Nothing Then Return String.Empty
            ' Asks for the full info text rather than the group only, and sets displayAll only
            ' when the series equals "XCC-Comm-Costs".
            Return Price.GetPriceInfoText(onlyPriceGroup:=False, displayAll:=(Code.Serie = "XCC-Comm-Costs"))
        End Get
    End Property


    ''' <summary>
    ''' The starting quantity is evaluated per instance from the global settings: 0 when
    ''' IsBaanAccessible is True, otherwise 1. The GridBrowsable attribute marks this field as an
    ''' editable grid column.
    ''' </summary>
    <Attributes.GridBrowsable("Quantity", Simple:=True, ReadOnly:=False, Type:=GetType(Integer))>
    <NonSerialized()>
    Private _Quantity As Integer = If(SettingsTransporter.GetSettingsGlobalData().IsBaanAccessible, 0, 1)

    Public Property Quantity As Integer Implements Model.Positions.IPositionGrid.Quantity
        Get
            Return _Quantity
        End Get
        Set(value As Integer)
            ' The equality guard keeps assignments of the current value from raising
            ' QuantityChanged.
            If _Quantity <> value Then
                _Quantity = value
                RaiseEvent QuantityChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName:=NameOf(Quantity)))
            End If
        End Set
    End Property

    Public Property QuantityFactor As Integer Implements Model.Positions.IData.QuantityFactor

    <NonSerialized()>
    Private _QuantityForCalculation As Integer = 1

    ''' <summary>
    ''' Setting the number also rewrites the display text, so assigning 3 makes
    ''' QuantityForCalculationDisplay "3".
    ''' </summary>
    Public Property QuantityForCalculation As Integer Implements Model.Positions.IData.QuantityForCalculation
        Get
            Return _QuantityForCalculation
        End Get
        Set(value As Integer)
            _QuantityForCalculation = value
            _QuantityForCalculationDisplay = value.ToString
        End Set
    End Property

    <NonSerialized()>
    Private _QuantityForCalculationDisplay As String = "1"
    ''' <summary>
    ''' The protected setter lets derived classes show a different text without changing the numeric
    ''' quantity.
    ''' </summary>
    Public Property QuantityForCalculationDisplay As String Implements Model.Positions.IData.QuantityForCalculationDisplay
        Get
            Return _QuantityForCalculationDisplay
        End Get
        Protected Set(value As String)
            _QuantityForCalculationDisplay = value
        End Set
    End Property

    Public Overridable Property Volumeflow As Tools.MinMaxValue Implements Model.Positions.IProductData.Volumeflow

    Public Overridable ReadOnly Property VolumeFlowUnit As Tools.InterChange.clsUnits.eUnit Implements Model.Positions.IProductData.VolumeFlowUnit
        Get
            ' The base class reports cmm_Invalid; derived classes that carry a volume flow
            ' override it with a real unit.
            Return Tools.InterChange.clsUnits.eUnit.cmm_Invalid
        End Get
    End Property

    ReadOnly Property bVMinOld As Boolean Implements Model.Positions.IProductData.bVMinOld
        Get
            ' True only when a volume flow exists and its value lies below VMin_old; for example,
            ' 80 against 100 gives True, and no volume flow gives False.
            Return Not _Volumeflow Is Nothing AndAlso _Volumeflow.Value < _VMin_old
        End Get
    End Property

    Public Property VMin_old As Double Implements Model.Positions.IProductData.VMin_old

    '''<summary>Calculated: static pressure</summary>
    <Browsable(False)> <EditBrowsable(False)>
    Public Overridable Property Dp(n As Integer) As Double Implements Model.Positions.IProductData.Dp
        Get
            ' Reads NaN when the array is missing or the index is past its end; with three
            ' entries, n = 3 gives NaN.
            If _dp Is Nothing OrElse n > _dp.Length - 1 Then
                Return Double.NaN
            Else
                Return _dp(n)
            End If
        End Get
        Set(ByVal Value As Double)
            ' Writes directly, so the array must already exist and n must be within its bounds.
            _dp(n) = Value
        End Set
    End Property

    '''<summary>Calculated: sound power</summary>
    <Browsable(False)> <EditBrowsable(False)>
    Public Overridable Property LWA(n As Integer) As Double Implements Model.Positions.IProductData.LWA
        Get
            ' Same bounds rule as Dp: an index past the one-slot array reads as NaN.
            If _LWA Is Nothing OrElse n > _LWA.Length - 1 Then
                Return Double.NaN
            Else
                Return _LWA(n)
            End If
        End Get
        Set(ByVal Value As Double)
            _LWA(n) = Value
        End Set
    End Property

    Public Property Cancel As Boolean Implements Model.Positions.IProductData.Cancel


    Public Overridable ReadOnly Property HasPreliminaryText As Boolean Implements Model.Positions.IData.HasPreliminaryText
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property PreliminaryTextType As String Implements Model.Positions.IProductData.PreliminaryTextType
        Get
            Return Nothing
        End Get
    End Property
    Public Overridable ReadOnly Property PreliminaryText As String Implements Model.Positions.IProductData.PreliminaryText
        Get
            Return Nothing
        End Get
    End Property
    Public Overridable ReadOnly Property HasAdditionalSite As Boolean Implements Model.Positions.IProductData.HasAdditionalSite
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property ReportText As String Implements Model.Positions.IData.ReportText
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Every assignment resubscribes, so price messages always follow the current Id.
    ''' </summary>
    Public Property Id As Guid Implements Model.Positions.IData.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Guid)
            _id = value
            SubscribeOnIdChannel()
        End Set
    End Property


    Public Overridable Property OrderDetailsHeadline As String Implements Model.Positions.IData.OrderDetailsHeadline

    ''' <summary>
    ''' Only exists for CarSystemsDuct in order to disable the Specification information in order details.
    ''' </summary>
    Public Overridable Property DisableSpecificationText As Boolean Implements Model.Positions.IData.DisableSpecificationText
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

#End Region

#Region "IExportProductData"

    ''' <summary>
    ''' The base class opts out of ERP export; derived classes override it to enable export.
    ''' </summary>
    Public Overridable ReadOnly Property IsExportableToErp As Boolean Implements Model.Positions.IProductData.IsExportableToErp
        Get
            Return False
        End Get
    End Property


    Public Overridable ReadOnly Property ErpKostenpositionsName As String Implements Model.Positions.IProductData.ErpKostenpositionsName
        Get
            ' Prefixes "KO" to the order code series, so series "ABC" gives "KOABC".
            Return "KO" & OrderCode.Serie
        End Get
    End Property


    Public Overridable ReadOnly Property ErpCategory As String Implements Model.Positions.IProductData.ErpCategory
        Get
            ' Uses the diffuser type that OrdercodeHelper maps from the series, as text.
            Return Tools.OrderCode.OrdercodeHelper.DiffuserType(OrderCode.Serie).ToString
        End Get
    End Property


    Public Overridable ReadOnly Property Region As Model.Positions.TextRegion Implements Model.Positions.IProductData.Region
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property ErpTechnicalHeader As Generic.List(Of String) Implements Model.Positions.IProductData.ErpTechnicalHeader
        Get
            ' A new empty list is returned on each read, so changes made by callers are not kept.
            Return New Generic.List(Of String)
        End Get
    End Property

    Public Overridable Function ErpTechnicalData(positionName As String) As Generic.List(Of String) Implements Model.Positions.IProductData.ErpTechnicalData
        Return New Generic.List(Of String)
    End Function

    Public Overridable ReadOnly Property ErpOrderCode As String Implements Model.Positions.IProductData.ErpOrderCode
        Get
            ' Passes False as the second ToString argument, while the specification text passes
            ' True together with the product type.
            Return OrderCode.ToString(, False)
        End Get
    End Property

    Public Overridable Function ErpTechnicalLegend() As Generic.List(Of Generic.KeyValuePair(Of String, String)) Implements Model.Positions.IProductData.ErpTechnicalLegend
        Return New Generic.List(Of Generic.KeyValuePair(Of String, String))
    End Function

    Public Overridable ReadOnly Property PriceValue As Double Implements Model.Positions.IProductData.PriceValue
        Get
            ' Uses the total price with a quantity factor of 1; when Price is Nothing the
            ' null-conditional call yields Nothing and If turns that into NaN.
            Return If(Price?.GetPriceValue(PriceType.Price_Total, priceModification:=PriceModification.Total, quantityFactor:=1), Double.NaN)
        End Get
    End Property

    Public Overridable ReadOnly Property PriceGroupInternalName As String Implements Model.Positions.IProductData.PriceGroupInternalName
        Get
            Return If(Not Price Is Nothing, Price.PriceGroupName, String.Empty)
        End Get
    End Property

    Private _SpezialPriceGroup As String = String.Empty
    Public Property SpezialPriceGroup As String Implements Model.Positions.IProductData.SpezialPriceGroup
        Get
            ' An empty stored value means there is no override, and the current
            ' PriceGroupInternalName shows through. Setting "PG2" while the internal name is "PG1"
            ' pins "PG2"; setting "PG1" clears the override again.
            Return If(_SpezialPriceGroup.Equals(String.Empty), PriceGroupInternalName, _SpezialPriceGroup)
        End Get

        Set(value As String)
            If value.Equals(PriceGroupInternalName) Then
                _SpezialPriceGroup = String.Empty
            Else
                _SpezialPriceGroup = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' NaN marks that no override is set; Double.Equals treats NaN as equal to NaN, which the
    ''' getter's test relies on.
    ''' </summary>
    Private _SpezialPriceValue As Double = Double.NaN

    Public Property SpezialPriceValue As Double Implements Model.Positions.IProductData.SpezialPriceValue
        Get
            Return If(_SpezialPriceValue.Equals(Double.NaN), PriceValue, _SpezialPriceValue)
        End Get

        Set(value As Double)
            ' Assigning the current PriceValue or 0 clears the override. With PriceValue 120,
            ' setting 120 or 0 makes the property follow the price, while setting 95 keeps 95
            ' regardless of later price updates.
            If value.Equals(PriceValue) OrElse value = 0 Then
                _SpezialPriceValue = Double.NaN
            Else
                _SpezialPriceValue = value
            End If
        End Set
    End Property


    Private _SpezialOrderCode As String = String.Empty

    Public Property SpezialOrderCode As String Implements Model.Positions.IProductData.SpezialOrderCode
        Get
            ' Follows ErpOrderCode until a different code is assigned; assigning the current
            ' ErpOrderCode clears the override again.
            Return If(_SpezialOrderCode.Equals(String.Empty), ErpOrderCode, _SpezialOrderCode)
        End Get

        Set(value As String)
            If value.Equals(ErpOrderCode) Then
                _SpezialOrderCode = String.Empty
            Else
                _SpezialOrderCode = value
            End If
        End Set
    End Property

    Private _SpezialModificationFlag As Integer = 0
    Public Property SpezialModificationFlag As Integer Implements Model.Positions.IProductData.SpezialModificationFlag
        Get
            Return _SpezialModificationFlag
        End Get
        Set(value As Integer)
            _SpezialModificationFlag = value
        End Set
    End Property

#End Region

#Region "TDI - Neuer TechnischerDatenImport"

    ''' <summary>
    ''' Dictionary.Add throws when sName is already present, so each value name can be added only
    ''' once per dictionary.
    ''' </summary>
    Protected Sub AddValues(dic As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.KeyValuePair(Of InterChange.clsUnits.eUnit, Double)), sName As String, nUnit As InterChange.clsUnits.eUnit, value As Double)
        dic.Add(sName, New KeyValuePair(Of InterChange.clsUnits.eUnit, Double)(nUnit, value))
    End Sub

    ''' <summary>
    ''' Empty hook for derived classes that push their data to the user interface.
    ''' </summary>
    Public Overridable Sub UpdateData() 'Daten vom CYSADEX Core an die UI übergeben



    End Sub

    ''' <summary>
    ''' The base class reports only the volume flow, under "V" in the m3ph-air unit, with NaN when
    ''' no volume flow is set; derived classes extend the dictionary.
    ''' </summary>
    Public Overridable Function GetProductValues() As Generic.Dictionary(Of String, Generic.KeyValuePair(Of Tools.InterChange.clsUnits.eUnit, Double)) Implements Model.Positions.IData.GetProductValues
        Dim d As New Dictionary(Of String, KeyValuePair(Of InterChange.clsUnits.eUnit, Double))
        AddValues(d, "V", InterChange.clsUnits.eUnit.cmm_M3phAir, If(Volumeflow Is Nothing, Double.NaN, Volumeflow.Value))
        Return d
    End Function

#End Region

#Region "Product Data Text"

    ''' <summary>
    ''' Builds the text from up to three parts. A "PRODUCT DATA:" block appears only when
    ''' ProductDataText has content. A blank line follows, then the manufacturer and type lines,
    ''' then one line per extended order code info. columnFormat pads each translated label so that
    ''' the colons line up.
    ''' </summary>
    Public Overridable Function GetProductSpecification(columnFormat As String, leadingSpace As String) As String Implements Model.Positions.IData.GetProductSpecification
        Dim sReturn As String
        Dim sManufacturer As String
        Dim areaInfo As String

        ' The manufacturer line depends only on whether the order code's product type equals 1024.
        If OrderCode.ProductType = 1024 Then
            sManufacturer = "FENTARIO OBMEVAN Schweiz AG"
        Else
            sManufacturer = "FENTARIO SE"
        End If

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        sReturn = String.Empty
        areaInfo = ProductDataText(columnFormat, vbTab)
        ' Trim makes a whitespace-only area text count as empty, so no empty heading is written.
        If Not String.IsNullOrEmpty(areaInfo.Trim) Then
            sReturn &= t.Translate("PRODUCT DATA:") & Environment.NewLine
            sReturn &= areaInfo & Environment.NewLine
        End If
        sReturn &= Environment.NewLine
        sReturn &= String.Format(columnFormat, t.Translate("Manufacturer")) + ": " + vbTab + sManufacturer + Environment.NewLine
        sReturn &= String.Format(columnFormat, t.Translate("Type")) + ": " + vbTab + OrderCode.ToString(, True, OrderCode.ProductType) + Environment.NewLine
        ' When ExtendedInfos is Nothing, the comparison yields Nothing, which If treats as False,
        ' so the loop is skipped.
        If OrderCode.ExtendedInfos?.Count > 0 Then
            Dim counter As Integer = 0
            For Each entry In OrderCode.ExtendedInfos
                ' Only the first entry carries the translated "Order remarks" label; later entries
                ' format a single space instead, so their colons stay aligned. Trim drops trailing
                ' spaces, so a key with an empty value ends right after the key.
                If counter = 0 Then
                    sReturn &= String.Format(columnFormat, t.Translate("Order remarks")) + (": " + leadingSpace + t.Translate(entry.Key) + " " + entry.Value).Trim + Environment.NewLine
                Else
                    sReturn &= String.Format(columnFormat, " ") + (": " + leadingSpace + t.Translate(entry.Key) + " " + entry.Value).Trim + Environment.NewLine
                End If
                counter += 1
            Next
        End If

        t = Nothing

        Return sReturn
    End Function

    ''' <summary>
    ''' Any extra argument in p is rejected with NotImplementedException. The key is split on braces
    ''' with empty parts removed: "A{B}" gives "A" and "B", which are passed to EvaluateOrdercode as
    ''' ("B", "A"). Any other number of parts sends the whole key to Query.
    ''' </summary>
    Public Overridable Function PhotoKeyIsValid(sPhotoKey As String, ParamArray p() As Object) As Boolean Implements Model.Positions.IData.PhotoKeyIsValid
        If Not p Is Nothing AndAlso p.Length > 0 Then
            Throw New NotImplementedException("Parameter p ist not Nothing but not used")
        End If
        Dim parts As String() = sPhotoKey.Split("{}".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
        If parts.Length = 2 Then
            Return OrderCode.EvaluateOrdercode(parts(1), parts(0))
        Else
            Return OrderCode.Query(sPhotoKey)
        End If

    End Function

    Protected Param_SalesregionKeyStr As String

#End Region

#Region "Trigger Price Change"

    ''' <summary>
    ''' Returns Nothing by default, meaning that no deleted sub-items are reported.
    ''' </summary>
    Protected Overridable Function GetDeletedSubItems() As IEnumerable(Of Guid)
        Return Nothing
    End Function

    ''' <summary>
    ''' Accepts the message when its order code equals ours exactly, or when its unmodified code
    ''' does so once spaces are removed, so "AB 12" matches "AB12". The price is cloned so that this
    ''' object never shares the message's instance.
    ''' </summary>
    Protected Sub OnPriceChanged(ByVal message As PriceChangedMessage)
        If message.Ordercode = Code.OrderCodeAsString OrElse message.OrdercodeUnmodified.Replace(" ", "") = Code.OrderCodeAsString Then
            Price = message.Price.CloneDataContract()
        End If
    End Sub

    ''' <summary>
    ''' The subscription itself is not serialized, so the deserialization callback routes through
    ''' OnDeserialized to subscribe again for the restored Id.
    ''' </summary>
    Public Sub OnDeserialization(sender As Object) Implements Runtime.Serialization.IDeserializationCallback.OnDeserialization
        OnDeserialized(New Runtime.Serialization.StreamingContext)
    End Sub

    Private Sub OnDeserialized(context As Runtime.Serialization.StreamingContext)
        SubscribeOnIdChannel()
    End Sub

    ''' <summary>
    ''' Removes any earlier subscription first, so repeated Id assignments do not stack handlers. A
    ''' new subscription is made only for a non-empty Id, and nothing happens when no service is
    ''' available.
    ''' </summary>
    Private Sub SubscribeOnIdChannel()
        Dim service As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        If Not service Is Nothing Then
            service.RemoveSubscriber(Me)
            If Not _id = Nothing Then
                service.AddSubscriber(Of PriceChangedMessage)(ch:=New MsgChannel(_id), handleMsg:=AddressOf OnPriceChanged)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The base class has no sub-items to re-key and reports False.
    ''' </summary>
    Public Overridable Function NotifySubIdChanged(oldId As Guid, newId As Guid) As Boolean
        Return False
    End Function

    Public Overridable Function GetSubProductOrdercodes() As IList(Of Tools.InterChange.OrderCode.IOrdercodeBase)
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the number of sub-product prices applied, which is 0 here because the base class has
    ''' no sub-products.
    ''' </summary>
    Public Overridable Function SetSubProductPrices(prices As IDictionary(Of PriceKey, IPrice)) As Integer
        Return 0
    End Function

    Public Overridable Function GetProductDataText(html As Boolean) As String
        Return String.Empty
    End Function


#End Region

#Region "allgemeine Funktionen/Properties"

    <NonSerialized()>
    Private _NeedsCalculation As Boolean = False
    Public Property NeedsCalculation() As Boolean Implements Model.Positions.IData.NeedsCalculation
        Get
            ' Returns through assignment to the property name, which in VB sets the getter's
            ' result.
            NeedsCalculation = _NeedsCalculation
        End Get
        Set(ByVal value As Boolean)
            _NeedsCalculation = value
        End Set
    End Property

    <NonSerialized()>
    Private _convertedFrom As String = String.Empty
    Public Property IsConvertedFrom As String Implements Model.Positions.IData.IsConvertedFrom
        Get
            Return _convertedFrom
        End Get
        Set(value As String)
            _convertedFrom = value
        End Set
    End Property


    ''' <summary>
    ''' Converts the value from the given unit through a clsUnits created for "DE_m3ph", rounds it
    ''' for that unit and takes the unit text from Unit. A new converter is built on each call.
    ''' </summary>
    Protected Function CreateTechnicalProperty(type As TechnicalPropertyType, typeDiscriminator As TechnicalPropertyTypeDiscriminator, name As String, value As Double, unit As Tools.InterChange.clsUnits.eUnit) As Model.Positions.ITechnicalProperty
        Dim clsUnits = New Tools.InterChange.clsUnits("DE_m3ph")
        Dim mappedValue = clsUnits.Round(value:=clsUnits.Value(value, unit), unit:=unit)
        Dim mappedUnit = clsUnits.Unit(unit:=unit)
        Return New TechnicalProperty(type:=type, typeDiscriminator:=typeDiscriminator, name:=name, value:=mappedValue, unit:=mappedUnit)
    End Function
    ''' <summary>
    ''' Entries are read by position: indexes 0 to 2 are supply air and 3 to 5 are extract air, at
    ''' 0, 45 and 90 degrees each. NaN entries are skipped. For example, title "Throw" at index 4
    ''' becomes "Throw (Extract Air, 45°)" with the Angle45 discriminator.
    ''' </summary>
    Protected Overridable Function CreateTechnicalPropertiesLegacy(type As TechnicalPropertyType, title As String, legacyProperties As Double(), unit As Tools.InterChange.clsUnits.eUnit) As IList(Of Model.Positions.ITechnicalProperty)
        Dim lstReturn As New Generic.List(Of ITechnicalProperty)()
        If Not legacyProperties Is Nothing Then
            For i = 0 To legacyProperties.GetUpperBound(0)
                If Not Double.IsNaN(legacyProperties(i)) Then
                    Dim anzeige As String = If(i < 3, "Supply Air", "Extract Air")
                    Dim winkel = Choose(i + 1, 0, 45, 90, 0, 45, 90)
                    Dim typeDiscriminator = GetDiscriminator(winkel)
                    Dim name = String.Format("{0} ({1}, {2}°)", title, anzeige, winkel)

                    lstReturn.Add(CreateTechnicalProperty(type:=type, typeDiscriminator:=typeDiscriminator, name:=name, value:=legacyProperties(i), unit:=unit))
                End If
            Next
        End If
        Return lstReturn
    End Function

    ''' <summary>
    ''' Only 0, 45 and 90 map to a discriminator; any other angle throws NotSupportedException.
    ''' </summary>
    Private Function GetDiscriminator(angle As Integer) As TechnicalPropertyTypeDiscriminator
        Select Case angle
            Case 0
                Return TechnicalPropertyTypeDiscriminator.Angle0
            Case 45
                Return TechnicalPropertyTypeDiscriminator.Angle45
            Case 90
                Return TechnicalPropertyTypeDiscriminator.Angle90
            Case Else
                Throw New NotSupportedException(String.Format("Could not map angle '{0}' to TypeDiscriminator!", angle))
        End Select
    End Function

    ''' <summary>
    ''' Returns Nothing by default, meaning that no synchronized data was produced.
    ''' </summary>
    Public Overridable Function SynchronizeWithProject(productData As Model.Projects.AbstractItem) As Model.Positions.IData Implements Model.Positions.IProductData.SynchronizeWithProject
        Return Nothing
    End Function
#End Region

#Region "Accessories"
    Public Property AccessoryGroupId As Guid Implements Model.Positions.IData.AccessoryGroupId
    Public Property AccessoryId As Guid Implements Model.Positions.IData.AccessoryId
#End Region

#Region "Supports Undo/Redo"

    ''' <summary>
    ''' Undo and redo are off in the base class; callers should check SupportsUndoRedo and CanUndo
    ''' or CanRedo, because Undo and Redo throw here.
    ''' </summary>
    Public Overridable ReadOnly Property SupportsUndoRedo As Boolean Implements Model.Positions.IProductData.SupportsUndoRedo
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property CanUndo As Boolean Implements Model.Positions.IProductData.CanUndo
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property CanRedo As Boolean Implements Model.Positions.IProductData.CanRedo
        Get
            Return False
        End Get
    End Property


    Public Overridable Function Undo() As Boolean Implements Model.Positions.IProductData.Undo
        ' Throws unconditionally unless a derived class overrides it.
        Throw New NotSupportedException()
    End Function

    Public Overridable Function Redo() As Boolean Implements Model.Positions.IProductData.Redo
        Throw New NotSupportedException()
    End Function

#End Region
End Class
